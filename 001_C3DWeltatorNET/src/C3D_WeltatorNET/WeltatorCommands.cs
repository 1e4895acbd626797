using Autodesk.AutoCAD.Runtime;

namespace C3D_WeltatorNET
{
    /// <summary>
    /// The commands that start the Weltator tools. Each returns without a dialog when no Civil document or
    /// working database is available.
    /// </summary>
    public class WeltatorCommands
    {
        [CommandMethod("ImportBreaklines")]
        public static void ImportBreaklines()
        {
            if (!C3DUtilities.InitCivil3D())
                return;
            new ImportBreaklines().ShowDialog();
        }

        [CommandMethod("Rd5Tp5Export")]
        public static void Rd5Tp5Export()
        {
            if (!C3DUtilities.InitCivil3D())
                return;
            new Rd5Tp5ExportForm().ShowDialog();
        }

        [CommandMethod("SampleSections")]
        public static void SampleSections()
        {
            if (!C3DUtilities.InitCivil3D())
                return;
            new SampleSectionsForm().ShowDialog();
        }
    }
}
