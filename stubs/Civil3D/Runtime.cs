// Stand-in for the AutoCAD .NET runtime namespace: command registration attributes and the runtime exception.
using System;

namespace Autodesk.AutoCAD.Runtime
{
    /// <summary>Marks a method the host registers as a command under its global name.</summary>
    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; }
    }

    public enum ErrorStatus { OK = 0, InvalidInput = 5, NullObjectId = 49, WasErased = 84, NotApplicable = 3, KeyNotFound = 125 }

    public class Exception : System.Exception
    {
        public Exception(ErrorStatus status) : base(status.ToString()) { ErrorStatus = status; }
        public Exception(ErrorStatus status, string message) : base(message) { ErrorStatus = status; }
        public ErrorStatus ErrorStatus { get; }
    }

    public class RXObject : MarshalByRefObject, IDisposable
    {
        public virtual void Dispose() { }
    }
}
