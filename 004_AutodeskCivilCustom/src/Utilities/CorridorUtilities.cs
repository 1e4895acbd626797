/*
 * Builds sorted string lists from the active Civil 3D drawing: the names of all its corridors,
 * and, for one corridor, the distinct trimmed codes of its calculated points and the distinct
 * names of the alignments its baselines follow. GetCorridors locks the document and opens each
 * corridor in its own transaction. The two per-corridor methods read the Corridor they are handed
 * directly. They also need a transaction already open, because ObjectId.GetObject works through
 * the database's top transaction.
 */
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.Roadway.DatabaseServices;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// Corridor look-ups. Each list is sorted; when it would be empty it holds one null element, as
    /// AlignmentUtilities.GetAlignments does.
    /// </summary>
    public static class CorridorUtilities
    {
        /// <summary>
        /// The names of the drawing's corridors.
        /// </summary>
        static internal string[] GetCorridors()
        {
            List<string> names = new List<string>();
            CivilDocument civilDoc = CivilApplication.ActiveDocument;
            Database db = HostApplicationServices.WorkingDatabase;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            // The document lock is held around the whole transaction and released when the using
            // block ends, after the transaction has been disposed.
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                using (Transaction trans = db.TransactionManager.StartTransaction())
                {
                    foreach (ObjectId corridorId in civilDoc.CorridorCollection)
                    {
                        names.Add(((Corridor)trans.GetObject(corridorId, OpenMode.ForRead)).Name);
                    }
                    // Committing ends the transaction; the corridors were opened only for read, so
                    // nothing is written.
                    trans.Commit();
                }
            }
            return ToSortedArray(names);
        }

        /// <summary>
        /// The codes of the corridor's calculated points, each once.
        /// </summary>
        static internal string[] GetCorridorPointCodes(Corridor corridor)
        {
            HashSet<string> codes = new HashSet<string>();
            foreach (Baseline baseline in corridor.Baselines)
            {
                foreach (BaselineRegion region in baseline.BaselineRegions)
                {
                    foreach (AppliedAssembly assembly in region.AppliedAssemblies)
                    {
                        foreach (AppliedSubassembly subassembly in assembly.GetAppliedSubassemblies())
                        {
                            foreach (CalculatedPoint point in subassembly.Points)
                            {
                                for (int i = 0; i < point.CorridorCodes.Count; i++)
                                {
                                    // Trimming makes " Crown" and "Crown" one entry; the HashSet
                                    // compares case-sensitively, so "Crown" and "crown" stay two.
                                    codes.Add(point.CorridorCodes[i].Trim());
                                }
                            }
                        }
                    }
                }
            }
            return ToSortedArray(codes.ToList());
        }

        /// <summary>
        /// The names of the alignments the corridor's baselines follow.
        /// </summary>
        static internal string[] GetCorridorAlignments(Corridor corridor)
        {
            List<string> names = new List<string>();
            foreach (Baseline baseline in corridor.Baselines)
            {
                // Opened without a transaction of its own, so a caller must have one running.
                Alignment alignment = (Alignment)baseline.AlignmentId.GetObject(OpenMode.ForRead);
                // Two baselines that follow the same alignment give its name only once.
                if (!names.Contains(alignment.Name))
                {
                    names.Add(alignment.Name);
                }
            }
            return ToSortedArray(names);
        }

        private static string[] ToSortedArray(List<string> names)
        {
            // A drawing with no corridors, for example, gives an array of length 1 whose element
            // is null.
            if (names.Count == 0)
            {
                return new string[1];
            }
            // List.Sort on strings uses the default comparer, so the order follows the current
            // culture rather than ordinal codes.
            names.Sort();
            return names.ToArray();
        }
    }
}
