/*
 * Lists every alignment in the active Civil 3D document in a grid, lets the user tick alignments
 * and edit their station ranges, and writes an HTML report of the COGO points that lie on each
 * ticked alignment within its range and a distance tolerance. Load fills one row per alignment,
 * and the cell-edit handler normalises typed stations through StationStringToRaw. Create Report
 * checks that some row is ticked, then WriteReport opens the HTML writer, calls AppendReport once
 * per ticked row and hands the file to reportSettings.GenerateReport. Code here reads grid cells
 * by index 0, 1, 3 and 4, which relies on the column order set in InitializeComponent: Include,
 * Name, Description, StartingStation, EndingStation.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections.Generic;
using Autodesk.Civil.Custom.Utilities;

namespace Autodesk.Civil.Custom
{
    public partial class HorizontalAlignmentReport : System.Windows.Forms.Form
    {
        #region Construction and loading

        /// <summary>
        /// Builds the controls and then registers the point properties the report can show with
        /// reportSettings, passing each property's localized name, its table title and a flag.
        /// </summary>
        public HorizontalAlignmentReport()
        {
            InitializeComponent();

            // AppendReport takes each key from reportSettings.GetReportSettings, turns its spaces
            // into underscores and compares it with these same property strings. A property that
            // is added here without a matching branch there produces no cell.
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Station, LocalizedStrings.PointReport_Html_TblTitle_Station, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_PointNumber, LocalizedStrings.PointReport_Html_TblTitle_PointNumber, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_PointName, LocalizedStrings.PointReport_Html_TblTitle_PointName, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_PointGroup, LocalizedStrings.PointReport_Html_TblTitle_PointGroup, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Northing, LocalizedStrings.PointReport_Html_TblTitle_Northing, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Easting, LocalizedStrings.PointReport_Html_TblTitle_Easting, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_GridNorthing, LocalizedStrings.PointReport_Html_TblTitle_GridNorthing, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_GridEasting, LocalizedStrings.PointReport_Html_TblTitle_GridEasting, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Latitude, LocalizedStrings.PointReport_Html_TblTitle_Latitude, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Longitude, LocalizedStrings.PointReport_Html_TblTitle_Longitude, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Elevation, LocalizedStrings.PointReport_Html_TblTitle_Elevation, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Description, LocalizedStrings.PointReport_Html_TblTitle_Description, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_RawDescription, LocalizedStrings.PointReport_Html_TblTitle_RawDescription, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Alignment, LocalizedStrings.PointReport_Html_TblTitle_Alignment, false);
        }

        /// <summary>
        /// Adds one grid row per alignment id from the active Civil document, opening each
        /// alignment for read in a transaction under a document lock. It then sets the pick
        /// button's icon and puts a zero tolerance, formatted to the current distance settings,
        /// into the tolerance box.
        /// </summary>
        private void HorizontalAlignmentReport_Load(object sender, EventArgs e)
        {
            Autodesk.Civil.ApplicationServices.CivilDocument civDoc = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument;
            Autodesk.AutoCAD.DatabaseServices.Database db = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

            // The using block holds the lock around both the transaction and the icon assignment
            // and releases it once they finish.
            using (Autodesk.AutoCAD.ApplicationServices.DocumentLock dl = doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;
                using (Autodesk.AutoCAD.DatabaseServices.Transaction ad2C3DTrans = tm.StartTransaction())
                {
                    // An exception on any alignment ends the loop without a message. Rows added
                    // before it stay in the grid, and the alignments after it are not listed.
                    try
                    {
                        Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection alignmentIds = civDoc.GetAlignmentIds();
                        foreach (Autodesk.AutoCAD.DatabaseServices.ObjectId objectId in alignmentIds)
                        {
                            Autodesk.Civil.Land.DatabaseServices.Alignment alignment = (Autodesk.Civil.Land.DatabaseServices.Alignment)ad2C3DTrans.GetObject(objectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);

                            String[] result = null;

                            // Values are added in column order. The Include cell starts as the
                            // string "False", which Convert.ToBoolean later reads as false. Both
                            // stations are shown as strings with station equations applied.
                            var rowData = new List<string>();
                            rowData.Add(false.ToString());
                            rowData.Add(alignment.Name);
                            rowData.Add(alignment.Description);
                            rowData.Add(alignment.GetStationStringWithEquations(alignment.StartingStation));
                            rowData.Add(alignment.GetStationStringWithEquations(alignment.EndingStation));
                            // The list is copied into an array so that Rows.Add receives one value
                            // per column.
                            result = new string[rowData.Count()];
                            rowData.CopyTo(result, 0);

                            GridViewAlignmentList.Rows.Add(result);
                        }
                    }
                    catch // don't have to worry about what exception
                    {
                    }
                }
                btnSelectFromDrawing.Image = new System.Drawing.Icon(LocalizedStrings.alignment_pick, 16, 16).ToBitmap();
            }

            txtTolerance.Text = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(0);
        }

        #endregion

        #region Event Handlers

        private void btnDone_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Runs after an edit to any cell. It first resolves the alignment from the row's Name
        /// text, then acts only when the edited column is StartingStation or EndingStation, so an
        /// Include edit only triggers the lookup.
        /// </summary>
        private void GridViewAlignmentList_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {

            DataGridViewTextBoxCell nameCell = (DataGridViewTextBoxCell)GridViewAlignmentList.Rows[e.RowIndex].Cells["Name"];
            Autodesk.Civil.Land.DatabaseServices.Alignment alignment = Autodesk.Civil.Custom.Utilities.AlignmentUtilities.RetrieveAlignmentObjectFromName(nameCell.Value.ToString());

            DataGridViewColumn col = GridViewAlignmentList.Columns[e.ColumnIndex];
            switch (col.Name.ToString())
            {
                case "StartingStation":
                    DataGridViewTextBoxCell startingStationCell = (DataGridViewTextBoxCell)GridViewAlignmentList.Rows[e.RowIndex].Cells["StartingStation"];
                    try
                    {
                        // The typed text is parsed against this alignment. When RawStation is not
                        // -999999, the cell is rewritten with the EquatedStation that
                        // StationStringToRaw reports. Otherwise the cell reverts to the
                        // alignment's own starting station, and a thrown exception shows a warning
                        // and reverts it the same way.
                        Utilities.StationStringToRaw StationString = new Utilities.StationStringToRaw(startingStationCell.Value.ToString(), alignment);
                        if (StationString.RawStation != -999999)
                            startingStationCell.Value = StationString.EquatedStation;
                        else
                            startingStationCell.Value = alignment.GetStationStringWithEquations(alignment.StartingStation);
                    }
                    catch
                    {
                        MessageBox.Show(LocalizedStrings.HorizontalAlignmentReport_Msg_NotValidStation, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        startingStationCell.Value = alignment.GetStationStringWithEquations(alignment.StartingStation);
                    }
                    break;
                case "EndingStation":
                    DataGridViewTextBoxCell endingStationCell = (DataGridViewTextBoxCell)GridViewAlignmentList.Rows[e.RowIndex].Cells["EndingStation"];
                    try
                    {
                        // Follows the same rules as the starting-station case, but falls back to
                        // the alignment's ending station.
                        Utilities.StationStringToRaw StationString = new Utilities.StationStringToRaw(endingStationCell.Value.ToString(), alignment);
                        if (StationString.RawStation != -999999)
                            endingStationCell.Value = StationString.EquatedStation;
                        else
                            endingStationCell.Value = alignment.GetStationStringWithEquations(alignment.EndingStation);
                    }
                    catch
                    {
                        MessageBox.Show(LocalizedStrings.HorizontalAlignmentReport_Msg_NotValidStation, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        endingStationCell.Value = alignment.GetStationStringWithEquations(alignment.EndingStation);
                    }
                    break;
            }
        }

        /// <summary>
        /// Scans column 0 for a ticked row. The first one found starts WriteReport and returns, so
        /// the report is written once no matter how many rows are ticked. When no row is ticked,
        /// only a warning is shown.
        /// </summary>
        private void btnCreateReport_Click(object sender, EventArgs e)
        {
            for (int r = 0; r < GridViewAlignmentList.Rows.Count; r++)
            {
                if (Convert.ToBoolean(GridViewAlignmentList.Rows[r].Cells[0].Value) == true)
                {
                    WriteReport();
                    return;
                }
            }
            MessageBox.Show(LocalizedStrings.HorizontalAlignmentReport_Msg_NoAlignmentSelected, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);

        }

        private void txtTolerance_Leave(object sender, EventArgs e)
        {
            string str_tol = txtTolerance.Text;
            try
            {
                double tol = Convert.ToDouble(str_tol);
                txtTolerance.Text = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(tol);
            }
            catch
            {
                MessageBox.Show(LocalizedStrings.HorizontalAlignmentReport_Msg_InvalidToleranceValue,
                   LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                txtTolerance.Text = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(0);
            }
        }
        
        #endregion
        #region Custom functions
        /// <summary>
        /// Writes the whole HTML document into reportSettings.TempHTMLFile: the header, a centred
        /// title, the user setting and date blocks, then one section per ticked row in grid order.
        /// The body and html are closed before GenerateReport runs, and AppendReport only writes
        /// inside the open body, so these Begin and End calls must stay paired and in this order.
        /// </summary>
        private void WriteReport()
        {
            var writer = new Autodesk.Civil.Custom.Utilities.HTMLReportWriter(reportSettings.TempHTMLFile);
            writer.HtmlBegin();
            writer.RenderHeader(LocalizedStrings.HorizontalAlignmentreport_Html_Title);

            writer.BodyBegin();
            writer.RenderH(LocalizedStrings.HorizontalAlignmentreport_Html_Title, 1, "center");
            writer.RenderUserSetting();
            writer.RenderDateInfo();

            for (int v = 0; v < GridViewAlignmentList.RowCount; v++)
            {
                DataGridViewRow row = GridViewAlignmentList.Rows[v];
                if (Convert.ToBoolean(row.Cells[0].Value) == true)
                {
                    AppendReport(row, writer);
                }
            }
            writer.BodyEnd();
            writer.HtmlEnd();
            reportSettings.GenerateReport();
        }

        /// <summary>
        /// For one grid row, this method resolves the alignment by its name and converts the row's
        /// start and end station strings to raw stations. It writes a heading and a table whose
        /// header cells come from reportSettings. It then tests every COGO point in the drawing
        /// with PointOnAlignment against that range and the tolerance, and writes one table row per
        /// matching point.
        /// </summary>
        private void AppendReport(DataGridViewRow row, Autodesk.Civil.Custom.Utilities.HTMLReportWriter writer)
        {
            Autodesk.Civil.ApplicationServices.CivilDocument civDoc = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument;
            Autodesk.AECC.Interop.UiLand.IAeccDocument aeccDoc = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccDoc;

            double dRawStation = 0;
            int length = 0;

            // These strings keep their last formatted value from one point to the next. When
            // formatting a later point's latitude, longitude or grid coordinate throws, its catch
            // adds that earlier value, or empty text if no earlier value exists.
            string latitude = "";
            string longitude = "";
            string GridEasting = "";
            string GridNorthing = "";

            List<string>[] outputdata = null;
            // The tolerance comes from the box text in the form txtTolerance_Leave last wrote it.
            double tolerance = Convert.ToDouble(txtTolerance.Text);

            String strName = row.Cells[1].Value.ToString();
            Autodesk.Civil.Land.DatabaseServices.Alignment alignment = Autodesk.Civil.Custom.Utilities.AlignmentUtilities.RetrieveAlignmentObjectFromName(strName);
            // The cells show equated stations; the range is taken in raw stations.
            double currStartingStation = new Utilities.StationStringToRaw(row.Cells[3].Value.ToString(), alignment).RawStation;
            double currEndingStation = new Utilities.StationStringToRaw(row.Cells[4].Value.ToString(), alignment).RawStation;

            writer.RenderHr();
            writer.RenderLine(LocalizedStrings.AlignSta_Html_Align_Name + ":  " + strName,false);
            // The station range line shows the equated strings exactly as they appear in the grid
            // cells, not the raw values used for the test.
            writer.RenderLine(string.Format(LocalizedStrings.Alignment_Html_Station_Range, row.Cells[3].Value.ToString(), row.Cells[4].Value.ToString()), false);
            writer.RenderBr();
            writer.TableBegin("1", "100%");

            var propertyName = new List<string>();
            var tableTitle = new List<string>();
            // Each setting's key is the property name matched below, and its value is the column
            // title. Both lists keep one order, so header cell i lines up with value i of each
            // data row when every property yields a value.
            var keyvalue = reportSettings.GetReportSettings();

            foreach (var item in keyvalue)
            {
                propertyName.Add(item.Key);
                tableTitle.Add(item.Value);
            }

            writer.TrBegin();
            foreach (var item in tableTitle)
            {
                writer.RenderTd(item, true, "center");
            }
            writer.TrEnd();

            // outputdata has one slot per point in the drawing, and each matching point fills at
            // most one slot. length holds the index of the last filled slot and starts at -1, so
            // the first match lands at 0. For example, three matching points leave length at 2.
            outputdata = new List<string>[aeccDoc.Points.Count];
            length = -1;
            foreach (Autodesk.AECC.Interop.Land.AeccPoint pt in aeccDoc.Points)
            {
                // PointOnAlignment fills dRawStation through its out parameter. The Station branch
                // formats that value with station equations.
                if (Autodesk.Civil.Custom.Utilities.AlignmentUtilities.PointOnAlignment(alignment, pt, currStartingStation, currEndingStation, out dRawStation, tolerance))
                {
                    outputdata[++length] = new List<string>();
                    for (int i = 0; i < propertyName.Count; i++)
                    {
                        // A key that matches none of the branches adds nothing, so that data row
                        // has fewer cells than the header.
                        var propName = propertyName[i].Replace(" ", "_");
                        // An exception while reading one property skips only that cell, and the
                        // loop continues with the next property of the same point.
                        try
                        {
                            if (propName == LocalizedStrings.PointReport_Property_Station)
                            {
                                outputdata[length].Add(alignment.GetStationStringWithEquations(dRawStation));
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_PointNumber)
                            {
                                outputdata[length].Add(pt.Number.ToString());
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_PointName)
                            {
                                outputdata[length].Add(pt.Name);

                            }
                            else if (propName == LocalizedStrings.PointReport_Property_Northing)
                            {
                                outputdata[length].Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.Northing).ToString());
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_Easting)
                            {
                                outputdata[length].Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.Easting).ToString());
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_Elevation)
                            {
                                // An elevation of -10000 or below is written as a formatted zero
                                // instead of its stored value.
                                if (pt.Elevation > -10000)
                                    outputdata[length].Add(Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(pt.Elevation).ToString());
                                else
                                    outputdata[length].Add(Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(0).ToString());
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_Description)
                            {
                                outputdata[length].Add(pt.FullDescription);
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_Latitude)
                            {
                                try
                                {
                                    latitude = Utilities.FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(pt.Latitude);
                                    outputdata[length].Add(latitude);

                                }
                                catch { outputdata[length].Add(latitude); }
                            }

                            else if (propName == LocalizedStrings.PointReport_Property_Longitude)
                            {
                                try
                                {
                                    longitude = Utilities.FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(pt.Longitude);
                                    outputdata[length].Add(longitude);

                                }
                                catch { outputdata[length].Add(longitude); }
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_RawDescription)
                            {
                                outputdata[length].Add(pt.RawDescription);
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_GridEasting)
                            {
                                try
                                {
                                    GridEasting = Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.GridEasting);
                                    outputdata[length].Add(GridEasting);

                                }
                                catch { outputdata[length].Add(GridEasting); }
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_GridNorthing)
                            {
                                try
                                {
                                    GridNorthing = Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.GridNorthing);
                                    outputdata[length].Add(GridNorthing);

                                }
                                catch { outputdata[length].Add(GridNorthing); }
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_PointGroup)
                            {
                                // The point group is looked up from the point number by
                                // PointUtilities.
                                outputdata[length].Add(Utilities.PointUtilities.GetPointGroup(pt.Number));
                            }
                            else if (propName == LocalizedStrings.PointReport_Property_Alignment)
                            {
                                outputdata[length].Add(strName);
                            }
                        }
                        catch { }
                    }
                }
            }

            // Only slots 0 to length are written, so the unused slots of outputdata are never
            // read. A null item is skipped and leaves no cell in that row.
            for (int m = 0; m <= length; m++)
            {
                writer.TrBegin();
                foreach (var item in outputdata[m])
                {
                    if(item != null)
                        writer.RenderTd(item, false, "center");
                }
                writer.TrEnd();
            }
            writer.TableEnd();
            writer.RenderBr();
        }

        /// <summary>
        /// Shows a warning on each text change while the text is non-blank, does not end in a
        /// period, and is not a positive number according to CalculationUtilities.IsPositiveNumber.
        /// The period check lets a value such as "1." be typed on the way to "1.5" without a
        /// warning. This handler never changes the text, because txtTolerance_Leave does the
        /// reformatting.
        /// </summary>
        private void txtTolerance_TextChanged(object sender, EventArgs e)
        {
            if ((txtTolerance.Text.Trim() != string.Empty) && (txtTolerance.Text.EndsWith(".") == false))
            {
                if (CalculationUtilities.IsPositiveNumber(txtTolerance.Text) == false)
                {
                    MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Lets the user pick an alignment in the drawing and ticks the Include cell of every row
        /// whose Name equals the picked alignment's name. A null pick changes nothing, and any
        /// exception is swallowed without a message.
        /// </summary>
        private void btnSelectFromDrawing_Click(object sender, EventArgs e)
        {
            try
            {
                Autodesk.Civil.Land.DatabaseServices.Alignment selectedAlignmentObj = Autodesk.Civil.Custom.Utilities.AlignmentUtilities.SelectAlignment();
                if (selectedAlignmentObj != null)
                {
                    for (int i = 0; i < GridViewAlignmentList.RowCount; i++)
                    {
                        var row = GridViewAlignmentList.Rows[i];
                        if (row.Cells[1].Value.ToString() == selectedAlignmentObj.Name)
                        {
                            row.Cells[0].Value = true;
                        }
                    }
                }
            }
            catch { }
        }
        #endregion
    }
}
