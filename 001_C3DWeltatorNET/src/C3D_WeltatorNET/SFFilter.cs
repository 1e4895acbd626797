using Autodesk.AutoCAD.DatabaseServices;
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Autodesk.AECC.Interop.Survey;


namespace C3D_WeltatorNET
{
    /// <summary>
    /// Chooses the survey figures of the current survey project to import as breaklines, by name mask
    /// and by their breakline and lot line flags (all, yes or no).
    /// </summary>
    public partial class SFFilter : Form
    {
        /// <summary>
        /// Old-style ids of the drawn figures that passed the filter in the last run. OK reads them, so
        /// every input change must rerun the filter.
        /// </summary>
        List<long> filteredIds = new List<long>();

        public SFFilter()
        {
            InitializeComponent();
        }

        private void SFFilter_Load(object sender, EventArgs e)
        {
            this.Text = LocalizedStrings.SFFilter_Form_Title;
            lblBreakline.Text = LocalizedStrings.SFFilter_Form_BreakLine;
            lblLotLine.Text = LocalizedStrings.SFFilter_Form_LotLine;
            // The entries follow this order in both combos: 0 all, 1 yes, 2 no.
            foreach (ComboBox cb in new ComboBox[] { cbBreakline, cbLotLine })
            {
                cb.Items.Add(LocalizedStrings.SFFilter_Form_All);
                cb.Items.Add(LocalizedStrings.SFFilter_Form_Yes);
                cb.Items.Add(LocalizedStrings.SFFilter_Form_No);
                cb.SelectedIndex = 0;
            }
            GetFilteredSFs();
        }

        /// <summary>
        /// True when the combo is on "all", or its yes/no entry matches the flag.
        /// </summary>
        private static bool Matches(ComboBox cb, bool flag)
        {
            return cb.SelectedIndex <= 0 || (cb.SelectedIndex == 1) == flag;
        }

        private void GetFilteredSFs()
        {
            filteredIds.Clear();
            // The caller released its COM session before opening this dialog, so one is opened here.
            C3DUtilities.InitCivil3D_COM();
            AeccSurveyProject currSurveyProj = C3DUtilities.m_oAeccSurveyDoc.CurrentProject;
            Autodesk.AutoCAD.Interop.Common.AcadDatabase acadDb = ((Autodesk.AutoCAD.Interop.AcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication).ActiveDocument.Database;
            if (currSurveyProj != null)
            {
                currSurveyProj.Open();
                // The name test is case-sensitive, as in FLFilter.
                Regex mask = new Regex(FLFilter.WildcardToRegex(tbSFName.Text));
                foreach (AeccSurveyFigure oFigure in currSurveyProj.Figures)
                {
                    // Only figures drawn in this drawing have an entity to import.
                    if (oFigure.IsInDrawing(acadDb) && mask.IsMatch(oFigure.Name) &&
                        Matches(cbBreakline, oFigure.IsBreakline) && Matches(cbLotLine, oFigure.IsLotLine))
                    {
                        filteredIds.Add(oFigure.GetObjectId(acadDb));
                    }
                }
            }
            C3DUtilities.ReleaseCivil3D_COM();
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
                // The import takes COM entities: each figure's entity is opened by its old-style id
                // and turned into its AcadObject wrapper at the same index.
                for (int i = 0; i < filteredIds.Count; i++)
                {
                    ObjectId id = new ObjectId(new IntPtr(filteredIds[i]));
                    ImportBreaklines.breaklineEntities[i] = transaction.GetObject(id, OpenMode.ForRead).AcadObject as Autodesk.AutoCAD.Interop.Common.AcadEntity;
                }
                transaction.Commit();
            }
        }

        private void tbSFName_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                GetFilteredSFs();
            }
        }

        /// <summary>
        /// Wired to Validated of the name box and to SelectedIndexChanged of both combos, so every
        /// change reruns the filter at once.
        /// </summary>
        private void filter_Changed(object sender, EventArgs e)
        {
            GetFilteredSFs();
        }
    }
}
