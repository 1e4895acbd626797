/*
 * Lists every point group of the Civil document in a checklist and returns the checked ones as
 * objects. The constructor reads InitC3DCOM.AeccDoc, so that must be set before the form is built.
 * It keeps the groups in a list whose order matches the checklist rows, and OK maps the checked
 * row indices back through that list.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Autodesk.AECC.Interop.Land;
using Autodesk.Civil.Custom.Utilities;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Lets the user check point groups of the drawing; OK gives them in SelectedPointGroups (OK with
    /// none checked says so and stays open).
    /// </summary>
    public class PointGroupSelection : Form
    {
        private readonly CheckedListBox chkListPointGroups = new CheckedListBox();
        /// <summary>
        /// Same order as the checklist rows, so a row index picks its group even when two groups
        /// share a name.
        /// </summary>
        private readonly List<AeccPointGroup> pointGroups = new List<AeccPointGroup>();

        public PointGroupSelection()
        {
            Text = "Point Groups";
            Name = "PointGroupSelection";
            ClientSize = new System.Drawing.Size(260, 300);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;

            chkListPointGroups.Name = "chkListPointGroups";
            chkListPointGroups.CheckOnClick = true;
            chkListPointGroups.SetBounds(8, 8, 244, 248);
            foreach (AeccPointGroup group in InitC3DCOM.AeccDoc.PointGroups)
            {
                pointGroups.Add(group);
                chkListPointGroups.Items.Add(group.Name);
            }

            // OK has no DialogResult of its own, so the form stays open until the handler sets
            // one.
            Button btnOK = new Button { Name = "btnOK", Text = "OK" };
            btnOK.SetBounds(96, 266, 75, 25);
            btnOK.Click += new EventHandler(btnOK_Click);
            Button btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
            btnCancel.SetBounds(177, 266, 75, 25);
            Controls.AddRange(new Control[] { chkListPointGroups, btnOK, btnCancel });
            // Enter runs the same check as clicking OK.
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// The checked point groups, once OK is pressed.
        /// </summary>
        public List<AeccPointGroup> SelectedPointGroups { get; private set; } = new List<AeccPointGroup>();

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (chkListPointGroups.CheckedIndices.Count == 0)
            {
                MessageBox.Show(LocalizedStrings.PointSelection_Msg_NoGroupsSelected, LocalizedStrings.MsgForm_Title);
                return;
            }
            // Checked indices come in row order, so the result keeps the drawing's group order.
            foreach (int index in chkListPointGroups.CheckedIndices)
            {
                SelectedPointGroups.Add(pointGroups[index]);
            }
            DialogResult = DialogResult.OK;
        }
    }
}
