// Stand-in for the host's DGN export (-DGNEXPORT), which 004's LayoutToDGN sends to the command line. A real DGN
// writer is not in reach: this plain stand-in writes the entities of the chosen layout (a space of the block table)
// to the file in the drawing file's own text format, one entity a line after a comment line naming the drawing and
// the layout, so the export can be read (and loaded) back. A file that cannot be written is reported on the
// command line, as a command's error.
using System;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;

namespace Civil3DStandIn
{
    internal static class DgnExport
    {
        /// <summary>-DGNEXPORT: the format (V7/V8), the file name (quoted if it holds spaces), the layout (Enter: model space).</summary>
        internal static void Run()
        {
            var db = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            var format = Host.Prompt("Specify DGN file format [V7/V8] <V8>: ");
            if (format == null || format == "*Cancel*") return;
            var file = Host.Prompt("Enter DGN file name: ");
            while (file != null && file.StartsWith("\"") && (file.Length == 1 || !file.EndsWith("\"")))
            {
                var more = Host.Prompt("");
                if (more == null) break;
                file += " " + more;
            }
            if (file == null || file.Trim('"').Length == 0) return;
            file = file.Trim('"');
            var layout = Host.Prompt("Enter layout name <" + BlockTableRecord.ModelSpace + ">: ");
            if (layout == null || layout == "*Cancel*") return;
            if (layout.Length == 0) layout = BlockTableRecord.ModelSpace;
            var space = db.Objects<BlockTableRecord>().FirstOrDefault(r => r.Name.Equals(layout, StringComparison.OrdinalIgnoreCase));
            if (space == null)
            {
                Host.Output.WriteLine("\nLayout \"" + layout + "\" not found.");
                return;
            }
            try
            {
                DrawingFile.Save(space.Entities.Where(e => !e.IsErased), file,
                    "# DGN " + (format.Length == 0 ? "V8" : format.ToUpperInvariant()) + " export (stand-in) of " + db.Filename + ", layout " + space.Name);
            }
            catch (Exception e) when (e is System.IO.IOException || e is UnauthorizedAccessException)
            {
                Host.Output.WriteLine("\n; error: " + e.Message);
                return;
            }
            Host.Output.WriteLine("\n" + space.Entities.Count(e => !e.IsErased) + " entities exported to " + file + ".");
        }
    }
}
