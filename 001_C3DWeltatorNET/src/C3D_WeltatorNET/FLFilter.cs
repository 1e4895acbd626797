/*
 * Lets the user pick feature lines in the active drawing by layer and by a wildcard name, and
 * reports how many match. Each edit to the name or layer reruns GetFilteredFLs, which replaces the
 * stored ids with the new matches and updates the count label. On OK, btnOK_Click turns those ids
 * into COM entities in ImportBreaklines.breaklineEntities for the caller. Load fills the layer
 * combo before the first filter run, because the filter reads cbLayer.Text.
 */
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Autodesk.Civil.Land.DatabaseServices;


namespace C3D_WeltatorNET
{
    public partial class FLFilter : Form
    {
        /// <summary>
        /// Shared between GetFilteredFLs, which rebuilds it, and btnOK_Click, which reads it; it
        /// always holds the result of the latest filter run.
        /// </summary>
        ObjectIdCollection filteredIds = new ObjectIdCollection();

        /// <summary>
        /// Reassigned for each transaction; the using blocks dispose each one, so these fields hold
        /// no live transaction between calls.
        /// </summary>
        private Transaction transaction;
        private Autodesk.AutoCAD.DatabaseServices.TransactionManager transactionManager;

        public FLFilter()
        {
            InitializeComponent();
        }

        private void FLFilter_Load(object sender, EventArgs e)
        {
            lblLayer.Text = LocalizedStrings.Common_Form_Layer;
            FillControlsWithCivilData.FillCombo_Layers(cbLayer, true);
            // The name box starts as "*", so the first count covers every feature line on the
            // selected layer.
            GetFilteredFLs();
        }

        /// <summary>
        /// Builds a DXF selection filter on entity type (code 0), optionally combined with the
        /// layer (code 8) using the -4 &lt;and ... and&gt; grouping. It then opens each hit in its
        /// own read-only transaction and keeps the ids whose Name matches the name wildcard.
        /// </summary>
        private void GetFilteredFLs()
        {
            Autodesk.AutoCAD.ApplicationServices.Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            // Select All entities with filter
            // Create a TypedValue array to define the filter criteria
            TypedValue[] acTypValAr;
            // When the combo shows the all-layers entry, only the type test applies; any other
            // text is used as an exact layer name.
            if (cbLayer.Text == LocalizedStrings.Common_Form_AllLayers)
            {
                acTypValAr = new TypedValue[] {
                        new TypedValue(0, "AECC_FEATURE_LINE")};

            }
            else
            {
                acTypValAr = new TypedValue[] {
                        new TypedValue(-4, "<and"),
                        new TypedValue(8, cbLayer.Text),
                        new TypedValue(0, "AECC_FEATURE_LINE"),
                        new TypedValue(-4, "and>")};
            }
            // Assign the filter criteria to a SelectionFilter object
            SelectionFilter acSelFtr = new SelectionFilter(acTypValAr);

            PromptSelectionResult selRes = ed.SelectAll(acSelFtr);
            // Cleared before the status check, so a selection that finds nothing leaves zero ids
            // and OK then exports nothing.
            filteredIds.Clear();

            if (selRes.Status == Autodesk.AutoCAD.EditorInput.PromptStatus.OK)
            {
                ObjectId[] idArra = selRes.Value.GetObjectIds();

                foreach (ObjectId id in idArra)
                {
                    // get the transaction manager
                    transactionManager = C3DUtilities.WorkingDB.TransactionManager;
                    using (transaction = transactionManager.StartTransaction())
                    {
                        FeatureLine featureLine = transaction.GetObject(id, OpenMode.ForRead) as FeatureLine;

                        // Example: "*" gives "^.*$" and matches any name; "FL?" gives "^FL.$" and
                        // matches "FL1" but not "FL10". Matching is case-sensitive.
                        Regex mask = new Regex(WildcardToRegex(tbFLName.Text));
                        if (mask.IsMatch(featureLine.Name))
                        {
                            filteredIds.Add(id);
                        }

                        // Commit only ends the read-only transaction; nothing was modified.
                        transaction.Commit();
                    }
                }
                // The singular status text is used only for exactly one match; zero and all other
                // counts use the plural.
                lblStatus.Text = string.Format("\n{0} {1}", filteredIds.Count, filteredIds.Count == 1 ? LocalizedStrings.Common_Form_Status1 : LocalizedStrings.Common_Form_Status2);


            }
            else
            {
                lblStatus.Text = string.Format("\n{0} {1}", filteredIds.Count, filteredIds.Count == 1 ? LocalizedStrings.Common_Form_Status1 : LocalizedStrings.Common_Form_Status2);
            }
        }

        /// <summary>
        /// Converts wildcard to regex
        /// </summary>
        /// <param name="pattern">Wildcard pattern to convert</param>
        /// <returns>Regex-like formatted string equivalent to the wildcard</returns>
        /// <example>WildcardToRegex("An*") returns "^An.*$"</example>
        public static string WildcardToRegex(string pattern)
        {
            // Regex.Escape turns * into \* and ? into \?, so only those two are turned back into
            // wildcards; other regex characters stay literal. Example: "A.b*" gives "^A\.b.*$".
            // The anchors require the whole name to match.
            return "^" + Regex.Escape(pattern).
            Replace("\\*", ".*").
            Replace("\\?", ".") + "$";
        }

        private void tbFLName_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                GetFilteredFLs();
            }
        }

        private void tbFLName_Validated(object sender, EventArgs e)
        {
            GetFilteredFLs();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // With no matches there is nothing to import, so no entities from an earlier run are
            // left for the caller; the dialog still closes with DialogResult.OK.
            if (filteredIds.Count == 0)
            {
                ImportBreaklines.breaklineEntities = null;
                return;
            }

            // Sized to the match count, so element i corresponds to filteredIds[i].
            ImportBreaklines.breaklineEntities = new Autodesk.AutoCAD.Interop.Common.AcadEntity[filteredIds.Count];

            // get the transaction manager
            transactionManager = C3DUtilities.WorkingDB.TransactionManager;
            using (transaction = transactionManager.StartTransaction())
            {
                for (int i = 0; i < filteredIds.Count; i++)
                {
                    // AcadObject yields the COM wrapper of the opened managed entity; it is stored
                    // as AcadEntity for the COM-based import.
                    Autodesk.AutoCAD.Interop.Common.AcadEntity featureLine = transaction.GetObject(filteredIds[i], OpenMode.ForRead).AcadObject as Autodesk.AutoCAD.Interop.Common.AcadEntity;
                    ImportBreaklines.breaklineEntities.SetValue(featureLine, i);
                }
                transaction.Commit();
            }
        }

        private void cbLayer_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                GetFilteredFLs();
            }
        }

        /// <summary>
        /// Wired to both SelectedIndexChanged and Validated, so picking a layer from the list
        /// refreshes the count at once.
        /// </summary>
        private void cbLayer_Validated(object sender, EventArgs e)
        {
            GetFilteredFLs();
        }
    }
}
