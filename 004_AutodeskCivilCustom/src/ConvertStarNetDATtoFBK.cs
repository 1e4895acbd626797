using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using System.Linq;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.Civil.Custom
{
    public partial class ConvertStarNetDATtoFBK : Form
    {
        #region Class level variables/constants

        private const string DATFileDialogFilter = "Star*Net (*.dat)|*.dat";
        private const string FBKFileDialogFilter = "Fieldbook (*.fbk)|*.fbk";
        private const string DATFileOpenTitle = "Select Source File";
        private const string FBKFileSaveTitle = "Destination File";
        private List<string> DATFileContents = new List<string>();
        private DataTable DATDataTable = new DataTable("DAT");
        private DataTable FBKDataTable = new DataTable("FBK");

        //StarNet DAT File name will be set when user selects a .dat file to open. 
        //This will be used to create the suggested default Fieldbook file name and save location
        private string DATFileName; 

        #endregion

        #region Constructor

        public ConvertStarNetDATtoFBK()
        {
            this.InitializeComponent();
        }

        #endregion

        #region Methods

        private void ConvertStarNetDATtoFBK_Load(object sender, EventArgs e)
        {
            // Index 0 is FeetUS. The item order set in the designer must match the switch in
            // ConvertDATDataTableToFBKDataTable.
            this.cmbLinearUnits.SelectedIndex = 0;
        }

        #region Button Events

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (!LoadDATFile()) { return; }

            ConvertDATFileToDataTable();

            ConvertDATDataTableToFBKDataTable();

            // On a write failure the dialog stays open so another destination can be chosen.
            if (!SaveFBKFile()) { return; }

            Close();
        }

        /// <summary>
        /// Nothing happens here. The button's DialogResult of Cancel, set in the designer, is what
        /// closes the dialog.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
        }

        private void btnDATFileLocation_Click(object sender, EventArgs e)
        {
            AutoCAD.EditorInput.Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            
            AutoCAD.EditorInput.PromptOpenFileOptions opts = new AutoCAD.EditorInput.PromptOpenFileOptions(DATFileOpenTitle);
            
            opts.Filter = DATFileDialogFilter;
            
            AutoCAD.EditorInput.PromptFileNameResult res = ed.GetFileNameForOpen(opts);            
            
            if (res.Status == PromptStatus.OK)
            {
                this.txtDATFilePathName.Text = res.StringResult;
                // The name is kept without its extension so it can serve as the suggested FBK file
                // name.
                DATFileName = System.IO.Path.GetFileNameWithoutExtension(this.txtDATFilePathName.Text);
            }
        }

        private void btnFBKFileLocation_Click(object sender, EventArgs e)
        {
            AutoCAD.EditorInput.Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;

            AutoCAD.EditorInput.PromptSaveFileOptions opts = new AutoCAD.EditorInput.PromptSaveFileOptions(FBKFileSaveTitle);
            
            opts.Filter = FBKFileDialogFilter;
            
            // Stays null until a source file has been picked, which leaves the save dialog with no
            // suggested name.
            opts.InitialFileName = DATFileName;

            //If FBK file name has already been saved for this tool, use that as the staring save file path
            if (this.txtFBKFilePathName.Text != "")
            {
                try 
                {
                    opts.InitialDirectory = System.IO.Path.GetDirectoryName(this.txtFBKFilePathName.Text);
                }
                catch { } //Trap errors if the FBK path is invalid
            }
                //Otherwise, use the DAT file path as the suggested 
            else if (this.txtDATFilePathName.Text != "") 
            {
                opts.InitialDirectory = System.IO.Path.GetDirectoryName(this.txtDATFilePathName.Text);
            }

            AutoCAD.EditorInput.PromptFileNameResult res = ed.GetFileNameForSave(opts);
            
            if (res.Status == PromptStatus.OK)
            {
                this.txtFBKFilePathName.Text = res.StringResult;
            }
        }

        private void btnViewDATDataTable_Click(object sender, EventArgs e)
        {
            // Every action rereads and reconverts the file, so a preview always reflects the file
            // on disk and the current settings.
            if (!LoadDATFile()) { return; } 
            ConvertDATFileToDataTable();
            new ViewDataTable { dataTable = DATDataTable }.ShowDialog();
        }
        
        private void btnViewFBKDataTable_Click(object sender, EventArgs e)
        {
            if (!LoadDATFile()) { return; } 
            ConvertDATFileToDataTable();
            ConvertDATDataTableToFBKDataTable();
            
            // Previewing the converted data also writes the destination file. With no destination
            // chosen, the write fails, the error is shown and the preview never opens.
            if (!SaveFBKFile()) { return; }

            new ViewDataTable { dataTable = FBKDataTable }.ShowDialog();
        }

        #endregion

        private void txtScaleFactor_KeyPress(object sender, KeyPressEventArgs e)
        {
            string decimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            // Control characters pass so that Backspace and editing shortcuts keep working.
            if (char.IsDigit(e.KeyChar) || char.IsControl(e.KeyChar) || e.KeyChar.ToString().Equals(decimalSeparator))
            {
                e.Handled = false;
            }
            else
            {
                e.Handled = true;
            }
        }

        private void txtScaleFactor_Leave(object sender, EventArgs e)
        {
            // Normalizes partial input when focus leaves: "" or "." becomes "1.0000", ".5" becomes
            // "0.5" and "2." becomes "2.0".
            if (this.txtScaleFactor.Text == "" || this.txtScaleFactor.Text == ".")
            {
                this.txtScaleFactor.Text = "1.0000";
            }

            if (this.txtScaleFactor.Text.StartsWith("."))
            {
                this.txtScaleFactor.Text = "0" + this.txtScaleFactor.Text;
            }

            if (this.txtScaleFactor.Text.EndsWith("."))
            {
                this.txtScaleFactor.Text = this.txtScaleFactor.Text + "0";
            }
        }

        
        private void ConvertDATDataTableToFBKDataTable()
        {
            //Clear fieldbook datatable
            FBKDataTable.Clear();

            //Add enough columns to fbk data table to match the dat data table if needed
            while (FBKDataTable.Columns.Count < DATDataTable.Columns.Count)
            {
                FBKDataTable.Columns.Add();
            }

            StarNetAdjustmentType adjType = rb2D.Checked ? StarNetAdjustmentType.TwoD : StarNetAdjustmentType.ThreeD;
            StarNetCoordinateOrder coordOrder = rbNorthEast.Checked ? StarNetCoordinateOrder.NorthEast : StarNetCoordinateOrder.EastNorth;
            StarNetAngleDataStationOrder angleDataOrder = rbAtFromTo.Checked ? StarNetAngleDataStationOrder.AtFromTo : StarNetAngleDataStationOrder.FromAtTo;
            StarNetDistVertDataType distVertDataType = rbSlopeDistZenith.Checked ? StarNetDistVertDataType.SlopeDistZenith : StarNetDistVertDataType.HorizDistElevDiff;
            // The GONS button is disabled in the designer and rbDMS starts checked, so this yields
            // DMS as long as that stays so.
            StarNetAngularUnit angularUnit = rbDMS.Checked ? StarNetAngularUnit.DMS : StarNetAngularUnit.GONS;
            StarNetLinearUnit linearUnit;
            // Any index other than 0 or 1, including -1 for no selection, falls through to Meters.
            switch (cmbLinearUnits.SelectedIndex)
            {
                case 0: { linearUnit = StarNetLinearUnit.FeetUS; break; }
                case 1: { linearUnit = StarNetLinearUnit.FeetInt; break; }
                default: { linearUnit = StarNetLinearUnit.Meters; break; }
            }

            // The scale factor is passed as the text in the box, so only the normalizing done on
            // Leave applies to it.
            var convertStarNetCodes = new ConvertStarNetCodes(DATDataTable, adjType, coordOrder, angleDataOrder, distVertDataType, linearUnit, angularUnit, txtScaleFactor.Text);
            FBKDataTable = convertStarNetCodes.FBKDataTable;
        }

        private void ConvertDATFileToDataTable()
        {
            DATDataTable = new DataTable("DAT");

             char[] splitChars = new char[] { ' ', '\t' };
            string[] splitString;
            string tmpString;
            string extraInfo;
            string quotationChar;
            int fieldCount;
            DataRow dr;
            int i;

            //Convert lines in DAT file into rows in DAT data table
            //Note:
            //Extra information is separated by either a single quote (') or comment (#) characters.
            //We check for single quotes to come first.  Any text that comes after a single quote is placed in an extra column at
            //  the end of the DAT datatable (it is assumed that text within single quotes always belongs to the station row definition).
            //Any text that occurs after a comment character is ignored.
            foreach (string lineFromDatFile in DATFileContents)
            {
                //Check for any extra info after a quote (')
                extraInfo = null;
                tmpString = lineFromDatFile;

                //Strip off extra information after a comment character ('#')
                if (lineFromDatFile.Contains("#") && (lineFromDatFile.IndexOf("#") != 0)) 
                //If line begins with #, it is a comment and we can skip it in our splitting algorithm.
                //It will be taken care of later when we write the new rows into the datatable.
                {
                    tmpString = lineFromDatFile.Substring(0, lineFromDatFile.IndexOf("#"));
                }
                
                //Check for a single or double quote
                if (tmpString.Contains("'") || tmpString.Contains("\""))
                {
                    if (tmpString.Contains("'"))
                    {
                        quotationChar = "'";
                    }
                    else
                    {
                        quotationChar = "\"";
                    }

                    //Store the section of the line after the single or double quote
                    extraInfo = tmpString.Substring(tmpString.IndexOf(quotationChar));
                    //Strip off the extra info from the Dat file row
                    tmpString = tmpString.Substring(0, lineFromDatFile.IndexOf(quotationChar));
                }
                
                //Split the row up by spaces or tabs
                splitString = tmpString.Split(splitChars, StringSplitOptions.RemoveEmptyEntries);

                //See how many columns we need to add to the data table
                if (extraInfo != null)
                {
                    //Add one extra column for any extra text that is in single quotes in DAT file
                    fieldCount = splitString.Count() + 1;
                }
                else
                {
                    // A blank or whitespace-only line gives zero fields but still adds an empty
                    // row, so every line of the file yields one row.
                    fieldCount = splitString.Count();
                }

                //Add any needed columns to the DAT data table
                while (DATDataTable.Columns.Count < fieldCount) 
                {
                    DATDataTable.Columns.Add();
                }

                //Add the datarow into the datatable
                dr = DATDataTable.NewRow();

                //Add in elements from the split line read from the DAT file
                for (i = 0; i <= splitString.Count() - 1; i++)
                {
                    dr[i] = splitString[i];
                }
                //Add in the extra field text read from the DAT file
                if (extraInfo != null)
                {
                    dr[DATDataTable.Columns.Count - 1] = extraInfo; //Add in the text within single quotes as the last column
                }
                //Add completed datarow into datatable
                DATDataTable.Rows.Add(dr);
            }

            // A line read before a wider one got its extra text in the then last column: move it to
            // the last column of the finished table, where the conversion reads it.
            foreach (DataRow row in DATDataTable.Rows)
            {
                for (i = 1; i < DATDataTable.Columns.Count - 1; i++)
                {
                    if (row[i].ToString().StartsWith("'") || row[i].ToString().StartsWith("\""))
                    {
                        row[DATDataTable.Columns.Count - 1] = row[i];
                        row[i] = DBNull.Value;
                    }
                }
            }
        }

        #endregion

        #region Private Subroutines

        private bool LoadDATFile()
        {
            // Cleared first so that repeated loads do not append to earlier contents.
            DATFileContents.Clear();
            
            try
            {
                string lineRead;

                // An empty path throws here and is reported by the catch below as a message box.
                StreamReader sr = new StreamReader(this.txtDATFilePathName.Text);

                while ((lineRead = sr.ReadLine()) != null)
                {
                    this.DATFileContents.Add(lineRead);
                }

                sr.Close();

                // Only a zero-line file is rejected. A file of blank lines passes and converts to
                // empty rows.
                if (DATFileContents.Count == 0)
                {
                    MessageBox.Show("DAT File is invalid", LocalizedStrings.MsgForm_Title);
                    
                    return false;
                }
                
                return true;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, LocalizedStrings.MsgForm_Title);
            
                return false;
            }
        }

        private bool SaveFBKFile()
        {
            char[] splitChars = new char[] { ' ' };

            try
            {
                string row;
              
                var sw = new StreamWriter(this.txtFBKFilePathName.Text, false); //false overwrites the file, doesn't append
                
                foreach (DataRow dataRow in FBKDataTable.Rows)
                {
                    row = "";

                    for (int i = 0; i <= FBKDataTable.Columns.Count - 1; i++)
                    {
                        row = row + dataRow[i] + " ";
                    }

                    // Empty cells convert to "", so a short row ends in spaces. With cells "A",
                    // "B" and two empty cells, the row is "A B  " before the trim and "A B" after.
                    // Empty cells in the middle still leave double spaces.
                    row = row.TrimEnd(splitChars);
                    sw.WriteLine(row);
                }

                sw.Close();

                return true;
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, LocalizedStrings.MsgForm_Title);
                return false;
            }
        }

        #endregion
    }
}
