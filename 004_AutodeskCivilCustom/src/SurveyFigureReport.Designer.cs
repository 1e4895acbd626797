namespace Autodesk.Civil.Custom
{
using Autodesk.Civil.Custom.Controls;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;


	public partial class SurveyFigureReport : System.Windows.Forms.Form
	{
#region Class Members
		/// <summary>
		/// btnDone is both AcceptButton and CancelButton and carries DialogResult.OK. Enter, Esc
		/// and a click all run btnDone_Click and close the dialog with OK.
		/// </summary>
		private System.Windows.Forms.Button btnDone;
		private Button btnCreateReport;
		private GroupBox groupBox2;
		private TextBox txtFigureNames;
		private CheckBox chkFilterNames;
		private CheckBox chkFilterArea;
		private Button btnSelectObjectToDefineArea;
		private CheckBox chkFilterClosed;
		private CheckBox chkFilterSite;
		private CheckBox chkFilterStyle;
		private CheckBox chkFilterLotLine;
		private CheckBox chkFilterBreakline;
		private GroupBox groupBox1;
		private RadioButton rbFiguresinDbase;
		private Button btnSelectFromDrawing;
		private RadioButton rbSelectFiguresInDwg;
		private RadioButton rbFiguresInDwg;
		private GroupBox groupBox4;
		private ComboBox cmbSurveyDatabase;
		private ComboBox cmbBreakline;
		private ComboBox cmbClosed;
		private ComboBox cmbLotLine;
		private TextBox txtSurveyDatabase;
		private TextBox txtMessage;
		private GroupBox gbDescription;
		private System.Windows.Forms.Label txtReportDescription;
		private ReportSettings reportSettings;
		private GroupBox groupBox3;
		private RadioButton rbFixedColumnWidths;
		private RadioButton rbCommaDelimited;
		private CheckBox chkOutputToAscii;
		private TextBox txtColumnGap;
		private Label lblColumnGap;
		private Button btnFigureStyles;
		private Button btnSites;
		private TextBox txtFigureStyles;
		private TextBox txtFigureSites;
		private Button btnFigureNames;
		private IContainer components;
		private GroupBox groupBox5;
		private DataGridView GridViewFigureList;
		/// <summary>
		/// These are scratch lists for the Sites, Styles and Names pick dialogs. They are refilled
		/// on each button click and cleared when the survey database changes.
		/// </summary>
		System.Collections.Generic.List<String> surveyFigureSitesList = new System.Collections.Generic.List<string>();
		System.Collections.Generic.List<String> surveyFigureStylesList = new System.Collections.Generic.List<string>();
		System.Collections.Generic.List<String> surveyFigureNamesList = new System.Collections.Generic.List<string>();

#endregion

		/// <summary>
		/// components is disposed only on the disposing path, because a finalizer call must not
		/// reach other managed objects.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
				components.Dispose();
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// This method is required for Windows Forms designer support.
		/// Do not change the method contents inside the source code editor. The Forms designer might
		/// not be able to load this method if it was changed manually.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(Autodesk.Civil.Custom.SurveyFigureReport));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            this.btnDone = new System.Windows.Forms.Button();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.btnFigureNames = new System.Windows.Forms.Button();
            this.txtFigureStyles = new System.Windows.Forms.TextBox();
            this.txtFigureSites = new System.Windows.Forms.TextBox();
            this.btnSites = new System.Windows.Forms.Button();
            this.btnFigureStyles = new System.Windows.Forms.Button();
            this.cmbClosed = new System.Windows.Forms.ComboBox();
            this.cmbLotLine = new System.Windows.Forms.ComboBox();
            this.cmbBreakline = new System.Windows.Forms.ComboBox();
            this.chkFilterClosed = new System.Windows.Forms.CheckBox();
            this.chkFilterSite = new System.Windows.Forms.CheckBox();
            this.chkFilterStyle = new System.Windows.Forms.CheckBox();
            this.chkFilterLotLine = new System.Windows.Forms.CheckBox();
            this.chkFilterBreakline = new System.Windows.Forms.CheckBox();
            this.txtFigureNames = new System.Windows.Forms.TextBox();
            this.chkFilterNames = new System.Windows.Forms.CheckBox();
            this.chkFilterArea = new System.Windows.Forms.CheckBox();
            this.btnSelectObjectToDefineArea = new System.Windows.Forms.Button();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.rbFiguresinDbase = new System.Windows.Forms.RadioButton();
            this.btnSelectFromDrawing = new System.Windows.Forms.Button();
            this.rbSelectFiguresInDwg = new System.Windows.Forms.RadioButton();
            this.rbFiguresInDwg = new System.Windows.Forms.RadioButton();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.txtSurveyDatabase = new System.Windows.Forms.TextBox();
            this.cmbSurveyDatabase = new System.Windows.Forms.ComboBox();
            this.txtMessage = new System.Windows.Forms.TextBox();
            this.gbDescription = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.lblColumnGap = new System.Windows.Forms.Label();
            this.txtColumnGap = new System.Windows.Forms.TextBox();
            this.rbFixedColumnWidths = new System.Windows.Forms.RadioButton();
            this.rbCommaDelimited = new System.Windows.Forms.RadioButton();
            this.chkOutputToAscii = new System.Windows.Forms.CheckBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.GridViewFigureList = new System.Windows.Forms.DataGridView();
            this.reportSettings = new Autodesk.Civil.Custom.Controls.ReportSettings();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.gbDescription.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.GridViewFigureList)).BeginInit();
            this.SuspendLayout();
            // 
            // btnDone
            // 
            resources.ApplyResources(this.btnDone, "btnDone");
            this.btnDone.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnDone.Name = "btnDone";
            this.btnDone.UseVisualStyleBackColor = true;
            this.btnDone.Click += new System.EventHandler(this.btnDone_Click);
            // 
            // btnCreateReport
            // 
            resources.ApplyResources(this.btnCreateReport, "btnCreateReport");
            this.btnCreateReport.Name = "btnCreateReport";
            this.btnCreateReport.UseVisualStyleBackColor = true;
            this.btnCreateReport.Click += new System.EventHandler(this.btnCreateReport_Click);
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.btnFigureNames);
            this.groupBox2.Controls.Add(this.txtFigureStyles);
            this.groupBox2.Controls.Add(this.txtFigureSites);
            this.groupBox2.Controls.Add(this.btnSites);
            this.groupBox2.Controls.Add(this.btnFigureStyles);
            this.groupBox2.Controls.Add(this.cmbClosed);
            this.groupBox2.Controls.Add(this.cmbLotLine);
            this.groupBox2.Controls.Add(this.cmbBreakline);
            this.groupBox2.Controls.Add(this.chkFilterClosed);
            this.groupBox2.Controls.Add(this.chkFilterSite);
            this.groupBox2.Controls.Add(this.chkFilterStyle);
            this.groupBox2.Controls.Add(this.chkFilterLotLine);
            this.groupBox2.Controls.Add(this.chkFilterBreakline);
            this.groupBox2.Controls.Add(this.txtFigureNames);
            this.groupBox2.Controls.Add(this.chkFilterNames);
            this.groupBox2.Controls.Add(this.chkFilterArea);
            this.groupBox2.Controls.Add(this.btnSelectObjectToDefineArea);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // btnFigureNames
            // 
            resources.ApplyResources(this.btnFigureNames, "btnFigureNames");
            this.btnFigureNames.Name = "btnFigureNames";
            this.btnFigureNames.UseVisualStyleBackColor = true;
            this.btnFigureNames.Click += new System.EventHandler(this.btnFigureNames_Click);
            // 
            // txtFigureStyles
            // 
            resources.ApplyResources(this.txtFigureStyles, "txtFigureStyles");
            this.txtFigureStyles.Name = "txtFigureStyles";
            this.txtFigureStyles.TextChanged += new System.EventHandler(this.txtFigureStyles_TextChanged);
            // 
            // txtFigureSites
            // 
            resources.ApplyResources(this.txtFigureSites, "txtFigureSites");
            this.txtFigureSites.Name = "txtFigureSites";
            this.txtFigureSites.TextChanged += new System.EventHandler(this.txtFigureSites_TextChanged);
            // 
            // btnSites
            // 
            resources.ApplyResources(this.btnSites, "btnSites");
            this.btnSites.Name = "btnSites";
            this.btnSites.UseVisualStyleBackColor = true;
            this.btnSites.Click += new System.EventHandler(this.btnSites_Click);
            // 
            // btnFigureStyles
            // 
            resources.ApplyResources(this.btnFigureStyles, "btnFigureStyles");
            this.btnFigureStyles.Name = "btnFigureStyles";
            this.btnFigureStyles.UseVisualStyleBackColor = true;
            this.btnFigureStyles.Click += new System.EventHandler(this.btnFigureStyles_Click);
            // 
            // cmbClosed
            // 
            resources.ApplyResources(this.cmbClosed, "cmbClosed");
            this.cmbClosed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbClosed.FormattingEnabled = true;
            this.cmbClosed.Items.AddRange(new object[] {
            resources.GetString("cmbClosed.Items"),
            resources.GetString("cmbClosed.Items1")});
            this.cmbClosed.Name = "cmbClosed";
            this.cmbClosed.SelectionChangeCommitted += new System.EventHandler(this.cmbClosed_SelectionChangeCommitted);
            // 
            // cmbLotLine
            // 
            resources.ApplyResources(this.cmbLotLine, "cmbLotLine");
            this.cmbLotLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbLotLine.FormattingEnabled = true;
            this.cmbLotLine.Items.AddRange(new object[] {
            resources.GetString("cmbLotLine.Items"),
            resources.GetString("cmbLotLine.Items1")});
            this.cmbLotLine.Name = "cmbLotLine";
            this.cmbLotLine.SelectionChangeCommitted += new System.EventHandler(this.cmbLotLine_SelectionChangeCommitted);
            // 
            // cmbBreakline
            // 
            resources.ApplyResources(this.cmbBreakline, "cmbBreakline");
            this.cmbBreakline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbBreakline.FormattingEnabled = true;
            this.cmbBreakline.Items.AddRange(new object[] {
            resources.GetString("cmbBreakline.Items"),
            resources.GetString("cmbBreakline.Items1")});
            this.cmbBreakline.Name = "cmbBreakline";
            this.cmbBreakline.SelectionChangeCommitted += new System.EventHandler(this.cmbBreakline_SelectionChangeCommitted);
            // 
            // chkFilterClosed
            // 
            resources.ApplyResources(this.chkFilterClosed, "chkFilterClosed");
            this.chkFilterClosed.Name = "chkFilterClosed";
            this.chkFilterClosed.UseVisualStyleBackColor = true;
            this.chkFilterClosed.CheckedChanged += new System.EventHandler(this.chkFilterClosed_CheckedChanged);
            // 
            // chkFilterSite
            // 
            resources.ApplyResources(this.chkFilterSite, "chkFilterSite");
            this.chkFilterSite.Name = "chkFilterSite";
            this.chkFilterSite.UseVisualStyleBackColor = true;
            this.chkFilterSite.CheckedChanged += new System.EventHandler(this.chkFilterSite_CheckedChanged);
            // 
            // chkFilterStyle
            // 
            resources.ApplyResources(this.chkFilterStyle, "chkFilterStyle");
            this.chkFilterStyle.Name = "chkFilterStyle";
            this.chkFilterStyle.UseVisualStyleBackColor = true;
            this.chkFilterStyle.CheckedChanged += new System.EventHandler(this.chkFilterStyle_CheckedChanged);
            // 
            // chkFilterLotLine
            // 
            resources.ApplyResources(this.chkFilterLotLine, "chkFilterLotLine");
            this.chkFilterLotLine.Name = "chkFilterLotLine";
            this.chkFilterLotLine.UseVisualStyleBackColor = true;
            this.chkFilterLotLine.CheckedChanged += new System.EventHandler(this.chkFilterLotLine_CheckedChanged);
            // 
            // chkFilterBreakline
            // 
            resources.ApplyResources(this.chkFilterBreakline, "chkFilterBreakline");
            this.chkFilterBreakline.Name = "chkFilterBreakline";
            this.chkFilterBreakline.UseVisualStyleBackColor = true;
            this.chkFilterBreakline.CheckedChanged += new System.EventHandler(this.chkFilterBreakline_CheckedChanged);
            // 
            // txtFigureNames
            // 
            resources.ApplyResources(this.txtFigureNames, "txtFigureNames");
            this.txtFigureNames.Name = "txtFigureNames";
            this.txtFigureNames.TextChanged += new System.EventHandler(this.txtFigureNames_TextChanged);
            // 
            // chkFilterNames
            // 
            resources.ApplyResources(this.chkFilterNames, "chkFilterNames");
            this.chkFilterNames.Name = "chkFilterNames";
            this.chkFilterNames.UseVisualStyleBackColor = true;
            this.chkFilterNames.CheckedChanged += new System.EventHandler(this.chkFilterNames_CheckedChanged);
            // 
            // chkFilterArea
            // 
            resources.ApplyResources(this.chkFilterArea, "chkFilterArea");
            this.chkFilterArea.Name = "chkFilterArea";
            this.chkFilterArea.UseVisualStyleBackColor = true;
            this.chkFilterArea.CheckedChanged += new System.EventHandler(this.chkFilterArea_CheckedChanged);
            // 
            // btnSelectObjectToDefineArea
            // 
            resources.ApplyResources(this.btnSelectObjectToDefineArea, "btnSelectObjectToDefineArea");
            this.btnSelectObjectToDefineArea.Name = "btnSelectObjectToDefineArea";
            this.btnSelectObjectToDefineArea.UseVisualStyleBackColor = true;
            this.btnSelectObjectToDefineArea.Click += new System.EventHandler(this.btnSelectObjectToDefineArea_Click);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.rbFiguresinDbase);
            this.groupBox1.Controls.Add(this.btnSelectFromDrawing);
            this.groupBox1.Controls.Add(this.rbSelectFiguresInDwg);
            this.groupBox1.Controls.Add(this.rbFiguresInDwg);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // rbFiguresinDbase
            // 
            resources.ApplyResources(this.rbFiguresinDbase, "rbFiguresinDbase");
            this.rbFiguresinDbase.Checked = true;
            this.rbFiguresinDbase.Name = "rbFiguresinDbase";
            this.rbFiguresinDbase.TabStop = true;
            this.rbFiguresinDbase.UseVisualStyleBackColor = true;
            this.rbFiguresinDbase.CheckedChanged += new System.EventHandler(this.rbFiguresinDbase_CheckedChanged);
            // 
            // btnSelectFromDrawing
            // 
            resources.ApplyResources(this.btnSelectFromDrawing, "btnSelectFromDrawing");
            this.btnSelectFromDrawing.Name = "btnSelectFromDrawing";
            this.btnSelectFromDrawing.UseVisualStyleBackColor = true;
            this.btnSelectFromDrawing.Click += new System.EventHandler(this.btnSelectFromDrawing_Click);
            // 
            // rbSelectFiguresInDwg
            // 
            resources.ApplyResources(this.rbSelectFiguresInDwg, "rbSelectFiguresInDwg");
            this.rbSelectFiguresInDwg.Name = "rbSelectFiguresInDwg";
            this.rbSelectFiguresInDwg.UseVisualStyleBackColor = true;
            this.rbSelectFiguresInDwg.CheckedChanged += new System.EventHandler(this.rbSelectFiguresInDwg_CheckedChanged);
            // 
            // rbFiguresInDwg
            // 
            resources.ApplyResources(this.rbFiguresInDwg, "rbFiguresInDwg");
            this.rbFiguresInDwg.Name = "rbFiguresInDwg";
            this.rbFiguresInDwg.UseVisualStyleBackColor = true;
            this.rbFiguresInDwg.CheckedChanged += new System.EventHandler(this.rbFiguresInDwg_CheckedChanged);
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
            this.txtSurveyDatabase.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtSurveyDatabase.Name = "txtSurveyDatabase";
            // 
            // cmbSurveyDatabase
            // 
            this.cmbSurveyDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSurveyDatabase.FormattingEnabled = true;
            resources.ApplyResources(this.cmbSurveyDatabase, "cmbSurveyDatabase");
            this.cmbSurveyDatabase.Name = "cmbSurveyDatabase";
            this.cmbSurveyDatabase.Sorted = true;
            this.cmbSurveyDatabase.SelectedIndexChanged += new System.EventHandler(this.cmbSurveyDatabase_SelectedIndexChanged);
            // 
            // txtMessage
            // 
            resources.ApplyResources(this.txtMessage, "txtMessage");
            this.txtMessage.BackColor = System.Drawing.SystemColors.MenuBar;
            this.txtMessage.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtMessage.Name = "txtMessage";
            // 
            // gbDescription
            // 
            resources.ApplyResources(this.gbDescription, "gbDescription");
            this.gbDescription.Controls.Add(this.txtReportDescription);
            this.gbDescription.Name = "gbDescription";
            this.gbDescription.TabStop = false;
            // 
            // txtReportDescription
            // 
            resources.ApplyResources(this.txtReportDescription, "txtReportDescription");
            this.txtReportDescription.Name = "txtReportDescription";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.lblColumnGap);
            this.groupBox3.Controls.Add(this.txtColumnGap);
            this.groupBox3.Controls.Add(this.rbFixedColumnWidths);
            this.groupBox3.Controls.Add(this.rbCommaDelimited);
            this.groupBox3.Controls.Add(this.chkOutputToAscii);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // lblColumnGap
            // 
            resources.ApplyResources(this.lblColumnGap, "lblColumnGap");
            this.lblColumnGap.Name = "lblColumnGap";
            // 
            // txtColumnGap
            // 
            resources.ApplyResources(this.txtColumnGap, "txtColumnGap");
            this.txtColumnGap.Name = "txtColumnGap";
            this.txtColumnGap.TextChanged += new System.EventHandler(this.txtColumnGap_TextChanged);
            // 
            // rbFixedColumnWidths
            // 
            resources.ApplyResources(this.rbFixedColumnWidths, "rbFixedColumnWidths");
            this.rbFixedColumnWidths.Name = "rbFixedColumnWidths";
            this.rbFixedColumnWidths.UseVisualStyleBackColor = true;
            this.rbFixedColumnWidths.CheckedChanged += new System.EventHandler(this.rbFixedColumnWidths_CheckedChanged);
            // 
            // rbCommaDelimited
            // 
            resources.ApplyResources(this.rbCommaDelimited, "rbCommaDelimited");
            this.rbCommaDelimited.Checked = true;
            this.rbCommaDelimited.Name = "rbCommaDelimited";
            this.rbCommaDelimited.TabStop = true;
            this.rbCommaDelimited.UseVisualStyleBackColor = true;
            this.rbCommaDelimited.CheckedChanged += new System.EventHandler(this.cbCommaDelimited_CheckedChanged);
            // 
            // chkOutputToAscii
            // 
            resources.ApplyResources(this.chkOutputToAscii, "chkOutputToAscii");
            this.chkOutputToAscii.Name = "chkOutputToAscii";
            this.chkOutputToAscii.UseVisualStyleBackColor = true;
            this.chkOutputToAscii.CheckedChanged += new System.EventHandler(this.chkOutputToAscii_CheckedChanged);
            // 
            // groupBox5
            // 
            resources.ApplyResources(this.groupBox5, "groupBox5");
            this.groupBox5.Controls.Add(this.GridViewFigureList);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.TabStop = false;
            // 
            // GridViewFigureList
            // 
            this.GridViewFigureList.AllowUserToAddRows = false;
            this.GridViewFigureList.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.GridViewFigureList, "GridViewFigureList");
            this.GridViewFigureList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.GridViewFigureList.Name = "GridViewFigureList";
            this.GridViewFigureList.ReadOnly = true;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.GridViewFigureList.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.GridViewFigureList.RowHeadersVisible = false;
            // 
            // reportSettings
            // 
            resources.ApplyResources(this.reportSettings, "reportSettings");
            this.reportSettings.MinimumSize = new System.Drawing.Size(548, 195);
            this.reportSettings.Name = "reportSettings";
            this.reportSettings.Parent = this;
            // 
            // SurveyFigureReport
            // 
            this.AcceptButton = this.btnDone;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnDone;
            this.Controls.Add(this.groupBox5);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.reportSettings);
            this.Controls.Add(this.gbDescription);
            this.Controls.Add(this.txtMessage);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.btnDone);
            this.Controls.Add(this.btnCreateReport);
            this.MinimizeBox = false;
            this.Name = "SurveyFigureReport";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.SurveyFigureReport_Load);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.gbDescription.ResumeLayout(false);
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.GridViewFigureList)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion
	}
}
