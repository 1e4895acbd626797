using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using System;
using System.Windows.Forms;


namespace C3D_WeltatorNET
{
    /// <summary>
    /// Chooses the polylines to import as breaklines, by layer, in the same way as FLFilter chooses
    /// feature lines.
    /// </summary>
    public partial class PLFilter : Form
    {
        /// <summary>
        /// Ids that passed the type/layer filter in the last run. OK reads them, so every layer change
        /// must rerun the filter.
        /// </summary>
        ObjectIdCollection filteredIds = new ObjectIdCollection();

        public PLFilter()
        {
            InitializeComponent();
        }

        private void PLFilter_Load(object sender, EventArgs e)
        {
            this.Text = LocalizedStrings.PLFilter_Form_Title;
            lblLayer.Text = LocalizedStrings.Common_Form_Layer;
            FillControlsWithCivilData.FillCombo_Layers(cbLayer, true);
            GetFilteredPLs();
        }

        private void GetFilteredPLs()
        {
            Autodesk.AutoCAD.EditorInput.Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;

            // Lightweight and old-style polylines, on the chosen layer unless all layers are chosen.
            TypedValue[] acTypValAr;
            if (cbLayer.Text == LocalizedStrings.Common_Form_AllLayers)
            {
                acTypValAr = new TypedValue[] {
                        new TypedValue(0, "LWPOLYLINE,POLYLINE")};
            }
            else
            {
                acTypValAr = new TypedValue[] {
                        new TypedValue(-4, "<and"),
                        new TypedValue(8, cbLayer.Text),
                        new TypedValue(0, "LWPOLYLINE,POLYLINE"),
                        new TypedValue(-4, "and>")};
            }

            PromptSelectionResult selRes = ed.SelectAll(new SelectionFilter(acTypValAr));
            filteredIds.Clear();
            if (selRes.Status == Autodesk.AutoCAD.EditorInput.PromptStatus.OK)
            {
                foreach (ObjectId id in selRes.Value.GetObjectIds())
                {
                    filteredIds.Add(id);
                }
            }
            lblStatus.Text = string.Format("\n{0} {1}", filteredIds.Count, filteredIds.Count == 1 ? LocalizedStrings.Common_Form_Status1 : LocalizedStrings.Common_Form_Status2);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // With no matches there is nothing to import, so no entities from an earlier run are left
            // for the caller.
            if (filteredIds.Count == 0)
            {
                ImportBreaklines.breaklineEntities = null;
                return;
            }

            ImportBreaklines.breaklineEntities = new Autodesk.AutoCAD.Interop.Common.AcadEntity[filteredIds.Count];
            Autodesk.AutoCAD.DatabaseServices.TransactionManager transactionManager = C3DUtilities.WorkingDB.TransactionManager;
            using (Transaction transaction = transactionManager.StartTransaction())
            {
                // The import takes COM entities, so each id is turned into its AcadObject wrapper at
                // the same index.
                for (int i = 0; i < filteredIds.Count; i++)
                {
                    ImportBreaklines.breaklineEntities[i] = transaction.GetObject(filteredIds[i], OpenMode.ForRead).AcadObject as Autodesk.AutoCAD.Interop.Common.AcadEntity;
                }
                transaction.Commit();
            }
        }

        private void cbLayer_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                GetFilteredPLs();
            }
        }

        /// <summary>
        /// Also wired to SelectedIndexChanged, so choosing a layer reruns the filter at once.
        /// </summary>
        private void cbLayer_Validated(object sender, EventArgs e)
        {
            GetFilteredPLs();
        }
    }
}
