/*
 * A Windows Forms dialog that lets the user pick a survey project, gather its figures from the
 * project database, from every figure in the drawing or from a picked selection, narrow them with
 * filters, and write an HTML report of each remaining figure's nodes. The form holds one
 * SurveyFiguresList as the source and one SurveyFiguresFilter whose settings follow the
 * checkboxes, combos and text boxes. Nearly every control event changes a filter setting and then
 * calls ApplyFilters on the current figure list. The Load handler must run first: it creates the
 * filter and selects the first project, which builds the figure list. The report reads
 * FigureListFiltered and the columns chosen in the ReportSettings control.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AECC.Interop.UiSurvey;
using Autodesk.Civil.Custom.Utilities;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.Roadway;
using Autodesk.AutoCAD.DatabaseServices.Filters;
using Autodesk.Civil.Custom.Controls;

namespace Autodesk.Civil.Custom
{
	public class SurveyFigures : Form
	{
		private IContainer components;
		private Button btnDone;
		private Button btnCreateReport;
		private GroupBox groupBox4;
		private TextBox txtSurveyDatabase;
		private ComboBox cmbSurveyDatabase;
		private GroupBox groupBox3;
		private RadioButton rbFiguresinDbase;
		private Button btnSelectFromDrawing;
		private RadioButton rbSelectFiguresInDwg;
		private RadioButton rbFiguresInDwg;
		private GroupBox groupBox5;
		private ComboBox cmbClosed;
		private ComboBox cmbLotLine;
		private ComboBox cmbBreakline;
		private CheckBox chkFilterClosed;
		private CheckBox chkFilterSite;
		private CheckBox chkFilterStyle;
		private CheckBox chkFilterLotLine;
		private CheckBox chkFilterBreakline;
		private TextBox txtFigureNames;
		private CheckBox chkFilterNames;
		private CheckBox chkFilterArea;
		private Button btnSelectObjectToDefineArea;
		private GroupBox gbDescription;
		private Label txtDescription;
		private TextBox txtMessage;
		private ReportSettings reportSettings;
		private TableLayoutPanel tableLayoutPanel1;
		private Panel panel1;
		private Button btnFigureNames;
		private Button btnSites;
		private Button btnFigureStyles;
		private TextBox txtFigureStyles;
		private TextBox txtFigureSites;

		/// <summary>
		/// Parent folder of the project databases, read once in Load and joined with the selected
		/// project name for the path box.
		/// </summary>
		private string WorkingFolder;
		private IAeccSurveyDocument surveyDoc;
		private AeccSurveyProject surveyProject;
		/// <summary>
		/// Source figures for the filter; replaced on every project change and dropped when the
		/// dialog closes.
		/// </summary>
		private SurveyFiguresList surveyFiguresList;
		private SurveyFiguresFilter surveyFiguresFilter;
		/// <summary>
		/// Sorted, distinct values offered by the pick buttons, rebuilt on each click from the
		/// current figure list.
		/// </summary>
		private List<string> surveyFigureSitesList = new List<string>();
		private List<string> surveyFigureStylesList = new List<string>();
		private List<string> surveyFigureNamesList = new List<string>();

		/// <summary>
		/// Registers seven report columns, each using the same localized string as key and caption;
		/// AppendReport matches keys against these strings, so any new column also needs a branch
		/// there.
		/// </summary>
		public SurveyFigures()
		{
			this.InitializeComponent();
			this.btnSelectFromDrawing.Image = new Icon(LocalizedStrings.generic_pick_object, 16, 16).ToBitmap();
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_NodeNumber, LocalizedStrings.SurveyFigureReport_NodeNumber, true);
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_PointNumber, LocalizedStrings.SurveyFigureReport_PointNumber, true);
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_PointName, LocalizedStrings.SurveyFigureReport_PointName, true);
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Northing, LocalizedStrings.SurveyFigureReport_Northing, true);
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Easting, LocalizedStrings.SurveyFigureReport_Easting, true);
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_Elevation, LocalizedStrings.SurveyFigureReport_Elevation, true);
			this.reportSettings.AddPropertyRow(LocalizedStrings.SurveyFigureReport_PointDescription, LocalizedStrings.SurveyFigureReport_PointDescription, true);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The database radio button is set to checked before its CheckedChanged handler is
		/// attached, so no handler runs during construction, when no figure list exists yet.
		/// btnDone is both the accept and the cancel button, so Enter and Esc both close the
		/// dialog.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager resources = new ComponentResourceManager(typeof(SurveyFigures));
			this.btnDone = new Button();
			this.btnCreateReport = new Button();
			this.groupBox4 = new GroupBox();
			this.txtSurveyDatabase = new TextBox();
			this.cmbSurveyDatabase = new ComboBox();
			this.groupBox3 = new GroupBox();
			this.rbFiguresinDbase = new RadioButton();
			this.btnSelectFromDrawing = new Button();
			this.rbSelectFiguresInDwg = new RadioButton();
			this.rbFiguresInDwg = new RadioButton();
			this.groupBox5 = new GroupBox();
			this.txtFigureStyles = new TextBox();
			this.txtFigureSites = new TextBox();
			this.btnFigureNames = new Button();
			this.btnSites = new Button();
			this.btnFigureStyles = new Button();
			this.cmbClosed = new ComboBox();
			this.cmbLotLine = new ComboBox();
			this.cmbBreakline = new ComboBox();
			this.chkFilterClosed = new CheckBox();
			this.chkFilterSite = new CheckBox();
			this.chkFilterStyle = new CheckBox();
			this.chkFilterLotLine = new CheckBox();
			this.chkFilterBreakline = new CheckBox();
			this.txtFigureNames = new TextBox();
			this.chkFilterNames = new CheckBox();
			this.chkFilterArea = new CheckBox();
			this.btnSelectObjectToDefineArea = new Button();
			this.gbDescription = new GroupBox();
			this.txtDescription = new Label();
			this.txtMessage = new TextBox();
			this.tableLayoutPanel1 = new TableLayoutPanel();
			this.reportSettings = new ReportSettings();
			this.panel1 = new Panel();
			this.groupBox4.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.groupBox5.SuspendLayout();
			this.gbDescription.SuspendLayout();
			this.tableLayoutPanel1.SuspendLayout();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// btnDone
			// 
			this.btnDone.DialogResult = DialogResult.OK;
			resources.ApplyResources(this.btnDone, "btnDone");
			this.btnDone.Name = "btnDone";
			this.btnDone.UseVisualStyleBackColor = true;
			this.btnDone.Click += new EventHandler(this.btnDone_Click);
			// 
			// btnCreateReport
			// 
			resources.ApplyResources(this.btnCreateReport, "btnCreateReport");
			this.btnCreateReport.Name = "btnCreateReport";
			this.btnCreateReport.UseVisualStyleBackColor = true;
			this.btnCreateReport.Click += new EventHandler(this.btnCreateReport_Click);
			// 
			// groupBox4
			// 
			resources.ApplyResources(this.groupBox4, "groupBox4");
			this.groupBox4.Controls.Add(this.txtSurveyDatabase);
			this.groupBox4.Controls.Add(this.cmbSurveyDatabase);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.TabStop = false;
			// 
			// txtSurveyDatabase
			// 
			resources.ApplyResources(this.txtSurveyDatabase, "txtSurveyDatabase");
			this.txtSurveyDatabase.BackColor = SystemColors.ButtonFace;
			this.txtSurveyDatabase.Name = "txtSurveyDatabase";
			// 
			// cmbSurveyDatabase
			// 
			this.cmbSurveyDatabase.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmbSurveyDatabase.FormattingEnabled = true;
			resources.ApplyResources(this.cmbSurveyDatabase, "cmbSurveyDatabase");
			this.cmbSurveyDatabase.Name = "cmbSurveyDatabase";
			this.cmbSurveyDatabase.Sorted = true;
			this.cmbSurveyDatabase.SelectedIndexChanged += new EventHandler(this.cmbSurveyDatabase_SelectedIndexChanged);
			// 
			// groupBox3
			// 
			resources.ApplyResources(this.groupBox3, "groupBox3");
			this.groupBox3.Controls.Add(this.rbFiguresinDbase);
			this.groupBox3.Controls.Add(this.btnSelectFromDrawing);
			this.groupBox3.Controls.Add(this.rbSelectFiguresInDwg);
			this.groupBox3.Controls.Add(this.rbFiguresInDwg);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.TabStop = false;
			// 
			// rbFiguresinDbase
			// 
			resources.ApplyResources(this.rbFiguresinDbase, "rbFiguresinDbase");
			this.rbFiguresinDbase.Checked = true;
			this.rbFiguresinDbase.Name = "rbFiguresinDbase";
			this.rbFiguresinDbase.TabStop = true;
			this.rbFiguresinDbase.UseVisualStyleBackColor = true;
			this.rbFiguresinDbase.CheckedChanged += new EventHandler(this.rbFiguresinDbase_CheckedChanged);
			// 
			// btnSelectFromDrawing
			// 
			resources.ApplyResources(this.btnSelectFromDrawing, "btnSelectFromDrawing");
			this.btnSelectFromDrawing.Name = "btnSelectFromDrawing";
			this.btnSelectFromDrawing.UseVisualStyleBackColor = true;
			this.btnSelectFromDrawing.Click += new EventHandler(this.btnSelectFromDrawing_Click);
			// 
			// rbSelectFiguresInDwg
			// 
			resources.ApplyResources(this.rbSelectFiguresInDwg, "rbSelectFiguresInDwg");
			this.rbSelectFiguresInDwg.Name = "rbSelectFiguresInDwg";
			this.rbSelectFiguresInDwg.UseVisualStyleBackColor = true;
			this.rbSelectFiguresInDwg.CheckedChanged += new EventHandler(this.rbSelectFiguresInDwg_CheckedChanged);
			// 
			// rbFiguresInDwg
			// 
			resources.ApplyResources(this.rbFiguresInDwg, "rbFiguresInDwg");
			this.rbFiguresInDwg.Name = "rbFiguresInDwg";
			this.rbFiguresInDwg.UseVisualStyleBackColor = true;
			this.rbFiguresInDwg.CheckedChanged += new EventHandler(this.rbFiguresInDwg_CheckedChanged);
			// 
			// groupBox5
			// 
			resources.ApplyResources(this.groupBox5, "groupBox5");
			this.groupBox5.Controls.Add(this.txtFigureStyles);
			this.groupBox5.Controls.Add(this.txtFigureSites);
			this.groupBox5.Controls.Add(this.btnFigureNames);
			this.groupBox5.Controls.Add(this.btnSites);
			this.groupBox5.Controls.Add(this.btnFigureStyles);
			this.groupBox5.Controls.Add(this.cmbClosed);
			this.groupBox5.Controls.Add(this.cmbLotLine);
			this.groupBox5.Controls.Add(this.cmbBreakline);
			this.groupBox5.Controls.Add(this.chkFilterClosed);
			this.groupBox5.Controls.Add(this.chkFilterSite);
			this.groupBox5.Controls.Add(this.chkFilterStyle);
			this.groupBox5.Controls.Add(this.chkFilterLotLine);
			this.groupBox5.Controls.Add(this.chkFilterBreakline);
			this.groupBox5.Controls.Add(this.txtFigureNames);
			this.groupBox5.Controls.Add(this.chkFilterNames);
			this.groupBox5.Controls.Add(this.chkFilterArea);
			this.groupBox5.Controls.Add(this.btnSelectObjectToDefineArea);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.TabStop = false;
			// 
			// txtFigureStyles
			// 
			resources.ApplyResources(this.txtFigureStyles, "txtFigureStyles");
			this.txtFigureStyles.Name = "txtFigureStyles";
			this.txtFigureStyles.TextChanged += new EventHandler(this.txtFigureStyles_TextChanged);
			// 
			// txtFigureSites
			// 
			resources.ApplyResources(this.txtFigureSites, "txtFigureSites");
			this.txtFigureSites.Name = "txtFigureSites";
			this.txtFigureSites.TextChanged += new EventHandler(this.txtFigureSites_TextChanged);
			// 
			// btnFigureNames
			// 
			resources.ApplyResources(this.btnFigureNames, "btnFigureNames");
			this.btnFigureNames.Name = "btnFigureNames";
			this.btnFigureNames.UseVisualStyleBackColor = true;
			this.btnFigureNames.Click += new EventHandler(this.btnFigureNames_Click);
			// 
			// btnSites
			// 
			resources.ApplyResources(this.btnSites, "btnSites");
			this.btnSites.Name = "btnSites";
			this.btnSites.UseVisualStyleBackColor = true;
			this.btnSites.Click += new EventHandler(this.btnSites_Click);
			// 
			// btnFigureStyles
			// 
			resources.ApplyResources(this.btnFigureStyles, "btnFigureStyles");
			this.btnFigureStyles.Name = "btnFigureStyles";
			this.btnFigureStyles.UseVisualStyleBackColor = true;
			this.btnFigureStyles.Click += new EventHandler(this.btnFigureStyles_Click);
			// 
			// cmbClosed
			// 
			resources.ApplyResources(this.cmbClosed, "cmbClosed");
			this.cmbClosed.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmbClosed.FormattingEnabled = true;
			this.cmbClosed.Items.AddRange(new object[] {
				resources.GetString("cmbClosed.Items"),
				resources.GetString("cmbClosed.Items1")});
			this.cmbClosed.Name = "cmbClosed";
			this.cmbClosed.SelectionChangeCommitted += new EventHandler(this.cmbClosed_SelectionChangeCommitted);
			// 
			// cmbLotLine
			// 
			resources.ApplyResources(this.cmbLotLine, "cmbLotLine");
			this.cmbLotLine.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmbLotLine.FormattingEnabled = true;
			this.cmbLotLine.Items.AddRange(new object[] {
				resources.GetString("cmbLotLine.Items"),
				resources.GetString("cmbLotLine.Items1")});
			this.cmbLotLine.Name = "cmbLotLine";
			this.cmbLotLine.SelectionChangeCommitted += new EventHandler(this.cmbLotLine_SelectionChangeCommitted);
			// 
			// cmbBreakline
			// 
			resources.ApplyResources(this.cmbBreakline, "cmbBreakline");
			this.cmbBreakline.DropDownStyle = ComboBoxStyle.DropDownList;
			this.cmbBreakline.FormattingEnabled = true;
			this.cmbBreakline.Items.AddRange(new object[] {
				resources.GetString("cmbBreakline.Items"),
				resources.GetString("cmbBreakline.Items1")});
			this.cmbBreakline.Name = "cmbBreakline";
			this.cmbBreakline.SelectionChangeCommitted += new EventHandler(this.cmbBreakline_SelectionChangeCommitted);
			// 
			// chkFilterClosed
			// 
			resources.ApplyResources(this.chkFilterClosed, "chkFilterClosed");
			this.chkFilterClosed.Name = "chkFilterClosed";
			this.chkFilterClosed.UseVisualStyleBackColor = true;
			this.chkFilterClosed.CheckedChanged += new EventHandler(this.chkFilterClosed_CheckedChanged);
			// 
			// chkFilterSite
			// 
			resources.ApplyResources(this.chkFilterSite, "chkFilterSite");
			this.chkFilterSite.Name = "chkFilterSite";
			this.chkFilterSite.UseVisualStyleBackColor = true;
			this.chkFilterSite.CheckedChanged += new EventHandler(this.chkFilterSite_CheckedChanged);
			// 
			// chkFilterStyle
			// 
			resources.ApplyResources(this.chkFilterStyle, "chkFilterStyle");
			this.chkFilterStyle.Name = "chkFilterStyle";
			this.chkFilterStyle.UseVisualStyleBackColor = true;
			this.chkFilterStyle.CheckedChanged += new EventHandler(this.chkFilterStyle_CheckedChanged);
			// 
			// chkFilterLotLine
			// 
			resources.ApplyResources(this.chkFilterLotLine, "chkFilterLotLine");
			this.chkFilterLotLine.Name = "chkFilterLotLine";
			this.chkFilterLotLine.UseVisualStyleBackColor = true;
			this.chkFilterLotLine.CheckedChanged += new EventHandler(this.chkFilterLotLine_CheckedChanged);
			// 
			// chkFilterBreakline
			// 
			resources.ApplyResources(this.chkFilterBreakline, "chkFilterBreakline");
			this.chkFilterBreakline.Name = "chkFilterBreakline";
			this.chkFilterBreakline.UseVisualStyleBackColor = true;
			this.chkFilterBreakline.CheckedChanged += new EventHandler(this.chkFilterBreakline_CheckedChanged);
			// 
			// txtFigureNames
			// 
			resources.ApplyResources(this.txtFigureNames, "txtFigureNames");
			this.txtFigureNames.Name = "txtFigureNames";
			this.txtFigureNames.TextChanged += new EventHandler(this.txtFigureNames_TextChanged);
			// 
			// chkFilterNames
			// 
			resources.ApplyResources(this.chkFilterNames, "chkFilterNames");
			this.chkFilterNames.Name = "chkFilterNames";
			this.chkFilterNames.UseVisualStyleBackColor = true;
			this.chkFilterNames.CheckedChanged += new EventHandler(this.chkFilterNames_CheckedChanged);
			// 
			// chkFilterArea
			// 
			resources.ApplyResources(this.chkFilterArea, "chkFilterArea");
			this.chkFilterArea.Name = "chkFilterArea";
			this.chkFilterArea.UseVisualStyleBackColor = true;
			this.chkFilterArea.CheckedChanged += new EventHandler(this.chkFilterArea_CheckedChanged);
			// 
			// btnSelectObjectToDefineArea
			// 
			resources.ApplyResources(this.btnSelectObjectToDefineArea, "btnSelectObjectToDefineArea");
			this.btnSelectObjectToDefineArea.Name = "btnSelectObjectToDefineArea";
			this.btnSelectObjectToDefineArea.UseVisualStyleBackColor = true;
			this.btnSelectObjectToDefineArea.Click += new EventHandler(this.btnSelectObjectToDefineArea_Click);
			// 
			// gbDescription
			// 
			resources.ApplyResources(this.gbDescription, "gbDescription");
			this.gbDescription.Controls.Add(this.txtDescription);
			this.gbDescription.Name = "gbDescription";
			this.gbDescription.TabStop = false;
			// 
			// txtDescription
			// 
			resources.ApplyResources(this.txtDescription, "txtDescription");
			this.txtDescription.Name = "txtDescription";
			// 
			// txtMessage
			// 
			resources.ApplyResources(this.txtMessage, "txtMessage");
			this.txtMessage.BackColor = SystemColors.MenuBar;
			this.txtMessage.BorderStyle = BorderStyle.None;
			this.txtMessage.Name = "txtMessage";
			// 
			// tableLayoutPanel1
			// 
			resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
			this.tableLayoutPanel1.Controls.Add(this.gbDescription, 0, 0);
			this.tableLayoutPanel1.Controls.Add(this.reportSettings, 0, 4);
			this.tableLayoutPanel1.Controls.Add(this.groupBox4, 0, 1);
			this.tableLayoutPanel1.Controls.Add(this.groupBox3, 0, 2);
			this.tableLayoutPanel1.Controls.Add(this.groupBox5, 0, 3);
			this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 5);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			// 
			// reportSettings
			// 
			resources.ApplyResources(this.reportSettings, "reportSettings");
			this.reportSettings.Name = "reportSettings";
			this.reportSettings.Parent = this;
			// 
			// panel1
			// 
			resources.ApplyResources(this.panel1, "panel1");
			this.panel1.Controls.Add(this.btnDone);
			this.panel1.Controls.Add(this.btnCreateReport);
			this.panel1.Name = "panel1";
			// 
			// SurveyFigures
			// 
			this.AcceptButton = this.btnDone;
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.CancelButton = this.btnDone;
			this.Controls.Add(this.tableLayoutPanel1);
			this.Controls.Add(this.txtMessage);
			this.MinimizeBox = false;
			this.Name = "SurveyFigures";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Load += new EventHandler(this.SurveyFigures_Load);
			this.groupBox4.ResumeLayout(false);
			this.groupBox4.PerformLayout();
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			this.groupBox5.ResumeLayout(false);
			this.groupBox5.PerformLayout();
			this.gbDescription.ResumeLayout(false);
			this.tableLayoutPanel1.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		private void SurveyFigures_Load(object sender, EventArgs e)
		{
			this.surveyDoc = InitC3DCOM.AeccSurveyDoc;
			// The filter must exist before the combo index is set below, because that selection
			// runs the project change handler, which writes to the filter.
			this.surveyFiguresFilter = new SurveyFiguresFilter();
			// The combo is sorted, so index 0 below is the alphabetically first project name, not
			// the first one in the collection; at least one project is needed for that selection.
			foreach (AeccSurveyProject project in this.surveyDoc.Projects)
			{
				this.cmbSurveyDatabase.Items.Add(project.Name);
			}
			this.cmbSurveyDatabase.SelectedIndex = 0;
			this.WorkingFolder = this.surveyDoc.Projects.GetWorkingFolder();
			// For a working folder W and project P this shows W, the platform separator, then P,
			// for example W\P on Windows.
			this.txtSurveyDatabase.Text = this.WorkingFolder + System.IO.Path.DirectorySeparatorChar + this.cmbSurveyDatabase.SelectedItem.ToString();
			// The handlers read index 0 as true and index 1 as false; if the string matches no
			// item the index stays -1 and their switches leave the filter flag unchanged.
			this.cmbBreakline.SelectedItem = LocalizedStrings.ReportFormat_Include;
			this.cmbLotLine.SelectedItem = LocalizedStrings.ReportFormat_Include;
			this.cmbClosed.SelectedItem = LocalizedStrings.ReportFormat_Include;
		}

		/// <summary>
		/// Resets the site, style and name filters for the new project, while the area, breakline,
		/// lot-line and closed settings carry over. Unchecking the boxes and setting the text fires
		/// their own handlers, each of which applies the filters again.
		/// </summary>
		private void cmbSurveyDatabase_SelectedIndexChanged(object sender, EventArgs e)
		{
			this.surveyFigureSitesList.Clear();
			this.surveyFigureStylesList.Clear();
			this.surveyFigureNamesList.Clear();
			this.surveyProject = this.surveyDoc.Projects.FindItem(this.cmbSurveyDatabase.SelectedItem);
			this.txtSurveyDatabase.Text = this.WorkingFolder + System.IO.Path.DirectorySeparatorChar + this.cmbSurveyDatabase.SelectedItem.ToString();
			this.surveyFiguresList = new SurveyFiguresList(this.surveyProject);
			this.chkFilterSite.Checked = false;
			this.surveyFiguresFilter.FilterBySite = false;
			// Assigning the text runs txtFigureSites_TextChanged, which sets FilterSites to "*";
			// the next line then sets it to empty, so the box shows "*" while the filter holds "".
			this.txtFigureSites.Text = "*";
			this.surveyFiguresFilter.FilterSites = "";
			this.chkFilterStyle.Checked = false;
			this.surveyFiguresFilter.FilterByStyle = false;
			this.txtFigureStyles.Text = "*";
			this.surveyFiguresFilter.FilterStyles = "";
			this.chkFilterNames.Checked = false;
			this.surveyFiguresFilter.FilterByName = false;
			this.txtFigureNames.Text = "*";
			this.surveyFiguresFilter.FilterNames = "";
			// If this button was already checked no CheckedChanged fires, and the new list is
			// filtered in whatever state its constructor left it.
			this.rbFiguresinDbase.Checked = true;
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Loads every figure in the drawing into the list and refilters; picking is disabled
		/// because the whole drawing is the source.
		/// </summary>
		private void rbFiguresInDwg_CheckedChanged(object sender, EventArgs e)
		{
			if (this.rbFiguresInDwg.Checked)
			{
				this.btnSelectFromDrawing.Enabled = false;
				this.surveyFiguresList.GetAllFiguresInDrawing();
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}
	
		private void rbFiguresinDbase_CheckedChanged(object sender, EventArgs e)
		{
			if (this.rbFiguresinDbase.Checked)
			{
				this.btnSelectFromDrawing.Enabled = false;
				this.surveyFiguresList.GetAllFiguresinDatabase();
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}

		/// <summary>
		/// Only enables picking; the list keeps its previous contents until the pick button
		/// succeeds.
		/// </summary>
		private void rbSelectFiguresInDwg_CheckedChanged(object sender, EventArgs e)
		{
			if (this.rbSelectFiguresInDwg.Checked)
			{
				this.btnSelectFromDrawing.Enabled = true;
			}
		}

		/// <summary>
		/// Builds a list for the selected project if none exists yet, then filters again only when
		/// the selection reports success, so a cancelled pick leaves the previous result in place.
		/// </summary>
		private void btnSelectFromDrawing_Click(object sender, EventArgs e)
		{
			if (this.surveyFiguresList == null)
			{
				AeccSurveyProject pro = InitC3DCOM.AeccSurveyDoc.Projects.FindItem(this.cmbSurveyDatabase.SelectedItem);
				this.surveyFiguresList = new SurveyFiguresList(pro);
			}
			if (this.surveyFiguresList.GetFiguresBySelection())
			{
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}

		/// <summary>
		/// Unchecking also clears the stored area object, so turning the filter back on needs a new
		/// pick before an area can apply.
		/// </summary>
		private void chkFilterArea_CheckedChanged(object sender, EventArgs e)
		{
			if (this.chkFilterArea.Checked)
			{
				this.surveyFiguresFilter.FilterByArea = true;
				this.btnSelectObjectToDefineArea.Enabled = true;
			}
			else
			{
				this.surveyFiguresFilter.FilterByArea = false;
				this.surveyFiguresFilter.AreaObject = null;
				this.btnSelectObjectToDefineArea.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void btnSelectObjectToDefineArea_Click(object sender, EventArgs e)
		{
			// Refilters only when an object was set; otherwise the earlier area object, if any,
			// stays in use.
			if (this.surveyFiguresFilter.SetAreaObject())
			{
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}

		/// <summary>
		/// Turning the filter on reads the combo at that moment, because SelectionChangeCommitted
		/// fires only on user changes and never for the value Load assigned. An index other than 0
		/// or 1 leaves IsBreakline as it was.
		/// </summary>
		private void chkFilterBreakline_CheckedChanged(object sender, EventArgs e)
		{
			if (this.chkFilterBreakline.Checked)
			{
				this.cmbBreakline.Enabled = true;
				this.surveyFiguresFilter.FilterByBreakline = true;
				switch (this.cmbBreakline.SelectedIndex)
				{
					case 0:
						this.surveyFiguresFilter.IsBreakline = true;
						break;
					case 1:
						this.surveyFiguresFilter.IsBreakline = false;
						break;
				}
			}
			else
			{
				this.surveyFiguresFilter.FilterByBreakline = false;
				this.cmbBreakline.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Same pattern as the breakline handler, applied to the lot-line flag.
		/// </summary>
		private void chkFilterLotLine_CheckedChanged(object sender, EventArgs e)
		{			
			if (this.chkFilterLotLine.Checked)
			{
				this.cmbLotLine.Enabled = true;
				this.surveyFiguresFilter.FilterByLotline = true;
				switch (this.cmbLotLine.SelectedIndex)
				{
					case 0:
						this.surveyFiguresFilter.IsLotline = true;
						break;
					case 1:
						this.surveyFiguresFilter.IsLotline = false;
						break;
				}
			}
			else
			{
				this.surveyFiguresFilter.FilterByLotline = false;
				this.cmbLotLine.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Same pattern as the breakline handler, applied to the closed flag.
		/// </summary>
		private void chkFilterClosed_CheckedChanged(object sender, EventArgs e)
		{			
			if (this.chkFilterClosed.Checked)
			{
				this.cmbClosed.Enabled = true;
				this.surveyFiguresFilter.FilterByClosed = true;
				switch (this.cmbClosed.SelectedIndex)
				{
					case 0:
						this.surveyFiguresFilter.IsClosed = true;
						break;
					case 1:
						this.surveyFiguresFilter.IsClosed = false;
						break;
				}
			}
			else
			{
				this.surveyFiguresFilter.FilterByClosed = false;
				this.cmbClosed.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Fires only when the user commits a new choice; the combo is disabled while its checkbox
		/// is clear, so this runs with the filter switched on.
		/// </summary>
		private void cmbBreakline_SelectionChangeCommitted(object sender, EventArgs e)
		{
			switch (this.cmbBreakline.SelectedIndex)
			{
				case 0:
					this.surveyFiguresFilter.IsBreakline = true;
					break;
				case 1:
					this.surveyFiguresFilter.IsBreakline = false;
					break;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void cmbLotLine_SelectionChangeCommitted(object sender, EventArgs e)
		{
			switch (this.cmbLotLine.SelectedIndex)
			{
				case 0:
					this.surveyFiguresFilter.IsLotline = true;
					break;
				case 1:
					this.surveyFiguresFilter.IsLotline = false;
					break;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void cmbClosed_SelectionChangeCommitted(object sender, EventArgs e)
		{
			switch (this.cmbClosed.SelectedIndex)
			{
				case 0:
					this.surveyFiguresFilter.IsClosed = true;
					break;
				case 1:
					this.surveyFiguresFilter.IsClosed = false;
					break;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Copying the text on check makes the filter use what the box already shows, including the
		/// "*" that a project change leaves there.
		/// </summary>
		private void chkFilterSite_CheckedChanged(object sender, EventArgs e)
		{
			if (this.chkFilterSite.Checked)
			{
				this.txtFigureSites.Enabled = true;
				this.btnSites.Enabled = true;
				this.surveyFiguresFilter.FilterBySite = true;
				this.surveyFiguresFilter.FilterSites = this.txtFigureSites.Text;
			}
			else
			{
				this.surveyFiguresFilter.FilterBySite = false;
				this.btnSites.Enabled = false;
				this.txtFigureSites.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void chkFilterStyle_CheckedChanged(object sender, EventArgs e)
		{
			if (this.chkFilterStyle.Checked)
			{
				this.txtFigureStyles.Enabled = true;
				this.btnFigureStyles.Enabled = true;
				this.surveyFiguresFilter.FilterByStyle = true;
				this.surveyFiguresFilter.FilterStyles = this.txtFigureStyles.Text;
			}
			else
			{
				this.surveyFiguresFilter.FilterByStyle = false;
				this.btnFigureStyles.Enabled = false;
				this.txtFigureStyles.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void chkFilterNames_CheckedChanged(object sender, EventArgs e)
		{
			if (this.chkFilterNames.Checked)
			{
				this.txtFigureNames.Enabled = true;
				this.btnFigureNames.Enabled = true;
				this.surveyFiguresFilter.FilterByName = true;
				this.surveyFiguresFilter.FilterNames = this.txtFigureNames.Text;
			}
			else
			{
				this.surveyFiguresFilter.FilterByName = false;
				this.btnFigureNames.Enabled = false;
				this.txtFigureNames.Enabled = false;
			}
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Runs on every keystroke and also on programmatic text changes, storing the text even
		/// while site filtering is off; FilterBySite decides whether it is used.
		/// </summary>
		private void txtFigureSites_TextChanged(object sender, EventArgs e)
		{
			this.surveyFiguresFilter.FilterSites = this.txtFigureSites.Text;
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void txtFigureStyles_TextChanged(object sender, EventArgs e)
		{
			this.surveyFiguresFilter.FilterStyles = this.txtFigureStyles.Text;
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		private void txtFigureNames_TextChanged(object sender, EventArgs e)
		{
			this.surveyFiguresFilter.FilterNames = this.txtFigureNames.Text;
			this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
		}

		/// <summary>
		/// Collects each distinct trimmed site name in sorted order. BinarySearch returns the
		/// complement of the insertion point when a value is absent: with [A, C], searching B gives
		/// -2, and ~(-2) = 1 inserts B between them, keeping the list sorted for the next search.
		/// </summary>
		private void btnSites_Click(object sender, EventArgs e)
		{
			this.surveyFigureSitesList.Clear();
			this.surveyFigureSitesList.TrimExcess();
			int index = 0;
			foreach (AeccSurveyFigure figure in this.surveyFiguresList.FigureList)
			{
				index = this.surveyFigureSitesList.BinarySearch(figure.Site.Trim());
				if (index < 0)
				{
					this.surveyFigureSitesList.Insert(~index, figure.Site.Trim());
				}
			}
			this.surveyFigureSitesList.Sort();
			SurveyFigureFilterGenericList generciList = new SurveyFigureFilterGenericList("Select Sites", this.surveyFigureSitesList);
			generciList.ShowDialog();
			// On OK the checked names are joined with commas, for example A and C become "A,C";
			// setting the text also runs the TextChanged handler. Any other result leaves the text
			// and filter unchanged.
			if (generciList.DialogResult == DialogResult.OK)
			{
				string[] itemsChecked = new string[generciList.ListItemsChecked.Count];
				generciList.ListItemsChecked.CopyTo(itemsChecked);
				this.txtFigureSites.Text = string.Join(",", itemsChecked);
				this.surveyFiguresFilter.FilterSites = this.txtFigureSites.Text;
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}

		/// <summary>
		/// Same distinct-value collection and dialog as btnSites_Click, using each figure's trimmed
		/// style.
		/// </summary>
		private void btnFigureStyles_Click(object sender, EventArgs e)
		{
			this.surveyFigureStylesList.Clear();
			this.surveyFigureStylesList.TrimExcess();
			int index = 0;
			foreach (AeccSurveyFigure figure in this.surveyFiguresList.FigureList)
			{
				index = this.surveyFigureStylesList.BinarySearch(figure.Style.Trim());
				if (index < 0)
				{
					this.surveyFigureStylesList.Insert(~index, figure.Style.Trim());
				}
			}
			this.surveyFigureStylesList.Sort();
			SurveyFigureFilterGenericList generciList = new SurveyFigureFilterGenericList("Select Figure Styles", this.surveyFigureStylesList);
			generciList.ShowDialog();
			if (generciList.DialogResult == DialogResult.OK)
			{
				string[] itemsChecked = new string[generciList.ListItemsChecked.Count];
				generciList.ListItemsChecked.CopyTo(itemsChecked);
				this.txtFigureStyles.Text = string.Join(",", itemsChecked);
				this.surveyFiguresFilter.FilterStyles = this.txtFigureStyles.Text;
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}

		/// <summary>
		/// Same distinct-value collection and dialog as btnSites_Click, using each figure's trimmed
		/// name.
		/// </summary>
		private void btnFigureNames_Click(object sender, EventArgs e)
		{
			this.surveyFigureNamesList.Clear();
			this.surveyFigureNamesList.TrimExcess();
			int index = 0;
			foreach (AeccSurveyFigure figure in this.surveyFiguresList.FigureList)
			{
				index = this.surveyFigureNamesList.BinarySearch(figure.Name.Trim());
				if (index < 0)
				{
					this.surveyFigureNamesList.Insert(~index, figure.Name.Trim());
				}
			}
			this.surveyFigureNamesList.Sort();
			SurveyFigureFilterGenericList generciList = new SurveyFigureFilterGenericList("Select Figure Names", this.surveyFigureNamesList);
			generciList.ShowDialog();
			if (generciList.DialogResult == DialogResult.OK)
			{
				string[] itemsChecked = new string[generciList.ListItemsChecked.Count];
				generciList.ListItemsChecked.CopyTo(itemsChecked);
				this.txtFigureNames.Text = string.Join(",", itemsChecked);
				this.surveyFiguresFilter.FilterNames = this.txtFigureNames.Text;
				this.surveyFiguresFilter.ApplyFilters(this.surveyFiguresList.FigureList);
			}
		}

		/// <summary>
		/// Drops the list and filter before closing; the button's DialogResult gives the form an OK
		/// result.
		/// </summary>
		private void btnDone_Click(object sender, EventArgs e)
		{			
			this.surveyFiguresList = null;
			this.surveyFiguresFilter = null;
			this.Close();
		}

		void btnCreateReport_Click(object sender, EventArgs e)
		{
			WriteReport();
		}

		/// <summary>
		/// Formats a coordinate using the drawing's ambient point coordinate unit, precision,
		/// rounding and sign, read again on every call so the report follows the current settings.
		/// </summary>
		private string FormatCoordSettings(double distance)
		{
			AeccSettingsCoordinate coordinateSettings = InitC3DCOM.AeccDb.Settings.PointSettings.AmbientSettings.CoordinateSettings;
			return FormattingUtilities.FormatDistance(distance, coordinateSettings.Unit.Value, coordinateSettings.Precision.Value, coordinateSettings.Rounding.Value, coordinateSettings.Sign.Value, false);
		}

		/// <summary>
		/// Same as FormatCoordSettings but uses the ambient point elevation settings.
		/// </summary>
		private string FormatElevSettings(double distance)
		{
			AeccSettingsElevation elevationSettings = InitC3DCOM.AeccDb.Settings.PointSettings.AmbientSettings.ElevationSettings;
			return FormattingUtilities.FormatDistance(distance, elevationSettings.Unit.Value, elevationSettings.Precision.Value, elevationSettings.Rounding.Value, elevationSettings.Sign.Value, false);
		}

		/// <summary>
		/// Writes the HTML to the temporary file named by the report settings: title, user and date
		/// block, the project name, then one section per filtered figure. GenerateReport is called
		/// only after the closing tags are written.
		/// </summary>
		private void WriteReport()
		{
			HTMLReportWriter writer = new HTMLReportWriter(this.reportSettings.TempHTMLFile);
			writer.HtmlBegin();
			writer.RenderHeader(LocalizedStrings.SurveyFigureNodePointReport_Html_Title);
			writer.BodyBegin();
			writer.RenderH(LocalizedStrings.SurveyFigureNodePointReport_Html_Title, 1, "center");
			writer.RenderUserSetting();
			writer.RenderDateInfo();
			writer.RenderBr();
			writer.RenderLine(LocalizedStrings.SurveyFigureReport_SurveyProject + "  " + this.cmbSurveyDatabase.SelectedItem.ToString(), false);
			foreach (AeccSurveyFigure surveyFigure in this.surveyFiguresFilter.FigureListFiltered)
			{
				AppendReport(surveyFigure, writer);
			}
			writer.BodyEnd();
			writer.HtmlEnd();
			this.reportSettings.GenerateReport();
		}

		/// <summary>
		/// Writes nothing for a null figure, a figure with no nodes or a null writer. The header
		/// row comes from the dictionary's values and each data row from its keys; both walk the
		/// same unmodified dictionary, so captions and cells line up.
		/// </summary>
		private void AppendReport(AeccSurveyFigure surveyFigure, HTMLReportWriter writer)
		{
			if (surveyFigure == null)
			{
				return;
			}
			if (surveyFigure.FigureNodes.Count == 0)
			{
				return;
			}
			if (writer == null)
			{
				return;
			}
			writer.RenderHr();
			writer.RenderLine(LocalizedStrings.SurveyFigureName + ":  " + surveyFigure.Name, false);
			writer.RenderBr();

			writer.TableBegin("1", "100%");
			Dictionary<string, string> reportSettingsTable = this.reportSettings.GetReportSettings();
			writer.TrBegin();
			foreach (string heading in reportSettingsTable.Values)
			{
				writer.RenderTd(heading, true, "center", null, null, null, null);
			}
			writer.TrEnd();
			string value;
			foreach (AeccSurveyFigureNode node in surveyFigure.FigureNodes)
			{
				writer.TrBegin();
				foreach (string setting in reportSettingsTable.Keys)
				{
					if (setting == LocalizedStrings.SurveyFigureReport_NodeNumber)
					{
						value = node.NodeNumber.ToString();
					}
					else if (setting == LocalizedStrings.SurveyFigureReport_PointNumber)
					{
						value = node.Point0.ToString();
					}
					else if (setting == LocalizedStrings.SurveyFigureReport_PointName)
					{
						// A point number of 0 is treated as a node with no survey point, giving
						// blank name and description cells instead of a lookup.
						if (node.Point0 != 0)
						{
							value = ((AeccSurveyPoint)this.surveyProject.GetPointByNumber(node.Point0)).Name;
						}
						else
						{
							value = "";
						}
					}
					else if (setting == LocalizedStrings.SurveyFigureReport_Northing)
					{
						// Northing is taken from the node's Y and easting from X; each is passed
						// through the filter's coordinate scaling before formatting.
						value = (FormatCoordSettings(this.surveyFiguresFilter.ScaleFigureCoordinate(node.Y))).ToString();
					}
                    else if (setting == LocalizedStrings.SurveyFigureReport_Easting)
					{
                        value = (FormatCoordSettings(this.surveyFiguresFilter.ScaleFigureCoordinate(node.X))).ToString();
					}
                    else if (setting == LocalizedStrings.SurveyFigureReport_Elevation)
					{
						// Elevation is scaled the same way but uses the elevation format settings.
						value = (FormatElevSettings(this.surveyFiguresFilter.ScaleFigureCoordinate(node.Z))).ToString();
					}
					else if (setting == LocalizedStrings.SurveyFigureReport_PointDescription)
					{
						if (node.Point0 != 0)
						{
							value = ((AeccSurveyPoint)this.surveyProject.GetPointByNumber(node.Point0)).Description;
						}
						else
						{
							value = "";
						}
					}
					else
					{
						// A selected column whose key matches none of the seven strings gets an
						// empty cell, so the row keeps the header's width.
						value = "";
					}
					writer.RenderTd(value, false, "center", null, null, null, null);
				}
				writer.TrEnd();
			}
			writer.TableEnd();
			writer.RenderBr();
		}
	}
}
