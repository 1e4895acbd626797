// Stand-in for the AutoCAD COM interop: the COM faces of the application, the document and the objects of a
// drawing. Each face is a view of the same in-memory objects as the .NET API; its ObjectID leads back.
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop.Common;
using Civil3DStandIn;
using Civil3DStandIn.Faces;
using DBObject = Autodesk.AutoCAD.DatabaseServices.DBObject;
using Entity = Autodesk.AutoCAD.DatabaseServices.Entity;

namespace Autodesk.AutoCAD.Interop
{
    public interface IAcadApplication
    {
        object GetInterfaceObject(string ProgID);
        AcadDocument ActiveDocument { get; }
        string Version { get; }
        AcadPreferences Preferences { get; }
    }

    /// <summary>The application's preferences: the help file is Civil 3D's help beside the host.</summary>
    public class AcadPreferences
    {
        public AcadPreferencesFiles Files { get; } = new AcadPreferencesFiles();
    }

    public class AcadPreferencesFiles
    {
        public string HelpFilePath { get; set; } = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "civil.chm");
    }

    public interface AcadApplication : IAcadApplication { }

    public interface IAcadDocument
    {
        AcadDatabase Database { get; }
        string Name { get; }
        void SendCommand(string Command);
        AcadSelectionSets SelectionSets { get; }
        Autodesk.AutoCAD.Interop.Common.AcadModelSpace ModelSpace { get; }
    }

    public interface AcadDocument : IAcadDocument { }
}

namespace Autodesk.AutoCAD.Interop.Common
{
    public interface IAcadObject
    {
        string Handle { get; }
        string ObjectName { get; }
        long ObjectID { get; }
        void Delete();
    }

    public interface AcadObject : IAcadObject { }

    public interface IAcadEntity : IAcadObject
    {
        string Layer { get; set; }
        string Linetype { get; set; }
        void Erase();
        void Highlight(bool HighlightFlag);
        void Update();
    }

    public interface AcadEntity : AcadObject, IAcadEntity { }

    public interface IAcadDatabase { }

    public interface AcadDatabase : IAcadDatabase { }
}

namespace Civil3DStandIn.Faces
{
    /// <summary>The COM face of any object: its handle and id lead back to the .NET object.</summary>
    public class AcadObjectFace : AcadObject
    {
        protected internal readonly DBObject obj;
        public AcadObjectFace(DBObject o) { obj = o; }
        internal DBObject Object => obj;
        public string Handle => obj.Handle.ToString();
        public virtual string ObjectName => "AcDb" + obj.GetType().Name;
        public long ObjectID => obj.Handle.Value;
        public void Delete() => obj.Erase();
    }

    public class AcadEntityFace : AcadObjectFace, AcadEntity
    {
        public AcadEntityFace(Entity e) : base(e) { }
        private Entity Ent => (Entity)obj;
        public string Layer { get => Ent.Layer; set => Ent.Layer = value; }
        public string Linetype { get => Ent.Linetype; set => Ent.Linetype = value; }
        public void Erase() => Ent.Erase();
        public void Highlight(bool HighlightFlag) { if (HighlightFlag) Ent.Highlight(); else Ent.Unhighlight(); }
        public void Update() { }
    }

    /// <summary>The COM application; GetInterfaceObject hands out the registered applications by ProgID.</summary>
    public class AcadApplicationFace : Autodesk.AutoCAD.Interop.AcadApplication
    {
        /// <summary>Factories for ProgIDs, matched without their version suffix.</summary>
        internal static readonly Dictionary<string, Func<object>> InterfaceObjects = new Dictionary<string, Func<object>>(StringComparer.OrdinalIgnoreCase)
        {
            ["AeccXUiLand.AeccApplication"] = () => new Autodesk.AECC.Interop.UiLand.AeccApplicationClass(),
            ["AeccXUiSurvey.AeccSurveyApplication"] = () => new Autodesk.AECC.Interop.UiSurvey.AeccSurveyApplicationClass(),
        };

        public object GetInterfaceObject(string ProgID)
        {
            foreach (var kv in InterfaceObjects)
                if (ProgID.StartsWith(kv.Key, StringComparison.OrdinalIgnoreCase)) return kv.Value();
            throw new System.Runtime.InteropServices.COMException("Problem in loading application " + ProgID);
        }

        public Autodesk.AutoCAD.Interop.AcadDocument ActiveDocument =>
            (Autodesk.AutoCAD.Interop.AcadDocument)Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument;
        public string Version => "18.1s (LMS Tech)";
        public Autodesk.AutoCAD.Interop.AcadPreferences Preferences { get; } = new Autodesk.AutoCAD.Interop.AcadPreferences();
    }

    public partial class AcadDocumentFace : Autodesk.AutoCAD.Interop.AcadDocument, AcadDatabase
    {
        internal readonly Autodesk.AutoCAD.ApplicationServices.Document doc;
        public AcadDocumentFace(Autodesk.AutoCAD.ApplicationServices.Document d) { doc = d; }
        public AcadDatabase Database => this;
        public string Name => doc.Name;
        /// <summary>Runs the command text at once, as typed at the command line.</summary>
        public void SendCommand(string Command) => Host.Execute(Command);
    }
}
