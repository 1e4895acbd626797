/*
 * Shows a fixed-size check list of strings with OK and Cancel; on OK it copies the checked entries
 * into ListItemsChecked, which starts empty and otherwise stays unchanged.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Lets the user check items of a list (sites, styles or figure names); OK gives the checked ones
    /// in ListItemsChecked.
    /// </summary>
    public class SurveyFigureFilterGenericList : Form
    {
        private readonly CheckedListBox chkListItems = new CheckedListBox();
        private readonly Button btnOK = new Button();
        private readonly Button btnCancel = new Button();

        public SurveyFigureFilterGenericList(string title, List<string> items)
        {
            Text = title;
            Name = "SurveyFigureFilterGenericList";
            ClientSize = new System.Drawing.Size(260, 300);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;

            chkListItems.Name = "chkListItems";
            // One click toggles a box instead of first selecting the row.
            chkListItems.CheckOnClick = true;
            chkListItems.SetBounds(8, 8, 244, 248);
            chkListItems.Items.AddRange(items.ToArray());

            btnOK.Name = "btnOK";
            btnOK.Text = "OK";
            btnOK.SetBounds(96, 266, 75, 25);
            // The button also carries the OK result, so the form closes as OK after btnOK_Click
            // has filled the list.
            btnOK.DialogResult = DialogResult.OK;
            btnOK.Click += new EventHandler(btnOK_Click);

            btnCancel.Name = "btnCancel";
            btnCancel.Text = "Cancel";
            btnCancel.SetBounds(177, 266, 75, 25);
            // Cancel leaves ListItemsChecked as it was.
            btnCancel.DialogResult = DialogResult.Cancel;

            Controls.AddRange(new Control[] { chkListItems, btnOK, btnCancel });
            // Enter and Escape act as OK and Cancel.
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// The checked items, in list order, once OK is pressed.
        /// </summary>
        public List<string> ListItemsChecked { get; private set; } = new List<string>();

        private void btnOK_Click(object sender, EventArgs e)
        {
            // A fresh list on each OK keeps a second press from adding the checked items twice.
            ListItemsChecked = new List<string>();
            foreach (object item in chkListItems.CheckedItems)
            {
                // The items were added as strings, so ToString gives back the same text.
                ListItemsChecked.Add(item.ToString());
            }
        }
    }
}
