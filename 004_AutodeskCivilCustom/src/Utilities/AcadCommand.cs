using Autodesk.AutoCAD.Interop;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// Runs an AutoCAD command at once, as typed at the command line.
    /// </summary>
    internal static class AcadCommand
    {
        /// <summary>
        /// The command name and then its answers, one per prompt; an empty string is Enter. The command
        /// has finished when this returns.
        /// </summary>
        internal static void SendCommand(params string[] commandAndAnswers)
        {
            IAcadApplication acadApp = (IAcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication;
            acadApp.ActiveDocument.SendCommand(string.Join(" ", commandAndAnswers));
        }
    }
}
