/*
 * Builds a fixed-size dialog in code that lists the drawing's model and paper space block records
 * and proposes a DGN file name beside the drawing. The constructor fills the list from the active
 * document's block table in one transaction. Browse lets the user change the file through a save
 * dialog. Export checks the name, then sends -DGNEXPORT with format V8, the quoted file and the
 * chosen entry, and closes the form with OK.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.Custom.Utilities;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Exports a layout (or model space) of the drawing to a MicroStation DGN file through AutoCAD's
    /// -DGNEXPORT command: the user picks the layout and the file, Export runs the command.
    /// </summary>
    public class LayoutToDGN : Form
    {
        /// <summary>
        /// Holds the block record names exactly as read, and its text is what Export passes to the
        /// command.
        /// </summary>
        private readonly ComboBox cmbLayout = new ComboBox();
        private readonly TextBox txtDGNFile = new TextBox();

        public LayoutToDGN()
        {
            Text = "Export Layout to DGN";
            Name = "LayoutToDGN";
            ClientSize = new Size(420, 110);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MinimizeBox = false;
            MaximizeBox = false;

            Controls.Add(new Label { Text = "Layout", Location = new Point(10, 13), AutoSize = true });
            cmbLayout.Name = "cmbLayout";
            cmbLayout.DropDownStyle = ComboBoxStyle.DropDownList;
            cmbLayout.SetBounds(90, 10, 320, 22);
            Controls.Add(new Label { Text = "DGN file", Location = new Point(10, 43), AutoSize = true });
            txtDGNFile.Name = "txtDGNFile";
            txtDGNFile.SetBounds(90, 40, 285, 22);
            Button btnBrowse = new Button { Name = "btnBrowse", Text = "..." };
            btnBrowse.SetBounds(380, 39, 30, 24);
            btnBrowse.Click += new EventHandler(btnBrowse_Click);
            Button btnExport = new Button { Name = "btnExport", Text = "Export" };
            btnExport.SetBounds(245, 75, 80, 25);
            btnExport.Click += new EventHandler(btnExport_Click);
            Button btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
            btnCancel.SetBounds(330, 75, 80, 25);
            Controls.AddRange(new Control[] { cmbLayout, txtDGNFile, btnBrowse, btnExport, btnCancel });
            CancelButton = btnCancel;

            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            using (Transaction trans = doc.Database.TransactionManager.StartTransaction())
            {
                BlockTable blockTable = (BlockTable)trans.GetObject(doc.Database.BlockTableId, OpenMode.ForRead);
                foreach (ObjectId id in blockTable)
                {
                    BlockTableRecord space = (BlockTableRecord)trans.GetObject(id, OpenMode.ForRead);
                    // Only the model space record and the paper space records pass; every other
                    // block definition in the table is skipped.
                    if (space.Name.StartsWith("*Model_Space") || space.Name.StartsWith("*Paper_Space"))
                    {
                        cmbLayout.Items.Add(space.Name);
                    }
                }
                trans.Commit();
            }
            // Index 0 needs at least one entry, which the model space record supplies.
            cmbLayout.SelectedIndex = 0;
            // An unsaved drawing with an empty name gets Drawing.dgn; otherwise only the extension
            // changes, so site.dwg becomes site.dgn.
            txtDGNFile.Text = Path.ChangeExtension(doc.Name.Length > 0 ? doc.Name : "Drawing", ".dgn");
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            using (SaveFileDialog dialog = new SaveFileDialog())
            {
                dialog.Filter = "MicroStation DGN (*.dgn)|*.dgn";
                // The dialog opens on the current text, and only OK writes the chosen name back.
                dialog.FileName = txtDGNFile.Text;
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    txtDGNFile.Text = dialog.FileName;
                }
            }
        }

        /// <summary>
        /// Runs -DGNEXPORT: format V8, the file, the layout; the form closes when it has run.
        /// </summary>
        private void btnExport_Click(object sender, EventArgs e)
        {
            // A blank or all-space name shows a message and leaves the form open.
            if (txtDGNFile.Text.Trim().Length == 0)
            {
                MessageBox.Show("Enter the DGN file name.", Text);
                return;
            }
            // The quotes keep a path with spaces as one answer to the file prompt.
            AcadCommand.SendCommand("-DGNEXPORT", "V8", "\"" + txtDGNFile.Text.Trim() + "\"", cmbLayout.Text);
            // Setting the result closes the modal form after the command is sent.
            DialogResult = DialogResult.OK;
        }
    }
}
