/*
 * A Windows Forms dialog that lists COGO points in a grid, narrows which rows are visible with
 * several optional filters, and writes the visible rows to an HTML report. Rows come from one of
 * two sources: checked point groups, read through the Civil 3D COM document and rebuilt in
 * lstBoxPointGroups_SelectedIndexChanged, or points picked in the drawing and added through
 * AddSelectedPointToGrid. Most control handlers end in ApplyPointFilters, which never adds or
 * removes rows but only sets each row's Visible flag by point name, description, elevation range,
 * user-defined property and an enclosing boundary. The constructor creates the grid columns in the
 * same order as the property rows of reportSettings, and both AddToGrid overloads fill cells by
 * column index, so the two orders must stay in step. WriteReport reads the cells of visible rows
 * by column name, using the columns chosen in reportSettings, so a row the filters hid never
 * reaches the report.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using AcApp = Autodesk.AutoCAD.ApplicationServices.Application;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Create report of COGO points selected by point group or in the drawing
    /// </summary>
    public partial class CogoReporting : Form
    {
        //to track selected point group and click count 
        object SelectedObjectArea;
        /// <summary>
        /// Holds the array from the most recent drawing pick whose first entry was not null; each
        /// such pick replaces it.
        /// </summary>
        object[] SelectedPointObjects;
        /// <summary>
        /// Set when Enter is pressed in either elevation box. While it is set, rebuilding the grid
        /// from point groups no longer overwrites the elevation boxes with the groups' range, and
        /// GetMaxMinElevation returns its starting values untouched.
        /// </summary>
        bool ElevationCheckFlag;

        /// <summary>
        /// Wires the settings events, then adds twelve report properties, each as a settings row
        /// and a grid column with the same name and header. The third argument and the Visible =
        /// false lines agree, so number, northing, easting, elevation and description start shown
        /// and the other seven start hidden.
        /// </summary>
        public CogoReporting()
        {
            // Must run first, because reportSettings and gridViewPoints are only created inside
            // it.
            InitializeComponent();
            reportSettings.ColumnEvent += new Controls.ColumnEventHandler(reportSettings_ColumnChanged);
            reportSettings.RowEvent += new Controls.RowEventHandler(reportSettings_RowChanged);

            // add Point Number fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_PointNumber, LocalizedStrings.PointReport_Html_TblTitle_PointNumber, true);
            // The column's Name is the property string, which is how ApplyPointFilters, the
            // settings handlers and WriteReport find it; the position it is added at, index 0
            // here, is what the AddToGrid switches use.
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_PointNumber, LocalizedStrings.PointReport_Html_TblTitle_PointNumber);

            // add Point Name fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_PointName, LocalizedStrings.PointReport_Html_TblTitle_PointName, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_PointName, LocalizedStrings.PointReport_Html_TblTitle_PointName);
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_PointName].Visible = false;

            // add Point Groupfields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_PointGroup, LocalizedStrings.PointReport_Html_TblTitle_PointGroup, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_PointGroup, LocalizedStrings.PointReport_Html_TblTitle_PointGroup);
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_PointGroup].Visible = false;

            // add Northing fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Northing, LocalizedStrings.PointReport_Html_TblTitle_Northing, true);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_Northing, LocalizedStrings.PointReport_Html_TblTitle_Northing);

            // add Easting fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Easting, LocalizedStrings.PointReport_Html_TblTitle_Easting, true);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_Easting, LocalizedStrings.PointReport_Html_TblTitle_Easting);

            // add Grid Northing fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_GridNorthing, LocalizedStrings.PointReport_Html_TblTitle_GridNorthing, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_GridNorthing, LocalizedStrings.PointReport_Html_TblTitle_GridNorthing);
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_GridNorthing].Visible = false;

            // add Grid Easting fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_GridEasting, LocalizedStrings.PointReport_Html_TblTitle_GridEasting, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_GridEasting, LocalizedStrings.PointReport_Html_TblTitle_GridEasting);
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_GridEasting].Visible = false;

            // add Latitude fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Latitude, LocalizedStrings.PointReport_Html_TblTitle_Latitude, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_Latitude, LocalizedStrings.PointReport_Html_TblTitle_Latitude);
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_Latitude].Visible = false;

            // add Longitude fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Longitude, LocalizedStrings.PointReport_Html_TblTitle_Longitude, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_Longitude, LocalizedStrings.PointReport_Html_TblTitle_Longitude);
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_Longitude].Visible = false;

            // add Elevation fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Elevation, LocalizedStrings.PointReport_Html_TblTitle_Elevation, true);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_Elevation, LocalizedStrings.PointReport_Html_TblTitle_Elevation);

            // add Description fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_Description, LocalizedStrings.PointReport_Html_TblTitle_Description, true);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_Description, LocalizedStrings.PointReport_Html_TblTitle_Description);

            // add Raw Description fields
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Property_RawDescription, LocalizedStrings.PointReport_Html_TblTitle_RawDescription, false);
            gridViewPoints.Columns.Add(LocalizedStrings.PointReport_Property_RawDescription, LocalizedStrings.PointReport_Html_TblTitle_RawDescription);
            // RawDescription is the twelfth column, index 11, the last case in both AddToGrid
            // switches; a column added after it would get no value from either switch.
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_RawDescription].Visible = false;
        }

        /// <summary>
        /// Fills the point group list and the user-defined property combo only when the COM objects
        /// initialise; the control states below are set either way.
        /// </summary>
        private void CogoReporting_Load(object sender, EventArgs e)
        {
            //Initialize COM Objects
            if (Utilities.InitC3DCOM.InitCivil3D())
            {
                Autodesk.AECC.Interop.UiLand.IAeccDocument aDoc = Utilities.InitC3DCOM.AeccDoc;
                for (int i = 0; i < (aDoc.PointGroups).Count; i++)
                {
                    // The group named _All Points is skipped here and added once after the loop;
                    // because the list is sorted, its position comes from sorting, not from this
                    // order.
                    if (((Autodesk.AECC.Interop.Land.IAeccPointGroup)(aDoc.PointGroups.Item((object)i))).Name != "_All Points")
                    {
                        lstBoxPointGroups.Items.Add(((Autodesk.AECC.Interop.Land.IAeccPointGroup)(aDoc.PointGroups.Item((object)i))).Name);
                    }
                }
                lstBoxPointGroups.Items.Add("_All Points");

                //User defined fields
                string[] UDPNames = Utilities.PointUtilities.GetPointUserDefinedPropertyNames();
                foreach (string str in UDPNames)
                {
                    // A null name turns the user-defined property option off, while the non-null
                    // names are still listed.
                    if (str != null)
                    {
                        cmbUserDefinedProperties.Items.Add(str);
                    }
                    else //Disable UDP features if UDP fields are not existing
                    {
                        chkUserDefinedProperties.Enabled = false;
                    }
                }

                // Combo box
                try
                {
                    // Selecting index 0 throws when the combo is empty, and the empty catch lets
                    // the form load with nothing selected. When it succeeds, the
                    // SelectedIndexChanged handler runs ApplyPointFilters on a grid that has no
                    // rows yet.
                    cmbUserDefinedProperties.SelectedIndex = 0;
                }
                catch
                { }
            }

            // Radio button
            radioSelectPointsinDrawing.Checked = false;
            // When this changes the radio's state, its CheckedChanged handler clears the grid and
            // enables the group controls; the grid stays empty until a group is checked.
            radioPointGroup.Checked = true;
            //Check boxes
            txtDescription.Enabled = false;
            // The elevation boxes, the area button and the combo start disabled; their checkboxes
            // enable them.
            txtStartElevation.Enabled = false;
            txtEndElevation.Enabled = false;
            btnSelectAreaObject.Enabled = false;
            cmbUserDefinedProperties.Enabled = false;

            //dGridView Size
            gridViewPoints.AutoSize = true;
            gridViewPoints.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            gridViewPoints.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells);
        }

        /// <summary>
        /// Keeps a grid column in step with its row in the settings control, finding it by the same
        /// property name the constructor used; a name with no matching column would fail here.
        /// </summary>
        void reportSettings_ColumnChanged(object sender, Controls.ColumnEventArgs e)
        {
            gridViewPoints.Columns[e.ColumnName].HeaderText = e.ColumnHeader;
            gridViewPoints.Columns[e.ColumnName].Visible = e.ColumnDisplayed;
        }

        /// <summary>
        /// Only the display position changes. The column's index, which the AddToGrid switches and
        /// PointAlreadyAdded's cell 0 rely on, stays the same.
        /// </summary>
        void reportSettings_RowChanged(object sender, Controls.RowEventArgs e)
        {
            gridViewPoints.Columns[e.ColumnName].DisplayIndex = e.NewDisplayIndex;
        }

        /// <summary>
        /// Draws each tab header itself: fills it with the control colour and centres its text 3
        /// pixels below the top. Any drawing error is swallowed by the empty catch.
        /// </summary>
        private void ChangeTabColor(object sender, DrawItemEventArgs e)
        {
            try
            {
                //Background & Text default colol
                Brush bkgBrush = new SolidBrush(SystemColors.Control);
                Brush txtBrush = new SolidBrush(SystemColors.ControlText);

                //Text font color
                Font sizeFont;
                // The selected tab gets a new Font built from e.Font, which this method owns and
                // disposes below; other tabs reuse e.Font, which belongs to the caller and is not
                // disposed.
                if (e.Index == tabControl1.SelectedIndex)
                {
                    sizeFont = new Font(e.Font, FontStyle.Regular);
                }
                else
                {
                    sizeFont = e.Font;
                }
                string tabPageText = tabControl1.TabPages[e.Index].Text;
                //String Alignment
                StringFormat sf = new StringFormat();
                sf.Alignment = StringAlignment.Center;

                //Fill background color
                e.Graphics.FillRectangle(bkgBrush, e.Bounds);

                //Text Location
                Rectangle newRect = e.Bounds;
                // Moves the text area down 3 pixels and shrinks it by the same amount, so the
                // bottom edge stays put: bounds at Y 2 with height 20 become Y 5 with height 17,
                // still ending at 22.
                newRect = new Rectangle(newRect.X, newRect.Y + 3, newRect.Width, newRect.Height - 3);

                //Draw Text string
                e.Graphics.DrawString(tabPageText, sizeFont, txtBrush, newRect, sf);

                //Dispose
                sf.Dispose();
                if (e.Index == tabControl1.SelectedIndex)
                {
                    sizeFont.Dispose();
                    bkgBrush.Dispose();
                    txtBrush.Dispose();
                }
                else
                {
                    bkgBrush.Dispose();
                    txtBrush.Dispose();
                }
            }
            catch
            { }
        }

        #region PointGroupSelection
        /// <summary>
        /// SetItemCheckState does not change the list selection, so the rebuild handler is called
        /// directly. With no group checked the grid ends empty, and the elevation boxes are blanked
        /// unless ElevationCheckFlag is set.
        /// </summary>
        private void btnUnCheckPointGroups_Click(object sender, EventArgs e)
        {
            //uncheck point group
            for (int count = 0; count < lstBoxPointGroups.Items.Count; count++)
            {
                lstBoxPointGroups.SetItemCheckState(count, CheckState.Unchecked);
            }

            lstBoxPointGroups_SelectedIndexChanged(sender, e);
        }

        /// <summary>
        /// Checking every entry, _All Points included, lets every document point qualify; each
        /// point is listed once, under the first checked group in list order that contains it.
        /// </summary>
        private void btnCheckPointGroups_Click(object sender, EventArgs e)
        {
            // check point group
            for (int count = 0; count < lstBoxPointGroups.Items.Count; count++)
            {
                lstBoxPointGroups.SetItemCheckState(count, CheckState.Checked);
            }
            lstBoxPointGroups_SelectedIndexChanged(sender, e);
        }

        /// <summary>
        /// Runs both when this radio gains and when it loses its check, clearing the grid each
        /// time. The group controls are only switched on in the checked case, and rows only come
        /// back with the next group change.
        /// </summary>
        private void radioPointGroup_CheckedChanged(object sender, EventArgs e)
        {
            gridViewPoints.Rows.Clear();
            if (radioPointGroup.Checked)
            {
                btnSelectPointsInDrawing.Enabled = false;
                lstBoxPointGroups.Enabled = true;
                btnUnCheckPointGroups.Enabled = true;
                btnCheckPointGroups.Enabled = true;
            }
            ApplyPointFilters();
        }

        /// <summary>
        /// Switching to drawing selection unchecks every group without calling the rebuild handler,
        /// so the grid stays empty until points are picked; no filters run here.
        /// </summary>
        private void radioSelectPointsinDrawing_CheckedChanged(object sender, EventArgs e)
        {
            gridViewPoints.Rows.Clear();
            if (radioSelectPointsinDrawing.Checked)
            {
                btnSelectPointsInDrawing.Enabled = true;
                lstBoxPointGroups.Enabled = false;
                btnUnCheckPointGroups.Enabled = false;
                btnCheckPointGroups.Enabled = false;

                //Uncheck all
                for (int count = 0; count < lstBoxPointGroups.Items.Count; count++)
                {
                    lstBoxPointGroups.SetItemCheckState(count, CheckState.Unchecked);
                }
            }
        }

        /// <summary>
        /// Replaces the grid with point entities picked in the drawing. A null first entry is taken
        /// as an empty pick: the error message is shown and the grid stays cleared.
        /// </summary>
        private void btnSelectPointsInDrawing_Click(object sender, EventArgs e)
        {
            gridViewPoints.Rows.Clear();
            object[] SelectedObjects = Utilities.SelectionUtilities.SelectObjects(LocalizedStrings.PointReport_Msg_PointSelection, "PointEntity");
            if (SelectedObjects[0] != null)
            {
                SelectedPointObjects = SelectedObjects;
                AddSelectedPointToGrid(SelectedObjects);
                // New rows are added visible, so the current filters are applied straight away.
                ApplyPointFilters();
            }
            else
                MessageBox.Show(LocalizedStrings.CogoReporting_Msg_NoPointObjectsSelected, LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        #endregion

        /// <summary>
        /// Rebuilds the grid from the checked point groups. For every document point it walks the
        /// list entries and adds the point under the first checked entry whose group contains it,
        /// unless the point is already in the grid. Example: point 12 in checked groups A and B is
        /// added once, with group A, since the sorted list puts A first.
        /// </summary>
        private void lstBoxPointGroups_SelectedIndexChanged(object sender, EventArgs e)
        {
            //clear grid
            gridViewPoints.Rows.Clear();
            Autodesk.AECC.Interop.UiLand.IAeccDocument aDoc = Utilities.InitC3DCOM.AeccDoc;
            bool checkFlag = false;
            // A COM failure anywhere below ends the rebuild quietly, keeping the rows added so far
            // and skipping the range refresh and the filters.
            try
            {
                foreach (Autodesk.AECC.Interop.Land.AeccPoint pt in aDoc.Points)
                {
                    foreach (string Item in lstBoxPointGroups.Items)
                    {
                        // Looks up this entry's own check state by matching its text; the first
                        // index with that text decides.
                        for (int i = 0; i < lstBoxPointGroups.Items.Count; i++)
                        {
                            if (lstBoxPointGroups.Items[i].ToString() == Item && lstBoxPointGroups.GetItemCheckState(i) == CheckState.Checked)
                            {
                                checkFlag = true;
                                break;
                            }
                        }

                        if (checkFlag)
                        {
                            // Both helpers scan: PointBelongsToPointGroup walks the document's
                            // groups and PointAlreadyAdded walks every grid row, so the work grows
                            // with points times list entries times groups plus rows.
                            if (PointBelongsToPointGroup(pt, Item) == true && PointAlreadyAdded((int)pt.Number) == false)
                            {
                                AddToGrid(pt, Item);
                            }
                            checkFlag = false;
                        }
                    }
                }

                //Apply elevation filter if input pt group is changed(Start & End)
                if (!ElevationCheckFlag)
                {
                    // The range is refreshed from the checked groups until a range is confirmed
                    // with Enter. If a value is still at its starting 1e12 or -1e12, no checked
                    // group held a point and that box is blanked.
                    double MinElevation = 0, MaxElevation = 0;
                    GetMaxMinElevation(out MinElevation, out MaxElevation);
                    if (MinElevation != 1000000000000)
                        txtStartElevation.Text = Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(MinElevation);
                    else
                        txtStartElevation.Text = "";
                    if (MaxElevation != -1000000000000)
                        txtEndElevation.Text = Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(MaxElevation);
                    else
                        txtEndElevation.Text = "";
                }

                //Apply filters stepwise
                ApplyPointFilters();
            }
            catch
            { }
        }

        #region PointName
        //Check point name
        private void chkPointName_CheckedChanged(object sender, EventArgs e)
        {
            // The text box follows the checkbox. The asterisk check below runs only on this
            // toggle, not on Enter or Leave in the box.
            if (chkPointName.Checked)
            {
                txtPointName.Enabled = true;
            }
            else
            {
                txtPointName.Enabled = false;
            }
            // Filters run when the box is disabled, or when the text passes the wildcard check. A
            // failed check has already cleared the text.
            if (txtPointName.Enabled == false || PointNameSearchValidation() == true)
            {
                ApplyPointFilters();
            }
        }
        //Leave perform on pt name textbox
        private void txtPointName_Leave(object sender, EventArgs e)
        {
            ApplyPointFilters();
        }

        private void txtPointName_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter filters at once; other keys are left to the text box.
            if (e.KeyChar == '\r')
            {
                ApplyPointFilters();
            }
        }
        /// <summary>
        /// Wildcard based point name search validation
        /// </summary>
        private bool PointNameSearchValidation()
        {
            // Splits the trimmed text on commas and counts the asterisks in each part with
            // repeated IndexOf calls; more than sizeConstraint, one, in any part fails. Example:
            // "A*,B*" passes with one each, while "A**" reaches a count of 2 and fails. An empty
            // box splits to one empty part and passes.
            int pos1 = 0;
            int count = 0;
            int sizeConstraint = 1;
            int pos = -1;
            bool flagVal = true;
            string text = txtPointName.Text.Trim();
            string[] ptNameArray = text.Split(',');

            foreach (string ptName in ptNameArray)
            {
                count = 0;
                pos1 = 0;
                do
                {
                    // pos1 moves past each match, so the next IndexOf finds the following
                    // asterisk; the loop ends when none remains.
                    pos = ptName.IndexOf("*", pos1);
                    if (pos > -1)
                    {
                        pos1 = pos + 1;
                        count++;
                        if (sizeConstraint > -1 && count > sizeConstraint)
                        {
                            flagVal = false;
                            // This break leaves only the do-while loop; the foreach goes on, but
                            // flagVal never returns to true.
                            break;
                        }
                    }
                } while (pos > -1);
            }
            if (flagVal == false)
            {
                // A failed check shows the message and empties the box, so later passes treat the
                // name filter as having no text and skip it.
                MessageBox.Show(LocalizedStrings.PointSearch_Msg_DescriptionCheck, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                txtPointName.Text = "";
            }
            return flagVal;
        }
        #endregion

        #region PointDescription
        //Check point description
        private void chkDescription_CheckedChanged(object sender, EventArgs e)
        {
            // Only the box is enabled or disabled; ApplyPointFilters itself skips the description
            // check when the box text is blank.
            if (chkDescription.Checked)
            {
                txtDescription.Enabled = true;
            }
            else
            {
                txtDescription.Enabled = false;
            }

            ApplyPointFilters();
        }

        //Leave perform on description textbox
        private void txtDescription_Leave(object sender, EventArgs e)
        {
            ApplyPointFilters();
        }

        private void txtDescription_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                ApplyPointFilters();
            }
        }

        #endregion

        #region ElevationRange

        /// <summary>
        /// Checking the option enables both boxes and fills any blank bound from the grid's own
        /// elevation cells; a bound that already has text is kept as it is.
        /// </summary>
        private void chkelevationRange_CheckedChanged(object sender, EventArgs e)
        {
            if (chkelevationRange.Checked)
            {
                txtStartElevation.Enabled = true;
                txtEndElevation.Enabled = true;

                //CAUTION- To avoid crash, going to grid's point elevataion can cause data type crash, so avoiding this step  
                #region Start
                double LowestElevation = 29028.00;
                // With the start box blank, every grid row, hidden rows included, is scanned for
                // the lowest elevation. LowestElevation begins at 29028.00 and only smaller cell
                // values replace it. Example: cells 120.4, 98.2 and blank give 98.2.
                if (txtStartElevation.Text == string.Empty) //Find minimum for start if blank
                {
                    for (int i = 0; i < gridViewPoints.Rows.Count; i++)
                    {
                        DataGridViewRow dRow = gridViewPoints.Rows[i];

                        // Reads the formatted elevation string back from the cell, finding the
                        // column by its property name. A blank one (a point without elevation) is
                        // left out.
                        if (Convert.ToString(dRow.Cells[LocalizedStrings.PointReport_Property_Elevation].Value) == string.Empty)
                            continue;
                        double newElevation = Convert.ToDouble(dRow.Cells[LocalizedStrings.PointReport_Property_Elevation].Value);
                        if (newElevation < LowestElevation)
                        {
                            LowestElevation = newElevation;
                        }
                    }
                    // If no cell went below the starting value, as with an empty grid or only
                    // blank elevations, the start becomes 0.
                    if (LowestElevation == 29028.00)
                        LowestElevation = 0;

                    // The value found is formatted with the ambient elevation setting, the same
                    // form in which the cells were written.
                    txtStartElevation.Text = Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(LowestElevation).ToString();
                }
                #endregion

                #region End
                // The end bound mirrors the start: it begins at -35840.00, only larger cell values
                // replace it, and 0 is used if none does. Example: cells 120.4, 98.2 and blank
                // give 120.4.
                double HighestElevation = -35840.00;
                if (txtEndElevation.Text == string.Empty) //Find maximum for End if blank
                {
                    for (int i = 0; i < gridViewPoints.Rows.Count; i++)
                    {
                        DataGridViewRow dRow = gridViewPoints.Rows[i];

                        if (Convert.ToString(dRow.Cells[LocalizedStrings.PointReport_Property_Elevation].Value) == string.Empty)
                            continue;
                        double newElevation = Convert.ToDouble(dRow.Cells[LocalizedStrings.PointReport_Property_Elevation].Value);
                        if (newElevation > HighestElevation)
                        {
                            HighestElevation = newElevation;
                        }
                    }
                    if (HighestElevation == -35840.00)
                        HighestElevation = 0;

                    txtEndElevation.Text = Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(HighestElevation).ToString();
                }
                #endregion
            }
            else
            {
                // Unchecking disables the boxes but keeps their text, so checking again reuses the
                // old range instead of scanning the grid.
                txtStartElevation.Enabled = false;
                txtEndElevation.Enabled = false;
            }

            // Runs in both cases: checking applies the range, and unchecking lets the elevation
            // step show rows the range had hidden.
            ApplyPointFilters();
        }

        private void txtStartElevation_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter moves focus to the end box before filtering; the designer wiring gives the
            // start box only this KeyPress handler. Setting ElevationCheckFlag afterwards keeps
            // later group changes from overwriting the typed range.
            if (e.KeyChar == '\r')
            {
                txtEndElevation.Focus();
                ApplyPointFilters();
                ElevationCheckFlag = true;
            }
        }

        private void txtEndElevation_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                ApplyPointFilters();
                ElevationCheckFlag = true;
            }
        }

        private void txtEndElevation_Leave(object sender, EventArgs e)
        {
            ApplyPointFilters();
        }
        #endregion

        #region InsideArea
        //Check area
        private void chkArea_CheckedChanged(object sender, EventArgs e)
        {
            // Checking only enables the pick button; the filters run when a boundary is picked.
            // Unchecking reapplies them, so the rows outside the boundary come back.
            if (chkArea.Checked)
            {
                btnSelectAreaObject.Enabled = true;
            }
            else
            {
                btnSelectAreaObject.Enabled = false;
                ApplyPointFilters();
            }
        }
        #endregion

        #region UserDefinedProperties
        private void chkUserDefinedProperties_CheckedChanged(object sender, EventArgs e)
        {
            if (chkUserDefinedProperties.Checked)
            {
                cmbUserDefinedProperties.Enabled = true;
            }
            else
            {
                cmbUserDefinedProperties.Enabled = false;
            }
            // Toggling the option reruns every filter, because a row the property test hid can
            // only be shown again by a full pass.
            ApplyPointFilters();
        }
        //Combo box
        private void cmbUserDefinedProperties_SelectedIndexChanged(object sender, EventArgs e)
        {
            ApplyPointFilters();
        }
        #endregion

        /// <summary>
        /// Asks for one object and keeps it as the boundary only if it is a closed Polyline,
        /// ParcelSegment or SurveyFigure, tried in that order; each failed cast throws and drops
        /// into the next catch.
        /// </summary>
        private void btnSelectAreaObject_Click(object sender, EventArgs e)
        {
            object SelectedObject = null;
            // Cleared first, so a cancelled, open or unsupported pick leaves no boundary kept; the
            // filters rerun only after a valid pick.
            SelectedObjectArea = null;
            string strMessage = "Select closed polyline/Parcel/Survey Figure";
            SelectedObject = Utilities.SelectionUtilities.SelectSingleObject(strMessage);
            if (SelectedObject != null)
            {
                //Cast to ployline
                try
                {
                    Polyline CastedObject = (Polyline)SelectedObject;

                    //Finally check whether it is closed or not
                    if (CastedObject.Closed)
                    {
                        SelectedObjectArea = CastedObject;
                    }
                    else
                    {
                        MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_AreaNotClosed, LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                catch
                {
                    //cast to parcel
                    try
                    {
                        Autodesk.Civil.Land.DatabaseServices.ParcelSegment CastedObject = (Autodesk.Civil.Land.DatabaseServices.ParcelSegment)SelectedObject;

                        //Finally check whether it is closed or not
                        if (((Curve)CastedObject).Closed)
                        {
                            SelectedObjectArea = CastedObject;
                        }
                        else
                        {
                            MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_AreaNotClosed, LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                    catch
                    {
                        //Cast to survey figure
                        try
                        {
                            Autodesk.Civil.Survey.DatabaseServices.SurveyFigure CastedObject = (Autodesk.Civil.Survey.DatabaseServices.SurveyFigure)SelectedObject;

                            //Finally check whether it is closed or not
                            if (((Curve)CastedObject).Closed)
                            {
                                SelectedObjectArea = CastedObject;
                            }
                            else
                            {
                                MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_AreaNotClosed, LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                        }
                        catch
                        {
                            // Reached only when all three casts have failed.
                            MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_WrongObjectSelected, LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                }
                //Valid Object selected
                if (SelectedObjectArea != null)
                {
                    ApplyPointFilters();
                }
            }
        }

        //MAIN POINT HIGHLIGHT MODULE
        private void ApplyPointFilters()
        {
            // Sets Visible on every row through five checks in a fixed order: name, description,
            // elevation, user-defined property, then area. flag marks a row already hidden in this
            // pass, so later checks skip it. The elevation step shows any row not yet hidden,
            // which undoes hiding from an earlier pass before the property and area tests run
            // again.
            String startElevation = String.Empty, endElevation = String.Empty;
            string userPropertyName = String.Empty;
            bool flag = false;
            Autodesk.AECC.Interop.UiLand.IAeccDocument aDoc = Utilities.InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Land.IAeccDatabase database = Utilities.InitC3DCOM.AeccDb;

            //Point description filtering Input
            string[] strFilter = new string[0];
            //Point name filtering Input
            string[] ptName = new string[0];
            DataGridViewRow dRow = new DataGridViewRow();

            #region ElevationChecks
            // Both bounds must parse as doubles; if either does not, a message is shown and the
            // method returns before touching any row, so the previous visibility stays.
            if (chkelevationRange.Checked)
            {
                startElevation = txtStartElevation.Text.Trim();
                endElevation = txtEndElevation.Text.Trim();

                if (ValidElevationValue(startElevation) == false || ValidElevationValue(endElevation) == false)
                {
                    MessageBox.Show(LocalizedStrings.PointSearch_Msg_ElevationCheck, LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
            }
            #endregion

            //Exception Handling if description textbox is empty
            try
            {
                #region ptName
                // Each pattern list is built once per pass, and only when its option is checked
                // and its box is not blank.
                if (chkPointName.Checked && txtPointName.Text.Trim() != string.Empty)
                {
                    ptName = Utilities.GeneralFunctions.GetFilter(txtPointName.Text.Trim());
                }
                #endregion
                #region Description
                if (chkDescription.Checked && txtDescription.Text.Trim() != string.Empty)
                {
                    strFilter = Utilities.GeneralFunctions.GetFilter(txtDescription.Text.Trim());
                }
                #endregion
                #region Filter
                for (int i = 0; i < gridViewPoints.Rows.Count; i++)
                {
                    //flag foe warning
                    flag = false;

                    //Get Row
                    dRow = gridViewPoints.Rows[i];

                    //Storing value in temp variable to avoid casting all the time
                    int PtNumber = Convert.ToInt32(dRow.Cells[LocalizedStrings.PointReport_Property_PointNumber].Value.ToString());
                    // Cells are read by column name whether or not the column is shown. A null
                    // cell value or text that will not parse throws, and the outer catch ends the
                    // pass, leaving the later rows as they were.
                    string ptNameValue = dRow.Cells[LocalizedStrings.PointReport_Property_PointName].Value.ToString();
                    double Northing = Convert.ToDouble(dRow.Cells[LocalizedStrings.PointReport_Property_Northing].Value.ToString());
                    double Easting = Convert.ToDouble(dRow.Cells[LocalizedStrings.PointReport_Property_Easting].Value.ToString());
                    // A blank elevation (a point without one) lies outside every range.
                    string ElevationText = dRow.Cells[LocalizedStrings.PointReport_Property_Elevation].Value.ToString();
                    double Elevation = ElevationText == string.Empty ? double.MinValue : Convert.ToDouble(ElevationText);
                    string Description = dRow.Cells[LocalizedStrings.PointReport_Property_Description].Value.ToString();

                    #region Point Name Filter
                    if (chkPointName.Checked && txtPointName.Text.Trim() != string.Empty)
                    {
                        bool DescMatchFlag = false;
                        // A match on any single pattern is enough; with no match the row is hidden
                        // and flag stops the later checks.
                        foreach (string SingleDescriptionFilter in ptName)
                        {
                            DescMatchFlag = Utilities.PointUtilities.PointNameCheck(ptNameValue, SingleDescriptionFilter);
                            if (DescMatchFlag)
                            {
                                break;
                            }
                        }
                        if (DescMatchFlag)
                        {
                            gridViewPoints.Rows[i].Visible = true;
                        }
                        else
                        {
                            gridViewPoints.Rows[i].Visible = false;
                            flag = true;
                        }
                    }
                    #endregion
                    #region Description Filter
                    if (!flag && chkDescription.Checked && txtDescription.Text.Trim() != string.Empty)
                    {
                        bool DescMatchFlag = false;
                        foreach (string SingleDescriptionFilter in strFilter)
                        {
                            DescMatchFlag = Utilities.PointUtilities.PointDescriptionCheck(Description, SingleDescriptionFilter);
                            if (DescMatchFlag)
                            {
                                break;
                            }
                        }
                        if (DescMatchFlag)
                        {
                            gridViewPoints.Rows[i].Visible = true;
                        }
                        else
                        {
                            gridViewPoints.Rows[i].Visible = false;
                            flag = true;
                        }
                    }
                    #endregion
                    #region Elevation Filter
                    //Efficiency is low here as it uses grid conversion(because int firsthand crashes)
                    if (!flag)
                    {
                        if (chkelevationRange.Checked)
                        {
                            // Both bounds are inclusive: start 10 and end 20 keep 10 and 20 but
                            // hide 9.99 and 20.01. A start above the end hides every row.
                            if (Elevation < Convert.ToDouble(startElevation) || Elevation > Convert.ToDouble(endElevation))
                            {
                                dRow.Visible = false;
                                flag = true;
                            }
                            else
                            {
                                dRow.Visible = true;
                            }
                        }
                        else
                        {
                            dRow.Visible = true;
                        }
                    }
                    #endregion
                    #region UserDefinedProperty
                    if (!flag && chkUserDefinedProperties.Checked)
                    {
                        Autodesk.AECC.Interop.Land.AeccPoint aeccDesiredPoint = null;

                        //Fetching UDP value from input point number
                        userPropertyName = cmbUserDefinedProperties.Text;
                        // With no combo text, the row keeps the visibility the elevation step gave
                        // it.
                        if (userPropertyName != "")
                        {
                            // Finds the document point with this row's number by scanning all
                            // points for each row. If none matches, aeccDesiredPoint stays null,
                            // the value read below throws, and the row is hidden.
                            foreach (Autodesk.AECC.Interop.Land.AeccPoint aeccPoint in aDoc.Points)
                            {
                                if (PtNumber == aeccPoint.Number) //passed point number found
                                {
                                    aeccDesiredPoint = aeccPoint;
                                    break;
                                }
                            }
                            //Iterate through user defined property classifications point (For Matching UserProperty selected in combobox)  
                            Autodesk.AECC.Interop.Land.AeccUserDefinedPropertyClassifications UDPCList = database.PointUserDefinedPropertyClassifications;
                            foreach (Autodesk.AECC.Interop.Land.AeccUserDefinedPropertyClassification myUDPC in UDPCList)
                            {
                                // The combo entry is compared with classification names; if none
                                // matches, the row keeps its visibility.
                                if (myUDPC.Name == userPropertyName)
                                {
                                    //Detect user defined property parameters where null is passed
                                    if (myUDPC.UserDefinedProperties.Count == 0)
                                    {
                                        // A classification that has no properties hides every row.
                                        dRow.Visible = false;
                                        flag = true;
                                        break;
                                    }
                                    // Every property in the classification is read. A read that
                                    // throws hides the row and sets flag, and a read that succeeds
                                    // shows it, so the last property decides Visible while any
                                    // failure still skips the area check. The value itself is
                                    // never compared.
                                    foreach (Autodesk.AECC.Interop.Land.AeccUserDefinedProperty myUDP in myUDPC.UserDefinedProperties)
                                    {
                                        //Pass user combobox input to matching udp
                                        try
                                        {
                                            aeccDesiredPoint.GetUserDefinedPropertyValue(myUDP);
                                            dRow.Visible = true;
                                        }
                                        catch
                                        {
                                            dRow.Visible = false;
                                            flag = true;
                                            //No value for passed udp input
                                            //The specified parameter is not present in the PropertyHolder.
                                        }
                                    }
                                    break;
                                }
                            }
                        }
                    }
                    #endregion
                    #region Inside Area
                    //If area radiobutton(polyline is selected) and userdefind prop is not unchecked
                    // Read area object polyline x & Y, Check whether point resides inside x&y, if yes then proceed
                    if (!flag && chkArea.Checked)
                    {
                        bool areaCheck = false;

                        //Enter address in try-catch block because it can be aritrary value (polyline is passed by default)
                        try
                        {
                            // Easting is passed as x and Northing as y, both parsed back from the
                            // grid cells; if the call throws, areaCheck stays false and the row is
                            // hidden.
                            areaCheck = Utilities.GeneralFunctions.PointResidesWithinObject(Easting, Northing, SelectedObjectArea);
                        }
                        catch
                        { }
                        if (!areaCheck)
                        {
                            dRow.Visible = false;
                            flag = true;
                        }
                        else
                        {
                            dRow.Visible = true;
                        }
                    }
                    #endregion
                }
                #endregion
            }
            catch
            { }
        }//ApplyPointFilters

        private void btnCreateReport_Click(object sender, EventArgs e)
        {
            WriteReport();
        }

        private void btnDone_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Builds one row from a drawing point entity. Northing and easting come from the entity's
        /// location, Y and X, while grid coordinates and latitude and longitude come from the COM
        /// point looked up by the same number.
        /// </summary>
        private void AddToGrid(Autodesk.Civil.Land.DatabaseServices.PointEntity pt)
        {
            string[] point = null;
            List<string> pt_info = new List<string>();

            //-Elevation can crash for 9999
            Autodesk.AutoCAD.Geometry.Point3d location = pt.Location;


            #region Parameters-GridNorthing, GridEasting, Latitude, Longitude, Elevation           
            // A failure reading any of the COM point's values below leaves a blank cell instead of
            // stopping the row.
            Autodesk.AECC.Interop.Land.AeccPoint aeccPoint = Utilities.PointUtilities.GetPointObjectByNumber(Convert.ToInt32(pt.PointNumber));
            #endregion

            // The switch follows column indexes, not display order, so the constructor's column
            // order must match these cases; moving a column through the settings control changes
            // only DisplayIndex and does not affect them.
            for (int count = 0; count < gridViewPoints.Columns.Count; count++)
            {
                switch (count)
                {
                    case 0: // Point Number fields
                        pt_info.Add(pt.PointNumber.ToString());
                        break;
                    case 1: // Point Name fields
                        try
                        {
                            pt_info.Add(pt.PointName.ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 2: // Point Group fields
                        pt_info.Add(Utilities.PointUtilities.GetPointGroup(Convert.ToInt32(pt.PointNumber)));
                        break;


                    case 3: // Northing fields
                        pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(location.Y).ToString());
                        break;
                    case 4: // Easting fields
                        pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(location.X).ToString());
                        break;

                    case 5: // Grid Northing fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(aeccPoint.GridNorthing).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 6: // Grid Easting fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(aeccPoint.GridEasting).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;


                    case 7: // Latitude fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(aeccPoint.Latitude).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 8: // Longitude fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(aeccPoint.Longitude).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 9: // Elevation fields
                        // Elevations below -35840.00 are written as blank, and both the filters
                        // and the range seeding treat a blank cell as having no elevation.
                        // Example: -99999 gives a blank, while -100 is formatted as usual.
                        if (location.Z < -35840.00) //Crash if -99999 or 99999 passed
                        {
                            pt_info.Add("");
                        }
                        else
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(location.Z).ToString());
                        }
                        break;
                    case 10: // Description fields
                        pt_info.Add(pt.FullDescription.ToString());
                        break;
                    case 11: // RawDescription fields
                        pt_info.Add(pt.RawDescription.ToString());
                        break;
                }
            }
            point = new string[pt_info.Count];
            pt_info.CopyTo(point, 0);

            //Add updated row
            gridViewPoints.Rows.Add(point);
        }

        /// <summary>
        /// Same row layout as the entity overload, built from a COM point. The group column takes
        /// the name the caller passes, and only the grid and geographic values are guarded, so any
        /// other failure reaches the caller's catch.
        /// </summary>
        private void AddToGrid(Autodesk.AECC.Interop.Land.AeccPoint pt, string PointGroupName)
        {
            string[] point = null;
            List<string> pt_info = new List<string>();
            for (int count = 0; count < gridViewPoints.Columns.Count; count++)
            {
                switch (count)
                {
                    case 0: // Point Number fields
                        pt_info.Add(pt.Number.ToString());
                        break;
                    case 1: // Point Name fields
                        pt_info.Add(pt.Name.ToString());
                        break;
                    case 2: // Point Group fields
                        pt_info.Add(PointGroupName);
                        break;


                    case 3: // Northing fields
                        pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.Northing).ToString());
                        break;
                    case 4: // Easting fields
                        pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.Easting).ToString());
                        break;


                    case 5: // Grid Northing fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.GridNorthing).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 6: // Grid Easting fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pt.GridEasting).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;


                    case 7: // Latitude fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(pt.Latitude).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 8: // Longitude fields
                        try
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(pt.Longitude).ToString());
                        }
                        catch
                        {
                            pt_info.Add("");
                        }
                        break;
                    case 9: // Elevation fields
                        if (pt.Elevation < -35840.00) //Crash if -99999 or 99999 passed
                        {
                            pt_info.Add("");
                        }
                        else
                        {
                            pt_info.Add(Utilities.FormattingUtilities.ConvertElevationToCurrentAmbientSetting(pt.Elevation).ToString());
                        }
                        break;
                    case 10: // Description fields
                        pt_info.Add(pt.FullDescription.ToString());
                        break;
                    case 11: // RawDescription fields
                        pt_info.Add(pt.RawDescription.ToString());
                        break;
                }
            }
            point = new string[pt_info.Count];
            pt_info.CopyTo(point, 0);

            //Add updated row
            gridViewPoints.Rows.Add(point);
        }

        /// <summary>
        /// Check if point belongs to give point group or not
        /// </summary>
        private bool PointBelongsToPointGroup(Autodesk.AECC.Interop.Land.AeccPoint pt, string PointGroupName)
        {
            // Looks up the named group among the document's groups, skipping the one called _All
            // Points; a group that is found answers with ContainsPoint. The name _All Points
            // matches every point without a lookup, and a name with no group returns false.
            bool flag = false;
            Autodesk.AECC.Interop.UiLand.IAeccDocument aDoc = Utilities.InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Land.AeccPointGroup aeccPointGroup = null;

            //first detect the point group to which point belongs to
            foreach (Autodesk.AECC.Interop.Land.AeccPointGroup ptGrp in aDoc.PointGroups)
            {
                if (ptGrp.Name != "_All Points" && ptGrp.Name == PointGroupName)
                {
                    aeccPointGroup = ptGrp;
                    break;
                }
            }
            if (aeccPointGroup != null)
            {
                if (aeccPointGroup.ContainsPoint(pt.Number) == true)
                {
                    flag = true;
                }
            }
            else if (PointGroupName == "_All Points")
            {
                flag = true;
            }

            return flag;
        }

        private bool PointAlreadyAdded(int ptNumber)
        {
            // Scans cell 0, the point number column, of every row; a cell that does not parse is
            // skipped rather than counted as a match.
            bool flag = false;
            for (int i = 0; i < gridViewPoints.Rows.Count; i++)
            {
                DataGridViewRow dRow = gridViewPoints.Rows[i];
                try
                {
                    int newPtNumber = Convert.ToInt32(dRow.Cells[0].Value.ToString());
                    if (newPtNumber == ptNumber)
                    {
                        flag = true;
                        break;
                    }
                }
                catch
                { }
            }

            return flag;
        }

        private bool ValidElevationValue(string strCheck)
        {
            bool flag = false;
            try
            {
                Convert.ToDouble(strCheck);
                flag = true;
            }
            catch
            { }
            return flag;
        }
        /// <summary>
        /// Returns false only for a double property whose stored value differs from compare parsed
        /// as a double; every other type passes. A failed value read leaves value null and passes;
        /// a compare that will not parse, or a value that is not a boxed double, throws into the
        /// catch with returnBool still true. Example: "12.5" against 12.5 passes, against 13 fails.
        /// </summary>
        private bool UserDefinePropertyCheck(string compare, Autodesk.AECC.Interop.Land.AeccPoint pt, Autodesk.AECC.Interop.Land.AeccUserDefinedProperty UserProperty)
        {
            //True satisfies user defined property filter, False does not satisfy
            bool returnBool = true;
            object value = null;
            try
            {
                value = pt.GetUserDefinedPropertyValue(UserProperty);
            }
            catch
            { }
            try
            {
                switch (UserProperty.PropertyFieldType)
                {
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPDouble:
                        double doubleElevationValue = Convert.ToDouble(compare);
                        if (value != null) //Null has been passed
                        {
                            double doubleElevationValue1 = (double)value;
                            if (doubleElevationValue != doubleElevationValue1)
                            {
                                returnBool = false;
                            }
                        }
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPBoolean:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPCodedField:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPCoord:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPCoordXY:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPCoordXYZ:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPDateTime:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPDMS:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPGeographic:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPInt8:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPInt16:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPInt32:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPInt64:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPString:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPUInt8:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPUInt16:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPUInt32:
                        break;
                    case Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType.AeccUDPUInt64:
                        break;
                }
            }
            catch
            { }
            return returnBool;
        }

        /// <summary>
        /// Add selected point objects
        /// Add Passed objects
        /// </summary>
        private void AddSelectedPointToGrid(object[] SelectedObjects)
        {
            // Adds each non-null selected object that casts to PointEntity; other objects throw on
            // the cast and are skipped. Unlike the point-group path, no PointAlreadyAdded check is
            // made.
            Autodesk.Civil.Land.DatabaseServices.PointEntity ptEntity;
            //Add selected points in list
            foreach (object AO in SelectedObjects)
            {
                if (AO != null)
                {
                    try
                    {
                        //Cast to point entity
                        ptEntity = (Autodesk.Civil.Land.DatabaseServices.PointEntity)AO;
                        AddToGrid(ptEntity);
                    }
                    catch
                    { }
                }
            }
        }

        private void WriteReport()
        {
            // Writes the HTML to reportSettings.TempHTMLFile in order: head, title, user settings,
            // date, then the table, and calls GenerateReport only after HtmlEnd. Headers are the
            // values of GetReportSettings; each visible row's cells are looked up by its keys.
            Utilities.HTMLReportWriter reportWriter = new Utilities.HTMLReportWriter(reportSettings.TempHTMLFile);
            reportWriter.HtmlBegin();
            reportWriter.RenderHeader(LocalizedStrings.CogoPointReport_Html_Title);
            reportWriter.BodyBegin();
            reportWriter.RenderH(LocalizedStrings.CogoPointReport_Html_Title, 1, "center");
            reportWriter.RenderUserSetting();
            reportWriter.RenderDateInfo();
            List<string> headerList = new List<string>();
            Dictionary<string, string> displayColumns = reportSettings.GetReportSettings();
            foreach (KeyValuePair<string, string> item in displayColumns)
            {
                headerList.Add(item.Value);
            }
            // Indexed in parallel with the grid rows. Entries for rows the filters hid stay null
            // and are skipped when the table is written.
            List<string>[] rowList = new List<string>[gridViewPoints.RowCount];
            for (int a = 0; a < gridViewPoints.RowCount; a++)
            {
                DataGridViewRow dvr = gridViewPoints.Rows[a];
                if (dvr.Visible == true)
                {
                    rowList[a] = new List<string>(); // prepare the row
                    foreach (KeyValuePair<string, string> item in displayColumns)
                    {
                        try
                        {
                            // The settings key, with spaces turned to underscores, is used as the
                            // grid column name, so it has to equal the name the constructor gave
                            // the column. A cell that cannot be read is left out of that row.
                            rowList[a].Add(dvr.Cells[item.Key.Replace(" ", "_")].Value.ToString());
                        }
                        catch { }
                    }
                }
            }
            reportWriter.RenderBr();
            reportWriter.TableBegin("1", "100%");
            reportWriter.TrBegin();
            foreach (string item in headerList)
            {
                // Header cells are rendered with the second argument true, and the data cells
                // below with false, all centred.
                reportWriter.RenderTd(item, true, "center", null, null, null, null);
            }
            reportWriter.TrEnd();
            for (int a = 0; a < gridViewPoints.RowCount; a++)
            {
                if (rowList[a] != null)
                {
                    reportWriter.TrBegin();
                    foreach (string item in rowList[a])
                    {
                        reportWriter.RenderTd(item, false, "center", null, null, null, null);
                    }
                    reportWriter.TrEnd();
                }
            }
            reportWriter.TableEnd();
            reportWriter.RenderBr();
            reportWriter.BodyEnd();
            reportWriter.HtmlEnd();
            reportSettings.GenerateReport();
        }

        /// <summary>
        /// Max Min elevation find within point groups- ONLY START&END DETECTION
        /// </summary>
        private void GetMaxMinElevation(out double MinElevation, out double MaxElevation)
        {
            // Starts from 1e12 and -1e12 so that any real elevation replaces them, and the caller
            // treats an unchanged value as no points found. Each checked list entry is matched to
            // a document group by name, and every document point is tested with ContainsPoint.
            // Example: a checked group holding elevations 10, 25.5 and 7 gives 7 and 25.5.
            MinElevation = 1000000000000;
            MaxElevation = -1000000000000;

            Autodesk.AECC.Interop.UiLand.IAeccDocument aDoc = Utilities.InitC3DCOM.AeccDoc;
            // When ElevationCheckFlag is set, the starting values are returned as they are; the
            // caller above checks the same flag first.
            if (!ElevationCheckFlag)
            {
                for (int i = 0; i < lstBoxPointGroups.Items.Count; i++)
                {
                    if (lstBoxPointGroups.GetItemCheckState(i) == CheckState.Checked)
                    {
                        foreach (Autodesk.AECC.Interop.Land.AeccPointGroup pointGroup in aDoc.PointGroups)
                        {
                            if (pointGroup.Name == lstBoxPointGroups.Items[i].ToString())
                            {
                                foreach (Autodesk.AECC.Interop.Land.AeccPoint point in aDoc.Points)
                                {
                                    // No cutoff for very low elevations applies here, unlike the
                                    // grid's elevation cells, so the raw elevation of every member
                                    // point counts.
                                    if (pointGroup.ContainsPoint(point.Number)) //Point Belongs to point group or not
                                    {
                                        if (MinElevation > point.Elevation)
                                        {
                                            MinElevation = point.Elevation;
                                        }
                                        if (MaxElevation < point.Elevation)
                                        {
                                            MaxElevation = point.Elevation;
                                        }
                                    }
                                }
                                // Once a group name has matched, the break moves on to the next
                                // list entry.
                                break;
                            }
                        }
                    }
                }
            }
        }
    }
}
