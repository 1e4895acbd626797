/*
 * Drives a survey figure report dialog in Civil 3D. It lists the projects of the active survey
 * document and loads the selected project's figures into a SurveyFiguresList. A shared
 * SurveyFiguresFilter narrows those figures, and the result is shown in a read-only grid. Every
 * filter control follows one pattern: change a flag or value on the filter, call ApplyFilters with
 * the current FigureList, then rebuild the grid from FigureListFiltered. The ReportSettings
 * control decides the column names, headers, visibility and order, for the grid and for both
 * outputs. Create Report writes either an HTML report or a comma-delimited or fixed-width text
 * file from the same filtered figures.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using System.Drawing;

using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.EditorInput;

using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.ApplicationServices;

using Autodesk.Civil.Custom.Utilities;
using Autodesk.Civil.Custom.Controls;

using Autodesk.AutoCAD.Interop;
using Autodesk.AECC.Interop;
using Autodesk.AECC.Interop.UiSurvey;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.Civil.Custom
{
    public partial class SurveyFigureReport : Form
    {
        /// <summary>
        /// Folder returned by the survey projects collection. It is joined with the selected
        /// project name to build the path shown in txtSurveyDatabase.
        /// </summary>
        private string WorkingFolder;
        /// <summary>
        /// Source figures for the selected project. It is replaced on each project change and
        /// refilled by the radio buttons and by picking in the drawing. Every filter handler passes
        /// its FigureList to ApplyFilters, so it must exist before any of them runs.
        /// </summary>
        private SurveyFiguresList surveyFiguresList;
        /// <summary>
        /// Holds the current filter flags and values. After ApplyFilters, its FigureListFiltered is
        /// what the grid, the HTML report and the text output all read. It is created once in Load
        /// and kept across project changes; the project handler resets its site, style and name
        /// settings.
        /// </summary>
        private SurveyFiguresFilter surveyFiguresFilter;
        /// <summary>
        /// Survey document taken from InitC3DCOM in Load. It supplies the project names and the
        /// working folder.
        /// </summary>
        private IAeccSurveyDocument surveyDoc;
        /// <summary>
        /// Project looked up by the name selected in the combo. The figure list is built from it.
        /// </summary>
        private AeccSurveyProject surveyProject;

        /// <summary>
        /// Registers each report column twice: once as a ReportSettings property row and once as a
        /// grid column with the same name. The ReportSettings column and row events can then find
        /// grid columns by that name. The columns are added in the order in which
        /// PopulateFigureGridView passes its values to Rows.Add.
        /// </summary>
        public SurveyFigureReport()
        {
            // The controls must exist before the handlers below attach to reportSettings and
            // before columns are added to GridViewFigureList.
            InitializeComponent();
            
            // Renaming or hiding a column in the settings control is copied to the grid header and
            // to the column's visibility through reportSettings_ColumnChanged.
            reportSettings.ColumnEvent += new ColumnEventHandler(reportSettings_ColumnChanged);
            // Reordering rows in the settings control moves the matching grid column through
            // reportSettings_RowChanged.
            reportSettings.RowEvent +=new RowEventHandler(reportSettings_RowChanged);

            // The pick button shows a 16 by 16 bitmap made from the localized icon resource.
            btnSelectFromDrawing.Image = new Icon(LocalizedStrings.generic_pick_object, 16, 16).ToBitmap();

            // create dataset table columns and gridview columns in the order that is arbitrary to the user
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_FigureName, LocalizedStrings.SurveyFigureReport_Html_FigureName, true);
            // The column name is the same string as the property row's first argument, and the
            // header text is the second. Both report writers compare settings keys against these
            // same strings, so a new column needs matching branches there too.
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_FigureName, LocalizedStrings.SurveyFigureReport_Html_FigureName);
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Site, LocalizedStrings.SurveyFigureReport_Html_Site, true);
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_Site, LocalizedStrings.SurveyFigureReport_Html_Site);
            // Style is the only property row added with false as its last argument. Its grid
            // column is hidden on the next lines to match.
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Style, LocalizedStrings.SurveyFigureReport_Html_Style, false);
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_Style, LocalizedStrings.SurveyFigureReport_Html_Style);
            // The column stays hidden until a ColumnEvent for it arrives with ColumnDisplayed
            // true.
            GridViewFigureList.Columns[LocalizedStrings.SurveyFigureReport_Style].Visible = false;
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Layer, LocalizedStrings.SurveyFigureReport_Html_Layer, true);
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_Layer, LocalizedStrings.SurveyFigureReport_Html_Layer);
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Nodes, LocalizedStrings.SurveyFigureReport_Html_Nodes, true);
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_Nodes, LocalizedStrings.SurveyFigureReport_Html_Nodes);
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Breakline, LocalizedStrings.SurveyFigureReport_Html_Breakline, true);
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_Breakline, LocalizedStrings.SurveyFigureReport_Html_Breakline);
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_LotLine, LocalizedStrings.SurveyFigureReport_Html_LotLine, true);
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_LotLine, LocalizedStrings.SurveyFigureReport_Html_LotLine);
            reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Closed, LocalizedStrings.SurveyFigureReport_Html_Closed, true);
            // Closed is the eighth and last column and matches the eighth value in each grid row.
            GridViewFigureList.Columns.Add(LocalizedStrings.SurveyFigureReport_Closed, LocalizedStrings.SurveyFigureReport_Html_Closed);
        }

        /// <summary>
        /// Runs once when the form loads. It fills the project combo and selects the first entry,
        /// which builds the initial figure list and grid through the selection handler. It then
        /// sets the defaults for the path text and the three include combos.
        /// </summary>
        private void SurveyFigureReport_Load(Object sender, EventArgs e)
        {
            surveyDoc = InitC3DCOM.AeccSurveyDoc;
            // Created before SelectedIndex is set below, because the selection handler writes to
            // this filter and applies it.
            surveyFiguresFilter = new SurveyFiguresFilter();

            // Populate the database list with all the databases in the drawing
            foreach (AeccSurveyProject project in surveyDoc.Projects)
            {
                // The combo is sorted, so index 0 is the alphabetically first project name, not
                // the first project in the collection.
                cmbSurveyDatabase.Items.Add(project.Name);
            }
            // Setting the index raises SelectedIndexChanged. That handler finds the project,
            // builds its figure list, resets the filters and fills the grid, all before
            // WorkingFolder is read on the next line.
            cmbSurveyDatabase.SelectedIndex = 0;

            // get the working folder of the survey databases
            WorkingFolder = surveyDoc.Projects.GetWorkingFolder();
            // Set again here because the selection handler ran while WorkingFolder was still
            // unset. For folder F and project P the text becomes F, the directory separator, then
            // P.
            txtSurveyDatabase.Text = WorkingFolder + Path.DirectorySeparatorChar + cmbSurveyDatabase.SelectedItem.ToString();

            // Setting SelectedItem in code does not raise SelectionChangeCommitted. These defaults
            // reach the filter only when the matching check box is ticked and its handler reads
            // the combo's SelectedIndex.
            cmbBreakline.SelectedItem = LocalizedStrings.ReportFormat_Include;
            cmbLotLine.SelectedItem = LocalizedStrings.ReportFormat_Include;
            cmbClosed.SelectedItem = LocalizedStrings.ReportFormat_Include;
        }

        /// <summary>
        /// Switches to another survey project. It builds a new figure list from that project and
        /// turns the site, style and name filters off, with a star in each text box. It also
        /// selects the all-figures-in-database option, then refilters and fills the grid. The three
        /// cached pick lists are emptied as well.
        /// </summary>
        private void cmbSurveyDatabase_SelectedIndexChanged(object sender, EventArgs e)
        {
            // clear the list of sites, figurestyles, and names
            surveyFigureSitesList.Clear();
            surveyFigureStylesList.Clear();
            surveyFigureNamesList.Clear();

            //get the surveyproject based on selection in combobox
            surveyProject = surveyDoc.Projects.FindItem(cmbSurveyDatabase.SelectedItem);
            // Same path composition as in Load. On the first call, raised from Load, WorkingFolder
            // is not yet set, and Load overwrites this text afterwards.
            txtSurveyDatabase.Text = WorkingFolder + Path.DirectorySeparatorChar + cmbSurveyDatabase.SelectedItem.ToString();
            
            // create a new survey figure list
            surveyFiguresList = new SurveyFiguresList(surveyProject);

            // clear the prior sites references
            // uncheck the filter check box
            // set the filter text back to all sites
            chkFilterSite.Checked = false;
            // Unchecking the box above raises chkFilterSite_CheckedChanged if it was checked, and
            // that handler applies filters to surveyFiguresList. This is why the new list is
            // created before these resets.
            surveyFiguresFilter.FilterBySite = false;
            // Assigning the text raises txtFigureSites_TextChanged when the text changes, which
            // copies the star into FilterSites and refilters. The next line then overwrites
            // FilterSites with an empty string, so the order of these two lines decides the final
            // value.
            txtFigureSites.Text = "*";
            surveyFiguresFilter.FilterSites = "";

            // clear the prior styles references
            // uncheck the filter check box
            // set the filter text back to all styles
            chkFilterStyle.Checked= false;
            surveyFiguresFilter.FilterByStyle = false;
            // Same ordering as for sites: the TextChanged handler stores the star, then the next
            // line replaces FilterStyles with an empty string.
            txtFigureStyles.Text = "*";
            surveyFiguresFilter.FilterStyles = "";

            // clear the prior names references
            // uncheck the filter check box
            // set the filter text back to all names
            chkFilterNames.Checked = false;
            surveyFiguresFilter.FilterByName = false;
            // Same ordering again: the name filter text ends up empty even though the box shows a
            // star.
            txtFigureNames.Text = "*";
            surveyFiguresFilter.FilterNames = "";

            // This raises rbFiguresinDbase_CheckedChanged only if another option was selected, and
            // that handler reloads every database figure. If the option was already checked, the
            // new list is used as constructed.
            rbFiguresinDbase.Checked = true;

            // call the filter engine,
            // where it should recognized the flags have changed
            // and set up to filter all figures in the database
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);

            // populate the grid view
            PopulateFigureGridView();
        }

        /// <summary>
        /// Rebuilds the grid from FigureListFiltered, so it shows whatever the last ApplyFilters
        /// call left there, and callers apply filters first. Each row carries eight values in the
        /// constructor's column order. The node count is shown as text, and the three flags as the
        /// localized Yes or No.
        /// </summary>
        private void PopulateFigureGridView()
        {
            //clear the grid view
            GridViewFigureList.Rows.Clear();

            // temp strings
            string tempName;
            string tempSite;
            string tempStyle;
            string tempLayer;
            string tempNode;
            string tempBreakline;
            string tempLotline;
            string tempClosed;

            // loop through the filtered list and add the rows to the grid view
            foreach (AeccSurveyFigure figure in surveyFiguresFilter.FigureListFiltered)
            {
                tempName = figure.Name;
                tempSite = figure.Site;
                tempStyle = figure.Style;
                tempLayer = figure.Layer;
                // The node count is the size of the figure's node collection; a figure with 12
                // nodes shows 12.
                int tempNodeInt = figure.FigureNodes.Count;
                tempNode = tempNodeInt.ToString();
                // Each boolean property becomes the localized Yes or No string, the same words
                // both report writers use.
                if (figure.IsBreakline == true)
                    tempBreakline = LocalizedStrings.ReportFormat_Yes;
                else
                    tempBreakline = LocalizedStrings.ReportFormat_No;
                if (figure.IsLotLine == true)
                    tempLotline = LocalizedStrings.ReportFormat_Yes;
                else
                    tempLotline = LocalizedStrings.ReportFormat_No;
                if (figure.IsClosed == true)
                    tempClosed = LocalizedStrings.ReportFormat_Yes;
                else
                    tempClosed = LocalizedStrings.ReportFormat_No;

                // The values fill cells by column index, not by DisplayIndex, so reordering in the
                // settings control does not change which value lands in which column.
                GridViewFigureList.Rows.Add(
                    tempName,
                    tempSite,
                    tempStyle,
                    tempLayer,
                    tempNode,
                    tempBreakline,
                    tempLotline,
                    tempClosed);
            }
        }

        /// <summary>
        /// CheckedChanged fires both for the option being selected and for the one being cleared,
        /// so work is done only for the newly checked one. Selecting drawing figures disables the
        /// pick button and reloads the list before filtering.
        /// </summary>
        private void rbFiguresInDwg_CheckedChanged(object sender, System.EventArgs e)
        {
            if (rbFiguresInDwg.Checked)
            {
                btnSelectFromDrawing.Enabled = false;

                // get new collection of figures in drawing
                surveyFiguresList.GetAllFiguresInDrawing();
                // re-apply filters to the new list
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Selecting database figures disables the pick button, reloads every figure in the
        /// project, and refilters.
        /// </summary>
        private void rbFiguresinDbase_CheckedChanged(object sender, System.EventArgs e)
        {
            if (rbFiguresinDbase.Checked)
            {
                btnSelectFromDrawing.Enabled = false;

                // get new collection of all figures in database
                surveyFiguresList.GetAllFiguresinDatabase();

                // re-apply filters to the new list
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Choosing the pick option only enables the button. The list and grid keep their current
        /// figures until btnSelectFromDrawing is clicked.
        /// </summary>
        private void rbSelectFiguresInDwg_CheckedChanged(object sender, System.EventArgs e)
        {
            if (rbSelectFiguresInDwg.Checked)
                btnSelectFromDrawing.Enabled = true;
        }

        /// <summary>
        /// The grid is refiltered only when GetFiguresBySelection returns true. On false the list
        /// and grid stay as they were.
        /// </summary>
        private void btnSelectFromDrawing_Click(object sender, System.EventArgs e)
        {
            if (surveyFiguresList.GetFiguresBySelection())
            {
                // re-apply filters to the new list
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Turns area filtering on or off and refilters immediately. Unchecking also discards the
        /// area object, so after checking again the filter has no area object until
        /// btnSelectObjectToDefineArea supplies one.
        /// </summary>
        private void chkFilterArea_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterArea.Checked)
            {
                surveyFiguresFilter.FilterByArea = true;
                btnSelectObjectToDefineArea.Enabled = true;
            }
            else
            {
                surveyFiguresFilter.FilterByArea = false;
                surveyFiguresFilter.AreaObject = null;
                btnSelectObjectToDefineArea.Enabled = false;
            }

            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        private void btnSelectObjectToDefineArea_Click(object sender, System.EventArgs e)
        {
            // Filters are reapplied only when SetAreaObject returns true.
            if (surveyFiguresFilter.SetAreaObject())
            {
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }

        }

        /// <summary>
        /// Ticking the box turns the breakline filter on and reads the current combo choice. Index
        /// 0 sets IsBreakline true, index 1 sets it false, and any other index, such as -1, leaves
        /// the previous value. Unticking disables the combo but keeps IsBreakline for the next
        /// time.
        /// </summary>
        private void chkFilterBreakline_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterBreakline.Checked)
            {
                cmbBreakline.Enabled = true;
                surveyFiguresFilter.FilterByBreakline = true;
                switch (cmbBreakline.SelectedIndex)
                {
                    case 0:
                        surveyFiguresFilter.IsBreakline = true;
                        break;
                    case 1:
                        surveyFiguresFilter.IsBreakline = false;
                        break;
                }
            }
            else
            {
                surveyFiguresFilter.FilterByBreakline = false;
                cmbBreakline.Enabled = false;
            }
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Same pattern as the breakline box: index 0 of cmbLotLine means lot lines only, index 1
        /// means non-lot lines, and unticking keeps the last IsLotline.
        /// </summary>
        private void chkFilterLotLine_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterLotLine.Checked)
            {
                cmbLotLine.Enabled = true;
                surveyFiguresFilter.FilterByLotline = true;
                switch (cmbLotLine.SelectedIndex)
                {
                    case 0:
                        surveyFiguresFilter.IsLotline = true;
                        break;
                    case 1:
                        surveyFiguresFilter.IsLotline = false;
                        break;
                }
            }
            else
            {
                surveyFiguresFilter.FilterByLotline = false;
                cmbLotLine.Enabled = false;
            }

            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Same pattern for closed figures: index 0 sets IsClosed true and index 1 sets it false.
        /// </summary>
        private void chkFilterClosed_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterClosed.Checked)
            {
                cmbClosed.Enabled = true;
                surveyFiguresFilter.FilterByClosed = true;
                switch (cmbClosed.SelectedIndex)
                {
                    case 0:
                        surveyFiguresFilter.IsClosed = true;
                        break;
                    case 1:
                        surveyFiguresFilter.IsClosed = false;
                        break;
                }
            }
            else
            {
                surveyFiguresFilter.FilterByClosed = false;
                cmbClosed.Enabled = false;
            }
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
            
        }

        /// <summary>
        /// Only a selection committed by the user raises this, and the index mapping matches
        /// chkFilterBreakline_CheckedChanged. The value is stored and filters are reapplied whether
        /// or not the breakline box is ticked.
        /// </summary>
        private void cmbBreakline_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            switch (cmbBreakline.SelectedIndex)
            {
                case 0:
                    surveyFiguresFilter.IsBreakline = true;
                    break;
                case 1:
                    surveyFiguresFilter.IsBreakline = false;
                    break;
            }
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Same mapping as the breakline combo, applied to IsLotline.
        /// </summary>
        private void cmbLotLine_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            switch (cmbLotLine.SelectedIndex)
            {
                case 0:
                    surveyFiguresFilter.IsLotline = true;         
                    break;
                case 1:
                    surveyFiguresFilter.IsLotline = false;
                    break;
            }
            {
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Same mapping again, applied to IsClosed.
        /// </summary>
        private void cmbClosed_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            switch (cmbClosed.SelectedIndex)
            {
                case 0:
                    surveyFiguresFilter.IsClosed = true;
                    break;
                case 1:
                    surveyFiguresFilter.IsClosed = false;
                    break;
            }
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Ticking copies the text box into FilterSites, so the filter starts from what is shown.
        /// Unticking turns the flag off and disables the controls but leaves FilterSites as it is.
        /// </summary>
        private void chkFilterSite_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterSite.Checked)
            {
                txtFigureSites.Enabled = true;
                btnSites.Enabled = true;
                surveyFiguresFilter.FilterBySite = true;
                surveyFiguresFilter.FilterSites = txtFigureSites.Text;
            }
            else
            {
                surveyFiguresFilter.FilterBySite = false;
                btnSites.Enabled = false;
                txtFigureSites.Enabled = false;
            }
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Same pattern for styles: ticking copies txtFigureStyles into FilterStyles, and unticking
        /// only clears the flag.
        /// </summary>
        private void chkFilterStyle_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterStyle.Checked)
            {
                txtFigureStyles.Enabled = true;
                btnFigureStyles.Enabled = true;
                surveyFiguresFilter.FilterByStyle = true;
                surveyFiguresFilter.FilterStyles = txtFigureStyles.Text;
            }
            else
            {
                surveyFiguresFilter.FilterByStyle = false;
                btnFigureStyles.Enabled = false;
                txtFigureStyles.Enabled = false;
            }
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();            
        }

        /// <summary>
        /// Same pattern for names: ticking copies txtFigureNames into FilterNames.
        /// </summary>
        private void chkFilterNames_CheckedChanged(object sender, System.EventArgs e)
        {
            if (chkFilterNames.Checked)
            {
                txtFigureNames.Enabled = true;
                btnFigureNames.Enabled = true;
                surveyFiguresFilter.FilterByName = true;
                surveyFiguresFilter.FilterNames = txtFigureNames.Text;
            }
            else
            {
                surveyFiguresFilter.FilterByName = false;
                btnFigureNames.Enabled = false;
                txtFigureNames.Enabled = false;
            }

            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Runs on every keystroke and on every change of the text from code, so each edit
        /// refilters and rebuilds the grid. FilterSites is updated even while the site filter is
        /// off.
        /// </summary>
        private void txtFigureSites_TextChanged(object sender, System.EventArgs e)
        {
            surveyFiguresFilter.FilterSites = txtFigureSites.Text;
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();
        }

        /// <summary>
        /// Same as the site text handler: every change updates FilterStyles and refilters.
        /// </summary>
        private void txtFigureStyles_TextChanged(object sender, System.EventArgs e)
        {
            surveyFiguresFilter.FilterStyles = txtFigureStyles.Text;
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();

        }

        /// <summary>
        /// Same again for FilterNames.
        /// </summary>
        private void txtFigureNames_TextChanged(object sender, System.EventArgs e)
        {
            surveyFiguresFilter.FilterNames = txtFigureNames.Text;
            surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
            PopulateFigureGridView();

        }

        /// <summary>
        /// Builds a sorted, duplicate-free list of trimmed site names from the whole FigureList,
        /// not the filtered one, and offers it in a check-list dialog. BinarySearch on a sorted
        /// list returns the bitwise complement of the insertion point when the item is missing.
        /// With [A, C], searching B returns -2, ~(-2) is 1, and inserting there gives [A, B, C]. A
        /// second B is then found and skipped.
        /// </summary>
        private void btnSites_Click(object sender, System.EventArgs e)
        {
            surveyFigureSitesList.Clear();
            surveyFigureSitesList.TrimExcess();
            int index;
            foreach (AeccSurveyFigure figure in surveyFiguresList.FigureList)
            {
                index = surveyFigureSitesList.BinarySearch(figure.Site.Trim());
                if (index < 0)
                    surveyFigureSitesList.Insert(~index, figure.Site.Trim());
            }
            surveyFigureSitesList.Sort();

            SurveyFigureFilterGenericList formSurveyFigureFilterList = new SurveyFigureFilterGenericList("Select Sites",surveyFigureSitesList);
            formSurveyFigureFilterList.ShowDialog();
            // On OK the checked items are joined with commas; Site1 and Site2 become Site1,Site2.
            // Assigning the text raises txtFigureSites_TextChanged when it differs, which already
            // filters, and the lines after it set the same value and refilter.
            if (formSurveyFigureFilterList.DialogResult == DialogResult.OK)
            {
                // The array is sized to the number of checked items. With no checks, String.Join
                // yields an empty string.
                string[] selectedItems = new String[formSurveyFigureFilterList.ListItemsChecked.Count];
                formSurveyFigureFilterList.ListItemsChecked.CopyTo(selectedItems);
                txtFigureSites.Text = String.Join(",", selectedItems);
                surveyFiguresFilter.FilterSites = txtFigureSites.Text;
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Same scan as btnSites_Click but over trimmed style names. The chosen styles are joined
        /// with commas into txtFigureStyles.
        /// </summary>
        private void btnFigureStyles_Click(object sender, System.EventArgs e)
        {
            surveyFigureStylesList.Clear();
            surveyFigureStylesList.TrimExcess();
            int index;
            foreach (AeccSurveyFigure figure in surveyFiguresList.FigureList)
            {
                // Trimming before the search means two styles that differ only in surrounding
                // spaces are listed once.
                index = surveyFigureStylesList.BinarySearch(figure.Style.Trim());
                if (index < 0)
                    surveyFigureStylesList.Insert(~index, figure.Style.Trim());
            }
            surveyFigureStylesList.Sort();

            SurveyFigureFilterGenericList formSurveyFigureFilterList = new SurveyFigureFilterGenericList("Select Figure Styles",surveyFigureStylesList);
            formSurveyFigureFilterList.ShowDialog();
            if (formSurveyFigureFilterList.DialogResult == DialogResult.OK)
            {
                string[] selectedItems = new String[formSurveyFigureFilterList.ListItemsChecked.Count];
                formSurveyFigureFilterList.ListItemsChecked.CopyTo(selectedItems);
                txtFigureStyles.Text = String.Join(",", selectedItems);
                surveyFiguresFilter.FilterStyles = txtFigureStyles.Text;
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Same scan over trimmed figure names. The chosen names are joined with commas into
        /// txtFigureNames.
        /// </summary>
        private void btnFigureNames_Click(object sender, System.EventArgs e)
        {
            surveyFigureNamesList.Clear();
            surveyFigureNamesList.TrimExcess();
            int index;
            foreach (AeccSurveyFigure figure in surveyFiguresList.FigureList)
            {
                index = surveyFigureNamesList.BinarySearch(figure.Name.Trim());
                if (index < 0)
                    surveyFigureNamesList.Insert(~index, figure.Name.Trim());
            }
            surveyFigureNamesList.Sort();

            SurveyFigureFilterGenericList formSurveyFigureFilterList = new SurveyFigureFilterGenericList("Select Figure Names",surveyFigureNamesList);
            formSurveyFigureFilterList.ShowDialog();
            if (formSurveyFigureFilterList.DialogResult == DialogResult.OK)
            {
                string[] selectedItems = new String[formSurveyFigureFilterList.ListItemsChecked.Count];
                formSurveyFigureFilterList.ListItemsChecked.CopyTo(selectedItems);
                txtFigureNames.Text = String.Join(",", selectedItems);
                surveyFiguresFilter.FilterNames = txtFigureNames.Text;
                surveyFiguresFilter.ApplyFilters(surveyFiguresList.FigureList);
                PopulateFigureGridView();
            }
        }

        /// <summary>
        /// Enables the gap label and text box. This handler runs whenever this button's Checked
        /// value changes, in either direction.
        /// </summary>
        private void rbFixedColumnWidths_CheckedChanged(object sender, System.EventArgs e)
        {
            lblColumnGap.Enabled = true;
            txtColumnGap.Enabled = true;
        }

        /// <summary>
        /// Disables the gap controls, which comma-delimited output does not read. This handler is
        /// wired to rbCommaDelimited and also runs in either direction.
        /// </summary>
        private void cbCommaDelimited_CheckedChanged(object sender, System.EventArgs e)
        {
            lblColumnGap.Enabled = false;
            txtColumnGap.Enabled = false;
        }

        /// <summary>
        /// The format options apply only to text output. When they are enabled, the gap controls
        /// follow the checked format: fixed width turns them on and comma-delimited leaves them
        /// off.
        /// </summary>
        private void chkOutputToAscii_CheckedChanged(object sender, System.EventArgs e)
        {
            // if ascii checked, enable options
            // if ascii unchecked, disable options
            if (chkOutputToAscii.Checked)
            {
                rbCommaDelimited.Enabled = true;
                rbFixedColumnWidths.Enabled = true;
                if (rbCommaDelimited.Checked)
                {
                    lblColumnGap.Enabled = false;
                    txtColumnGap.Enabled = false;
                }
                else
                {
                    lblColumnGap.Enabled = true;
                    txtColumnGap.Enabled = true;
                }
            }
            else
            {// disable buttons
                rbCommaDelimited.Enabled = false;
                rbFixedColumnWidths.Enabled = false;
                lblColumnGap.Enabled = false;
                txtColumnGap.Enabled = false;
            }
        }

        /// <summary>
        /// Clears the integer error message as soon as the gap is edited.
        /// </summary>
        private void txtColumnGap_TextChanged(object sender, System.EventArgs e)
        {
            txtMessage.Text = "";
        }

        /// <summary>
        /// Drops the list and filter references. The form itself closes because btnDone has
        /// DialogResult OK.
        /// </summary>
        private void btnDone_Click(object sender, System.EventArgs e)
        {
            // set the list class objects to null
            surveyFiguresList = null;
            surveyFiguresFilter = null;
        }

        /// <summary>
        /// For text output, first checks that the column gap parses as an integer. Empty,
        /// non-numeric or out-of-range text is caught, shows the message and stops, so
        /// DeterminePadding can later convert the same text without failing. The HTML path does not
        /// read the gap.
        /// </summary>
        private void btnCreateReport_Click(object sender, System.EventArgs e)
        {
            if (chkOutputToAscii.Checked)
            {
                try
                {
                    // The parsed value is thrown away; only success matters here.
                    Convert.ToInt32(txtColumnGap.Text);
                }
                catch
                {
                    txtMessage.Text = LocalizedStrings.SurveyFigureReport_Msg_EnterInteger;
                    return;
                }
                WriteAsciiOutput();
            }

            else          
                WriteReport();
        }

        /// <summary>
        /// e.ColumnName is the key set in the constructor. The header text and visibility are
        /// copied as sent.
        /// </summary>
        private void reportSettings_ColumnChanged(object sender, ColumnEventArgs e)
        {
            GridViewFigureList.Columns[e.ColumnName].HeaderText = e.ColumnHeader;
            GridViewFigureList.Columns[e.ColumnName].Visible = e.ColumnDisplayed;
        }

        /// <summary>
        /// Only DisplayIndex changes, so the cell positions PopulateFigureGridView relies on stay
        /// fixed.
        /// </summary>
        private void reportSettings_RowChanged(object sender, RowEventArgs e)
        {
            GridViewFigureList.Columns[e.ColumnName].DisplayIndex = e.NewDisplayIndex;
        }

        /// <summary>
        /// Writes the HTML report to the settings control's TempHTMLFile. It writes a title, the
        /// user and date blocks and the project name, then one table. The table's header row comes
        /// from the settings values, with a body row for each filtered figure. The local dictionary
        /// named reportSettings hides the field, so the field is reached through this. Keys and
        /// Values of one Dictionary enumerate in matching order, which keeps each body cell under
        /// its header.
        /// </summary>
        private void WriteReport()
        {
            // create an instance of the reportwriter
            HTMLReportWriter writer =
                new HTMLReportWriter(this.reportSettings.TempHTMLFile);

            //begin HTML
            writer.HtmlBegin();

            // render Header
            writer.RenderHeader(LocalizedStrings.SurveyFigureReport_Html_Title);

            //begin body
            writer.BodyBegin();

            // render H
            writer.RenderH(LocalizedStrings.SurveyFigureReport_Html_Title, 1, "center");

            //  Project and user information
            writer.RenderUserSetting();
            
            // Render Date and Time
            writer.RenderDateInfo();

           
            // render break after headers
            writer.RenderBr();
           
            // render survey project name
            writer.RenderLine(LocalizedStrings.SurveyFigureReport_SurveyProject + "  " + cmbSurveyDatabase.SelectedItem.ToString(), false);
            
            // Rendering break
            writer.RenderBr();

            // Create Table
            writer.TableBegin("1", "100%");

            // Get the report settings
            Dictionary<String, String> reportSettings = this.reportSettings.GetReportSettings();

            // rander row 1
            writer.TrBegin();

            // Create Table OUTSIDE of for loop
            foreach (String s in reportSettings.Values)
            {
                // Header cells use the display header strings and pass true as the second
                // argument, unlike body cells.
                writer.RenderTd(s, true, "center", null, null, null, null);
            }
            writer.TrEnd();


            // temporary string to hold the column output
            string tempString;

            // Loop through the FigureListFiltered ..... write
            foreach (AeccSurveyFigure figure in surveyFiguresFilter.FigureListFiltered)
            {

                // create a new TR
                writer.TrBegin();

                // create the TD out of the keys
                foreach (String s in reportSettings.Keys)
                {
                    // Each key is matched against the column names registered in the constructor.
                    // A key that matches none gives an empty cell, so each row still has one cell
                    // per header.
                    if (s == LocalizedStrings.SurveyFigureReport_FigureName)
                        tempString = figure.Name;
                    else if (s == LocalizedStrings.SurveyFigureReport_Site)
                        tempString = figure.Site;
                    else if (s == LocalizedStrings.SurveyFigureReport_Style)
                        tempString = figure.Style;
                    else if (s == LocalizedStrings.SurveyFigureReport_Layer)
                        tempString = figure.Layer;
                    else if (s == LocalizedStrings.SurveyFigureReport_Nodes)
                        tempString = figure.FigureNodes.Count.ToString();
                    else if (s == LocalizedStrings.SurveyFigureReport_Breakline)
                    {
                        // Flag columns print the localized Yes or No, the same words the grid
                        // shows.
                        if (figure.IsBreakline == true)
                            tempString = LocalizedStrings.ReportFormat_Yes;
                        else
                            tempString = LocalizedStrings.ReportFormat_No;
                    }
                    else if (s == LocalizedStrings.SurveyFigureReport_LotLine)
                    {
                        if (figure.IsLotLine == true)
                            tempString = LocalizedStrings.ReportFormat_Yes;
                        else
                            tempString = LocalizedStrings.ReportFormat_No;
                    }
                    else if (s == LocalizedStrings.SurveyFigureReport_Closed)
                    {
                        if (figure.IsClosed == true)
                            tempString = LocalizedStrings.ReportFormat_Yes;
                        else
                            tempString = LocalizedStrings.ReportFormat_No;
                    }
                    else tempString = "";

                    // Body cells are centered and pass false where header cells pass true.
                    writer.RenderTd(tempString, false, "center", null, null, null, null);
                }

                // end the row
                writer.TrEnd();

            }

            // Closing calls run in reverse of the opening ones: table, body, then the document,
            // before GenerateReport is called.
            writer.TableEnd();

            writer.RenderBr();

            // End body
            writer.BodyEnd();

            // End HTML
            writer.HtmlEnd();

            // Cal the HTML Editor
            this.reportSettings.GenerateReport();
        }

        /// <summary>
        /// This writes to a fixed file name in the temp folder, replaced on every run since File.Create
        /// truncates an existing file. It then opens the file with the program associated with
        /// .txt.
        /// </summary>
        private void WriteAsciiOutput()
        {
            // get a pointer to the editor
            Editor editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            
            // placement integer for key counting
            int count = 0;
            
            //create file in temp directory
            string tempFile = Path.Combine(Path.GetTempPath(), "civilAsciiOutput.txt");

            // create a new file and files stream
            using (FileStream fs = File.Create(tempFile))
            {
                // The writer wraps the file stream. Both using blocks end before the file is
                // opened below, so all text is flushed and the file closed first.
                using (TextWriter tw = new StreamWriter(fs))
                {
                    // Get the report settings
                    Dictionary<String, String> reportSettings = this.reportSettings.GetReportSettings();

                    // define arrays for holding the padded length of the columns
                    int[] paddedArray = DeterminePadding();

                    // create string arrays for columns and outputs
                    string[] tempColumnArray = new string[reportSettings.Count];
                    // Both arrays hold one slot per settings entry. count indexes them and
                    // paddedArray together.
                    string[] tempOutputArray = new string[reportSettings.Count];

                    // load the column name array into temp column array
                    // also apply any column padding
                    // write the column to the file
                    foreach (String s in reportSettings.Values)
                    {
                        // In comma-delimited mode headers stay bare. In fixed width each header is
                        // padded on the right to its column width; Name with width 8 becomes Name
                        // followed by four spaces.
                        if (rbCommaDelimited.Checked)
                            tempColumnArray[count] = s;
                        else
                            tempColumnArray[count] = s.PadRight(paddedArray[count]);
                        count++;
                    }
                    // Fixed width joins with nothing between cells because the gap is already part
                    // of each padded cell.
                    if (rbCommaDelimited.Checked)
                        tw.WriteLine(String.Join(@",", tempColumnArray));
                    else
                        tw.WriteLine(String.Join(@"", tempColumnArray));

                    // declare a temporary string as place holder for
                    // setting output array values
                    string tempString;

                    // Loop through the filtered figures,
                    // fill the output array with pertinant values
                    // pad those values to the defined length of column
                    // write those values to the file 
                    foreach (AeccSurveyFigure figure in surveyFiguresFilter.FigureListFiltered)
                    {
                        // set the count back to 0
                        count = 0;

                        // loop through report setting keys
                        foreach (String s in reportSettings.Keys)
                        {
                            // Same key matching as the HTML report, and an unknown key gives an
                            // empty value.
                            if (s == LocalizedStrings.SurveyFigureReport_FigureName)
                                tempString = figure.Name;
                            else if (s == LocalizedStrings.SurveyFigureReport_Site)
                                tempString = figure.Site;
                            else if (s == LocalizedStrings.SurveyFigureReport_Style)
                                tempString = figure.Style;
                            else if (s == LocalizedStrings.SurveyFigureReport_Layer)
                                tempString = figure.Layer;
                            else if (s == LocalizedStrings.SurveyFigureReport_Nodes)
                                tempString = figure.FigureNodes.Count.ToString();
                            else if (s == LocalizedStrings.SurveyFigureReport_Breakline)
                            {
                                if (figure.IsBreakline == true)
                                    tempString = LocalizedStrings.ReportFormat_Yes;
                                else
                                    tempString = LocalizedStrings.ReportFormat_No;
                            }
                            else if (s == LocalizedStrings.SurveyFigureReport_LotLine)
                            {
                                if (figure.IsLotLine == true)
                                    tempString = LocalizedStrings.ReportFormat_Yes;
                                else
                                    tempString = LocalizedStrings.ReportFormat_No;
                            }
                            else if (s == LocalizedStrings.SurveyFigureReport_Closed)
                            {
                                if (figure.IsClosed == true)
                                    tempString = LocalizedStrings.ReportFormat_Yes;
                                else
                                    tempString = LocalizedStrings.ReportFormat_No;
                            }
                            else
                                tempString = "";

                            // Values are padded to the same width as their header, so each column
                            // lines up.
                            if (rbCommaDelimited.Checked)
                                tempOutputArray[count] = tempString;
                            else
                                tempOutputArray[count] = tempString.PadRight(paddedArray[count]);
                            // count moves to the next slot in step with the key loop and is reset
                            // to 0 for each figure.
                            count++;
                        }
                        if (rbCommaDelimited.Checked)
                            tw.WriteLine(String.Join(@",", tempOutputArray));
                        else
                            tw.WriteLine(String.Join(@"", tempOutputArray));
                    }
                }
            }

            // The file is opened only after it has been written and closed.
            try
            {
                System.Diagnostics.Process.Start(tempFile);
            }
            catch (System.Exception e)
            {
                // A failed launch is reported on the command line with the file's path, and the
                // file remains in the temp folder.
                editor.WriteMessage("\n" + e.Message + " " + tempFile);
            }
        }

        /// <summary>
        /// Computes a width for each output column: the longest text in that column plus the gap,
        /// over the header and every filtered figure. With gap 2, the header Name (4 characters)
        /// starts at 6; a figure named Fig1000 (7 characters) raises it to 9, and shorter names
        /// leave it at 9. It relies on btnCreateReport_Click having checked that txtColumnGap
        /// parses.
        /// </summary>
        private int[] DeterminePadding()
        {
            // get a count of columns to be written
            Dictionary<String, String> reportSettings = this.reportSettings.GetReportSettings();

            // define arrays for holding the padded length of the columns
            int[] paddedArray = new int[reportSettings.Count];

            // Set the padded string array to the length of the column header and gap
            // if the header is longer than subsequent values,
            // the column header will determine the gap
            int count = 0;
            // Values are the header strings in the same order as Keys, so slot i here matches the
            // key loop below.
            foreach (String s in reportSettings.Values)
            {
                // The starting width is header length plus gap.
                paddedArray[count] = (s.Length + Convert.ToInt32(txtColumnGap.Text));
                count++;
            }

            // declare a temp variable of type integer with DECLARED but NOT SET
            int tempInt;

            // loop through the filtered figures,
            // set the string lengths for each property to parse
            // if the string length is greater than the previous string length
            // set the padded input array to determine that column length
            foreach (AeccSurveyFigure figure in surveyFiguresFilter.FigureListFiltered)
            {
                // set count to 0 for the array position
                count = 0;

                // loop through the report keys and set this int to the length of the figure's value
                foreach (String s in reportSettings.Keys)
                {
                    // Lengths come from the same strings the writer prints, including the node
                    // count as text, so 120 nodes counts as 3 characters.
                    if (s == LocalizedStrings.SurveyFigureReport_FigureName)
                        tempInt = figure.Name.Length;
                    else if (s == LocalizedStrings.SurveyFigureReport_Site)
                        tempInt = figure.Site.Length;
                    else if (s == LocalizedStrings.SurveyFigureReport_Style)
                        tempInt = figure.Style.Length;
                    else if (s == LocalizedStrings.SurveyFigureReport_Layer)
                        tempInt = figure.Layer.Length;
                    else if (s == LocalizedStrings.SurveyFigureReport_Nodes)
                        tempInt = figure.FigureNodes.Count.ToString().Length;
                    else if (s == LocalizedStrings.SurveyFigureReport_Breakline)
                    {
                        // A flag column's length is that of the localized Yes or No, whichever the
                        // figure produces.
                        if (figure.IsBreakline == true)
                            tempInt = LocalizedStrings.ReportFormat_Yes.Length;
                        else
                            tempInt = LocalizedStrings.ReportFormat_No.Length;
                    }
                    else if (s == LocalizedStrings.SurveyFigureReport_LotLine)
                    {
                        if (figure.IsLotLine == true)
                            tempInt = LocalizedStrings.ReportFormat_Yes.Length;
                        else
                            tempInt = LocalizedStrings.ReportFormat_No.Length;
                    }
                    else if (s == LocalizedStrings.SurveyFigureReport_Closed)
                    {
                        if (figure.IsClosed == true)
                            tempInt = LocalizedStrings.ReportFormat_Yes.Length;
                        else
                            tempInt = LocalizedStrings.ReportFormat_No.Length;
                    }
                    else
                        tempInt = 0;

                    // if the length of the string + gap is larger than the size in that position 
                    if ((tempInt + Convert.ToInt32(txtColumnGap.Text)) > paddedArray[count])
                        paddedArray[count] = (tempInt + Convert.ToInt32(txtColumnGap.Text));
                    // count advances once per key, so each figure revisits every slot starting
                    // from 0.
                    count++;
                }
            }
            // One width per settings entry, indexed like the writer's arrays.
            return paddedArray;
        }
    }
}
