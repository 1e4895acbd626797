using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;

using Acad = Autodesk.AutoCAD.Interop;
using AcadCommon = Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

using AcMgd = Autodesk.AutoCAD.ApplicationServices.Application;
using AcDb = Autodesk.AutoCAD.DatabaseServices.DBObject;

using Autodesk.Civil.Land;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.Land.ApplicationServices;

using Autodesk.Civil.Survey;
using Autodesk.Civil.Survey.DatabaseServices;
using Autodesk.Civil.Survey.ApplicationServices;

using Autodesk.Civil.Roadway;
using Autodesk.Civil.Roadway.ApplicationServices;
using Autodesk.Civil.Roadway.DatabaseServices;

using Autodesk.Civil.Utilities;
using Autodesk.Civil.Geometry;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.ApplicationServices;

using Autodesk.Civil.Custom.Utilities;

#region Autodesk.Civil.Custom

namespace Autodesk.Civil.Custom {
    /// <summary>
    /// Dialog that searches for duplicate points and filters the points found
    /// </summary>
    public class PointSearch : System.Windows.Forms.Form {
        #region Class Data Members
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.DataGridView gridViewPoints;
        private Autodesk.Civil.Custom.Utilities.CtrlWindowState ctrlWindowState1;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Button btnZoomToPoints;
        private System.Windows.Forms.Button btnClearList;
        private System.Windows.Forms.ProgressBar progressBar;
        private Autodesk.Civil.Custom.Controls.ReportSettings reportSettings;
        private System.Windows.Forms.Button btnCreateReport;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.ComboBox cmbSurveyDatabase;
        private System.Windows.Forms.Label label2;
        internal System.Windows.Forms.TextBox txtSurveyDatabase;
        private System.Windows.Forms.RadioButton radioDrawingPoints;
        private System.Windows.Forms.RadioButton radioSurveyDatabasePoints;
        private System.Windows.Forms.Button btnDuplicatePointsSearch;
        private System.Windows.Forms.TextBox txtTolerance;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtPointName;
        private System.Windows.Forms.TextBox txtDescription;
        private System.Windows.Forms.TextBox txtEndElevation;
        private System.Windows.Forms.TextBox txtStartElevation;
        private System.Windows.Forms.CheckBox chkPointName;
        private System.Windows.Forms.ComboBox cmbUserDefinedProperties;
        private System.Windows.Forms.CheckBox chkUserDefinedProperties;
        private System.Windows.Forms.CheckBox chkDescription;
        private System.Windows.Forms.CheckBox chkArea;
        private System.Windows.Forms.CheckBox chkelevationRange;
        private System.Windows.Forms.Button btnSelectAreaObject;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblProgressMsg;
        private System.Windows.Forms.Label txtReportDescription;
        private System.Windows.Forms.TextBox txtVertTolerance;
        private System.Windows.Forms.CheckBox chkVertTolerance;
        private object SelectedObjectArea;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PointSearch));
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.panel3 = new System.Windows.Forms.Panel();
            this.btnZoomToPoints = new System.Windows.Forms.Button();
            this.btnClearList = new System.Windows.Forms.Button();
            this.gridViewPoints = new System.Windows.Forms.DataGridView();
            this.panel1 = new System.Windows.Forms.Panel();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.txtVertTolerance = new System.Windows.Forms.TextBox();
            this.cmbSurveyDatabase = new System.Windows.Forms.ComboBox();
            this.label2 = new System.Windows.Forms.Label();
            this.txtSurveyDatabase = new System.Windows.Forms.TextBox();
            this.radioDrawingPoints = new System.Windows.Forms.RadioButton();
            this.radioSurveyDatabasePoints = new System.Windows.Forms.RadioButton();
            this.btnDuplicatePointsSearch = new System.Windows.Forms.Button();
            this.txtTolerance = new System.Windows.Forms.TextBox();
            this.chkVertTolerance = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.txtPointName = new System.Windows.Forms.TextBox();
            this.txtDescription = new System.Windows.Forms.TextBox();
            this.txtEndElevation = new System.Windows.Forms.TextBox();
            this.txtStartElevation = new System.Windows.Forms.TextBox();
            this.chkPointName = new System.Windows.Forms.CheckBox();
            this.cmbUserDefinedProperties = new System.Windows.Forms.ComboBox();
            this.chkUserDefinedProperties = new System.Windows.Forms.CheckBox();
            this.chkDescription = new System.Windows.Forms.CheckBox();
            this.chkArea = new System.Windows.Forms.CheckBox();
            this.chkelevationRange = new System.Windows.Forms.CheckBox();
            this.btnSelectAreaObject = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblProgressMsg = new System.Windows.Forms.Label();
            this.reportSettings = new Autodesk.Civil.Custom.Controls.ReportSettings();
            this.ctrlWindowState1 = new Autodesk.Civil.Custom.Utilities.CtrlWindowState();
            this.tableLayoutPanel1.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.panel3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridViewPoints)).BeginInit();
            this.panel1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.SuspendLayout();
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.groupBox6, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.groupBox2, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.panel1, 1, 4);
            this.tableLayoutPanel1.Controls.Add(this.reportSettings, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.tabControl1, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.lblProgressMsg, 0, 4);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // groupBox6
            // 
            resources.ApplyResources(this.groupBox6, "groupBox6");
            this.tableLayoutPanel1.SetColumnSpan(this.groupBox6, 2);
            this.groupBox6.Controls.Add(this.txtReportDescription);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.TabStop = false;
            // 
            // txtReportDescription
            // 
            resources.ApplyResources(this.txtReportDescription, "txtReportDescription");
            this.txtReportDescription.Name = "txtReportDescription";
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.tableLayoutPanel1.SetColumnSpan(this.groupBox2, 2);
            this.groupBox2.Controls.Add(this.panel3);
            this.groupBox2.Controls.Add(this.gridViewPoints);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // panel3
            // 
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.Controls.Add(this.btnZoomToPoints);
            this.panel3.Controls.Add(this.btnClearList);
            this.panel3.Name = "panel3";
            // 
            // btnZoomToPoints
            // 
            resources.ApplyResources(this.btnZoomToPoints, "btnZoomToPoints");
            this.btnZoomToPoints.Name = "btnZoomToPoints";
            this.btnZoomToPoints.UseVisualStyleBackColor = true;
            this.btnZoomToPoints.Click += new System.EventHandler(this.btnZoomToPoints_Click);
            // 
            // btnClearList
            // 
            resources.ApplyResources(this.btnClearList, "btnClearList");
            this.btnClearList.Name = "btnClearList";
            this.btnClearList.UseVisualStyleBackColor = true;
            this.btnClearList.Click += new System.EventHandler(this.btnClearList_Click);
            // 
            // gridViewPoints
            // 
            this.gridViewPoints.AllowUserToAddRows = false;
            this.gridViewPoints.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.gridViewPoints, "gridViewPoints");
            this.gridViewPoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.gridViewPoints.Name = "gridViewPoints";
            this.gridViewPoints.ReadOnly = true;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.gridViewPoints.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.gridViewPoints.RowHeadersVisible = false;
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.progressBar);
            this.panel1.Controls.Add(this.btnCreateReport);
            this.panel1.Controls.Add(this.btnClose);
            this.panel1.Name = "panel1";
            // 
            // progressBar
            // 
            resources.ApplyResources(this.progressBar, "progressBar");
            this.progressBar.Name = "progressBar";
            // 
            // btnCreateReport
            // 
            resources.ApplyResources(this.btnCreateReport, "btnCreateReport");
            this.btnCreateReport.Name = "btnCreateReport";
            this.btnCreateReport.UseVisualStyleBackColor = true;
            this.btnCreateReport.Click += new System.EventHandler(this.btnCreateReport_Click);
            // 
            // btnClose
            // 
            resources.ApplyResources(this.btnClose, "btnClose");
            this.btnClose.Name = "btnClose";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // tabControl1
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.tabControl1, 2);
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.ChangeTabColor);
            // 
            // tabPage1
            // 
            this.tabPage1.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage1.Controls.Add(this.txtVertTolerance);
            this.tabPage1.Controls.Add(this.cmbSurveyDatabase);
            this.tabPage1.Controls.Add(this.label2);
            this.tabPage1.Controls.Add(this.txtSurveyDatabase);
            this.tabPage1.Controls.Add(this.radioDrawingPoints);
            this.tabPage1.Controls.Add(this.radioSurveyDatabasePoints);
            this.tabPage1.Controls.Add(this.btnDuplicatePointsSearch);
            this.tabPage1.Controls.Add(this.txtTolerance);
            this.tabPage1.Controls.Add(this.chkVertTolerance);
            this.tabPage1.Controls.Add(this.label1);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            // 
            // txtVertTolerance
            // 
            this.txtVertTolerance.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            resources.ApplyResources(this.txtVertTolerance, "txtVertTolerance");
            this.txtVertTolerance.Name = "txtVertTolerance";
            this.txtVertTolerance.TextChanged += new System.EventHandler(this.txtVertTolerance_TextChanged);
            this.txtVertTolerance.Leave += new System.EventHandler(this.txtVertTolerance_Leave);
            // 
            // cmbSurveyDatabase
            // 
            this.cmbSurveyDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSurveyDatabase.FormattingEnabled = true;
            resources.ApplyResources(this.cmbSurveyDatabase, "cmbSurveyDatabase");
            this.cmbSurveyDatabase.Name = "cmbSurveyDatabase";
            this.cmbSurveyDatabase.Sorted = true;
            this.cmbSurveyDatabase.SelectedIndexChanged += new System.EventHandler(this.cmbSurveyDatabase_IndexChanged);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // txtSurveyDatabase
            // 
            resources.ApplyResources(this.txtSurveyDatabase, "txtSurveyDatabase");
            this.txtSurveyDatabase.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtSurveyDatabase.Name = "txtSurveyDatabase";
            this.txtSurveyDatabase.ReadOnly = true;
            // 
            // radioDrawingPoints
            // 
            resources.ApplyResources(this.radioDrawingPoints, "radioDrawingPoints");
            this.radioDrawingPoints.Name = "radioDrawingPoints";
            this.radioDrawingPoints.TabStop = true;
            this.radioDrawingPoints.UseVisualStyleBackColor = true;
            this.radioDrawingPoints.CheckedChanged += new System.EventHandler(this.radioDrawingPoints_CheckedChanged);
            // 
            // radioSurveyDatabasePoints
            // 
            resources.ApplyResources(this.radioSurveyDatabasePoints, "radioSurveyDatabasePoints");
            this.radioSurveyDatabasePoints.Name = "radioSurveyDatabasePoints";
            this.radioSurveyDatabasePoints.TabStop = true;
            this.radioSurveyDatabasePoints.UseVisualStyleBackColor = true;
            this.radioSurveyDatabasePoints.CheckedChanged += new System.EventHandler(this.radioSurveyDatabasePoints_CheckedChanged);
            // 
            // btnDuplicatePointsSearch
            // 
            resources.ApplyResources(this.btnDuplicatePointsSearch, "btnDuplicatePointsSearch");
            this.btnDuplicatePointsSearch.Name = "btnDuplicatePointsSearch";
            this.btnDuplicatePointsSearch.UseVisualStyleBackColor = true;
            this.btnDuplicatePointsSearch.Click += new System.EventHandler(this.btnDuplicatePointsSearch_Click);
            // 
            // txtTolerance
            // 
            resources.ApplyResources(this.txtTolerance, "txtTolerance");
            this.txtTolerance.Name = "txtTolerance";
            this.txtTolerance.TextChanged += new System.EventHandler(this.txtTolerance_TextChanged);
            this.txtTolerance.Leave += new System.EventHandler(this.txtTolerance_Leave);
            // 
            // chkVertTolerance
            // 
            resources.ApplyResources(this.chkVertTolerance, "chkVertTolerance");
            this.chkVertTolerance.Name = "chkVertTolerance";
            this.chkVertTolerance.UseVisualStyleBackColor = true;
            this.chkVertTolerance.CheckedChanged += new System.EventHandler(this.chkVertTolerance_CheckedChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage2.Controls.Add(this.txtPointName);
            this.tabPage2.Controls.Add(this.txtDescription);
            this.tabPage2.Controls.Add(this.txtEndElevation);
            this.tabPage2.Controls.Add(this.txtStartElevation);
            this.tabPage2.Controls.Add(this.chkPointName);
            this.tabPage2.Controls.Add(this.cmbUserDefinedProperties);
            this.tabPage2.Controls.Add(this.chkUserDefinedProperties);
            this.tabPage2.Controls.Add(this.chkDescription);
            this.tabPage2.Controls.Add(this.chkArea);
            this.tabPage2.Controls.Add(this.chkelevationRange);
            this.tabPage2.Controls.Add(this.btnSelectAreaObject);
            this.tabPage2.Controls.Add(this.label3);
            this.tabPage2.Controls.Add(this.label4);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            // 
            // txtPointName
            // 
            resources.ApplyResources(this.txtPointName, "txtPointName");
            this.txtPointName.Name = "txtPointName";
            this.txtPointName.Leave += new System.EventHandler(this.txtPointName_Leave);
            this.txtPointName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtPointName_KeyPress);
            // 
            // txtDescription
            // 
            resources.ApplyResources(this.txtDescription, "txtDescription");
            this.txtDescription.Name = "txtDescription";
            this.txtDescription.Leave += new System.EventHandler(this.txtDescription_Leave);
            this.txtDescription.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtDescription_KeyPress);
            // 
            // txtEndElevation
            // 
            resources.ApplyResources(this.txtEndElevation, "txtEndElevation");
            this.txtEndElevation.Name = "txtEndElevation";
            this.txtEndElevation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtEndElevation_KeyPress);
            // 
            // txtStartElevation
            // 
            resources.ApplyResources(this.txtStartElevation, "txtStartElevation");
            this.txtStartElevation.Name = "txtStartElevation";
            this.txtStartElevation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtStartElevation_KeyPress);
            // 
            // chkPointName
            // 
            resources.ApplyResources(this.chkPointName, "chkPointName");
            this.chkPointName.Name = "chkPointName";
            this.chkPointName.UseVisualStyleBackColor = true;
            this.chkPointName.CheckedChanged += new System.EventHandler(this.chkPointName_CheckedChanged);
            // 
            // cmbUserDefinedProperties
            // 
            this.cmbUserDefinedProperties.AllowDrop = true;
            this.cmbUserDefinedProperties.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbUserDefinedProperties.FormattingEnabled = true;
            resources.ApplyResources(this.cmbUserDefinedProperties, "cmbUserDefinedProperties");
            this.cmbUserDefinedProperties.Name = "cmbUserDefinedProperties";
            this.cmbUserDefinedProperties.Sorted = true;
            this.cmbUserDefinedProperties.SelectedIndexChanged += new System.EventHandler(this.cmbUserDefinedProperties_SelectedIndexChanged);
            // 
            // chkUserDefinedProperties
            // 
            resources.ApplyResources(this.chkUserDefinedProperties, "chkUserDefinedProperties");
            this.chkUserDefinedProperties.Name = "chkUserDefinedProperties";
            this.chkUserDefinedProperties.UseVisualStyleBackColor = true;
            this.chkUserDefinedProperties.CheckedChanged += new System.EventHandler(this.chkUserDefinedProperties_CheckedChanged);
            // 
            // chkDescription
            // 
            resources.ApplyResources(this.chkDescription, "chkDescription");
            this.chkDescription.Name = "chkDescription";
            this.chkDescription.UseVisualStyleBackColor = true;
            this.chkDescription.CheckedChanged += new System.EventHandler(this.chkDescription_CheckedChanged);
            // 
            // chkArea
            // 
            resources.ApplyResources(this.chkArea, "chkArea");
            this.chkArea.Name = "chkArea";
            this.chkArea.UseVisualStyleBackColor = true;
            this.chkArea.CheckedChanged += new System.EventHandler(this.chkArea_CheckedChanged);
            // 
            // chkelevationRange
            // 
            resources.ApplyResources(this.chkelevationRange, "chkelevationRange");
            this.chkelevationRange.Name = "chkelevationRange";
            this.chkelevationRange.UseVisualStyleBackColor = true;
            this.chkelevationRange.CheckedChanged += new System.EventHandler(this.chkelevationRange_CheckedChanged);
            // 
            // btnSelectAreaObject
            // 
            resources.ApplyResources(this.btnSelectAreaObject, "btnSelectAreaObject");
            this.btnSelectAreaObject.Name = "btnSelectAreaObject";
            this.btnSelectAreaObject.UseVisualStyleBackColor = true;
            this.btnSelectAreaObject.Click += new System.EventHandler(this.btnSelectAreaObject_Click);
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // lblProgressMsg
            // 
            resources.ApplyResources(this.lblProgressMsg, "lblProgressMsg");
            this.lblProgressMsg.Name = "lblProgressMsg";
            // 
            // reportSettings
            // 
            this.tableLayoutPanel1.SetColumnSpan(this.reportSettings, 2);
            resources.ApplyResources(this.reportSettings, "reportSettings");
            this.reportSettings.Name = "reportSettings";
            this.reportSettings.Parent = this;
            // 
            // ctrlWindowState1
            // 
            this.ctrlWindowState1.Parent = this;
            // 
            // PointSearch
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.MinimizeBox = false;
            this.Name = "PointSearch";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.PointSearch_Load);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.groupBox6.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gridViewPoints)).EndInit();
            this.panel1.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion

        #region Popup Form
        /// <summary>
        /// Constructor - PointSearch
        /// </summary>
        public PointSearch() {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();
            // These handlers keep grid column header text, visibility and display order in step
            // with the report settings.
            reportSettings.ColumnEvent += new Autodesk.Civil.Custom.Controls.ColumnEventHandler(reportSettings_ColumnChanged);
            reportSettings.RowEvent += new Autodesk.Civil.Custom.Controls.RowEventHandler(reportSettings_RowChanged);
            // Each report row and its grid column are added as a pair using the same property
            // string. That string is the grid column name used for every cell lookup in this
            // class.
            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_PointNumber,
                LocalizedStrings.PointReport_Html_TblTitle_PointNumber, true);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_PointNumber,
                LocalizedStrings.PointReport_Html_TblTitle_PointNumber);

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_ClosestPointNumber,
                LocalizedStrings.PointReport_Html_TblTitle_ClosestPointNumber, true);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_ClosestPointNumber,
                LocalizedStrings.PointReport_Html_TblTitle_ClosestPointNumber);

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_PointName,
                LocalizedStrings.PointReport_Html_TblTitle_PointName, false);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_PointName,
                LocalizedStrings.PointReport_Html_TblTitle_PointName);
            // The point name column starts hidden to match its report row, which is added switched
            // off.
            gridViewPoints.Columns[LocalizedStrings.PointReport_Property_PointName].Visible = false;

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_ClosestPointName,
                LocalizedStrings.PointReport_Html_TblTitle_ClosestPointName, true);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_ClosestPointName,
                LocalizedStrings.PointReport_Html_TblTitle_ClosestPointName);

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_Northing,
                LocalizedStrings.PointReport_Html_TblTitle_Northing, true);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_Northing,
                LocalizedStrings.PointReport_Html_TblTitle_Northing);

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_Easting,
                LocalizedStrings.PointReport_Html_TblTitle_Easting, true);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_Easting,
                LocalizedStrings.PointReport_Html_TblTitle_Easting);

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_Elevation,
                LocalizedStrings.PointReport_Html_TblTitle_Elevation, true);
            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_Elevation,
                LocalizedStrings.PointReport_Html_TblTitle_Elevation);

            reportSettings.AddPropertyRow(
                LocalizedStrings.PointReport_Property_Description,
                LocalizedStrings.PointReport_Html_TblTitle_Description, true);

            gridViewPoints.Columns.Add(
                LocalizedStrings.PointReport_Property_Description,
                LocalizedStrings.PointReport_Html_TblTitle_Description);
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// PointSearch_Load
        /// </summary>
        private void PointSearch_Load(object sender, EventArgs e) {
            // When the COM initialisation fails, no projects or properties are listed and the
            // tolerance boxes keep their designer text. The control states below are still set.
            if (InitC3DCOM.InitCivil3D() == true) {
                //
                // read the folder for survey database projects
                //
                Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument oAeccSurveyDoc = InitC3DCOM.AeccSurveyDoc;
                oAeccSurveyDoc.Projects.GetWorkingFolder();

                Autodesk.AECC.Interop.Survey.AeccSurveyProjects oAeccProjs = oAeccSurveyDoc.Projects;
                for (int iProj = 0; iProj < oAeccProjs.Count; iProj++) {
                    Autodesk.AECC.Interop.Survey.AeccSurveyProject oAeccProj = oAeccProjs[iProj];
                    cmbSurveyDatabase.Items.Add(oAeccProj.Name);
                }
                if (oAeccProjs.Count > 0) {
                    cmbSurveyDatabase.SelectedIndex = 0;
                }

                //
                // read the user defined property names
                //
                string[] strUserDefinedPointProps = PointUtilities.GetPointUserDefinedPropertyNames();

                // The property names are listed in sorted order by the combo box.
                foreach (string strUserDefinedPointProp in strUserDefinedPointProps) {
                    if (strUserDefinedPointProp != null) {
                        cmbUserDefinedProperties.Items.Add(strUserDefinedPointProp);
                    } else {
                        // A null entry disables the property filter. Later non-null names are
                        // still added.
                        chkUserDefinedProperties.Enabled = false;
                    }
                }
                //
                // read and set the current precision value
                //
                txtTolerance.Text = GetCurrentPrecision();
                txtVertTolerance.Text = GetCurrentPrecision();
            }

            // Set after loading so the vertical check is on by default, matching the enabled
            // tolerance box.
            chkVertTolerance.Checked = true;
            txtVertTolerance.Enabled = true;
            txtDescription.Enabled = false;
            txtStartElevation.Enabled = false;
            txtEndElevation.Enabled = false;
            txtPointName.Enabled = false;
            btnSelectAreaObject.Enabled = false;
            cmbUserDefinedProperties.Enabled = false;
            // Raises radioDrawingPoints_CheckedChanged, which disables the database list.
            radioDrawingPoints.Checked = true;

            gridViewPoints.AutoSize = true;
            gridViewPoints.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            gridViewPoints.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells);
            progressBar.Visible = false;
            lblProgressMsg.Visible = false;
        }
        /// <summary>
        /// ChangeTabColor
        /// </summary>
        private void ChangeTabColor(object sender, System.Windows.Forms.DrawItemEventArgs e) {
            // Owner-drawn tab header. Any drawing exception is swallowed, so a failed draw leaves
            // the tab blank instead of raising.
            try {
                System.Drawing.Font TabFont;
                System.Drawing.Brush BackBrush = new System.Drawing.SolidBrush(System.Drawing.SystemColors.Control);
                System.Drawing.Brush ForeBrush = new System.Drawing.SolidBrush(System.Drawing.SystemColors.ControlText);

                // Get the item from the collection.
                if(e.Index == tabControl1.SelectedIndex) {
                    // A new font is created only for the selected tab. The other tabs use e.Font,
                    // which belongs to the event.
                    TabFont = new System.Drawing.Font(e.Font, System.Drawing.FontStyle.Regular);
                }
                else {
                    TabFont = e.Font;
                }
                string TabName = tabControl1.TabPages[e.Index].Text;

                // Set up a string format. Choices are GenericDefault and GenericTypographic.
                System.Drawing.StringFormat sf = new System.Drawing.StringFormat();
                sf.Alignment = System.Drawing.StringAlignment.Center;

                // Draw the background. 
                e.Graphics.FillRectangle(BackBrush, e.Bounds);

                // Draw the tab header text.
                System.Drawing.Rectangle r = e.Bounds;
                // Text is moved down 3 pixels and clipped to match.
                r = new System.Drawing.Rectangle(r.X, r.Y + 3, r.Width, r.Height - 3);
                e.Graphics.DrawString(TabName, TabFont, ForeBrush, r, sf);

                sf.Dispose();
                // Only the font created above is disposed. e.Font must not be disposed here
                // because it is not owned by this handler.
                if(e.Index == tabControl1.SelectedIndex) {
                    TabFont.Dispose();
                    BackBrush.Dispose();
                    ForeBrush.Dispose();
                }
                else {
                    BackBrush.Dispose();
                    ForeBrush.Dispose();
                }
            } catch { }
        }
        /// <summary>
        /// btnDuplicatePointsSearch_Click
        /// </summary>
        private void btnDuplicatePointsSearch_Click(object sender, EventArgs e) {
            // A tolerance that is not a positive number was only warned about while typing; the
            // search is refused with the same warning and the last results stay.
            if (!CalculationUtilities.IsPositiveNumber(txtTolerance.Text) || !CalculationUtilities.IsPositiveNumber(txtVertTolerance.Text)) {
                MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            //
            // clear out the grid view box
            //
            gridViewPoints.Rows.Clear();

            //
            // get the drawing points or the survey database points
            //
            Autodesk.AECC.Interop.UiLand.IAeccDocument oAeccDoc = InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Survey.AeccSurveyProject oAeccSurveyProj = null;

            bool bIsAltered = false;
            List<PointNEData> sortedPoints = new List<PointNEData>();
            if (radioDrawingPoints.Checked == true) {
                // The grid was already cleared above, so an empty drawing leaves an empty list.
                if (oAeccDoc.Points.Count == 0) {
                    MessageBox.Show(
                        LocalizedStrings.MsgForm_Err_NoDwgPoints,
                        LocalizedStrings.MsgForm_Title);
                    return;
                }
                progressBar.Maximum = oAeccDoc.Points.Count;
                progressBar.Minimum = 0;
                progressBar.Step = 1;
                progressBar.Visible = true;
                progressBar.Value = 0;
                lblProgressMsg.Text = "Reading Point Data:";
                lblProgressMsg.Visible = true;
                foreach (Autodesk.AECC.Interop.Land.AeccPoint oAeccPt in oAeccDoc.Points) {
                    PointNEData ptData = new PointNEData();
                    // A name that cannot be read is stored as empty. PointAlreadyAdded skips empty
                    // names.
                    try {
                        ptData.Name = oAeccPt.Name;
                    } catch {
                        ptData.Name = string.Empty;
                    }
                    ptData.Number = oAeccPt.Number;
                    ptData.Northing = oAeccPt.Northing;
                    ptData.Easting = oAeccPt.Easting;
                    ptData.Elevation = oAeccPt.Elevation;
                    ptData.Description = oAeccPt.FullDescription;
                    sortedPoints.Add(ptData);
                    progressBar.Value += 1;
                }
                // The duplicate sweep below depends on this order.
                sortedPoints.Sort();
            } else {
                int[] pointNumbers = null;

                Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument oAeccSurveyDoc = InitC3DCOM.AeccSurveyDoc;
                Autodesk.AECC.Interop.Survey.AeccSurveyProjects oAeccProjects = oAeccSurveyDoc.Projects;
                // Stops on the project whose name matches the combo box text. With no projects,
                // oAeccSurveyProj stays null and no points are read.
                for (int iProj = 0; iProj < oAeccProjects.Count; iProj++) {
                    oAeccSurveyProj = oAeccProjects[iProj];
                    if (cmbSurveyDatabase.Text == oAeccSurveyProj.Name) {
                        break;
                    }
                }
                if (oAeccSurveyProj != null) {
                    // The COM call returns an object that is cast to an int array of point
                    // numbers.
                    pointNumbers = (int[])oAeccSurveyProj.GetPointNumbers();
                    if (pointNumbers.Count() == 0) {
                        MessageBox.Show(
                            LocalizedStrings.MsgForm_Err_NoDbPoints,
                            LocalizedStrings.MsgForm_Title);
                        return;
                    }
                    progressBar.Maximum = pointNumbers.Length;
                    progressBar.Minimum = 0;
                    progressBar.Step = 1;
                    progressBar.Visible = true;
                    progressBar.Value = 0;
                    lblProgressMsg.Text = LocalizedStrings.PointSearch_Lbl_ReadingPoints;
                    lblProgressMsg.Visible = true;
                    foreach (int i in pointNumbers) {
                        PointNEData ptData = new PointNEData();
                        ptData.Number = i;
                        Autodesk.AECC.Interop.Survey.AeccSurveyPoint oAeccSvryPt = oAeccSurveyProj.GetPointByNumber(i);
                        try {
                            ptData.Name = oAeccSvryPt.Name;
                        } catch {
                            ptData.Name = string.Empty;
                        }
                        ptData.Number = oAeccSvryPt.Number;
                        ptData.Northing = oAeccSvryPt.Northing;
                        ptData.Easting = oAeccSvryPt.Easting;
                        ptData.Elevation = oAeccSvryPt.Elevation;
                        ptData.Description = oAeccSvryPt.Description;
                        sortedPoints.Add(ptData);
                        progressBar.Value += 1;
                    }
                    sortedPoints.Sort();
                }
            }
            // Nothing is searched when no points were read, for example when no project was found.
            if (sortedPoints.Count > 0) {
                progressBar.Maximum = sortedPoints.Count;
                progressBar.Minimum = 0;
                progressBar.Step = 1;
                progressBar.Visible = true;
                progressBar.Value = 0;
                lblProgressMsg.Text = LocalizedStrings.PointSearch_Lbl_Searching;

                //
                // find the differences
                //
                double dblTolerance = Convert.ToDouble(txtTolerance.Text);
                double dblVerticalTolerance = Convert.ToDouble(txtVertTolerance.Text);
                // Every search starts with an unshaded first group.
                bIsAltered = false;
                try {
                    List<PointNEData> possibleMatchPoints = new List<PointNEData>();
                    List<PointNEData> matchedPoints       = new List<PointNEData>();
                    PointNEData sortPt = new PointNEData();
                    // Sweep over the sorted list. Each point is compared only with the points
                    // after it, so every pair is tested once, from the lower index. The loop stops
                    // one short of the end because the last point has nothing after it to compare
                    // with.
                    for (int i = 0; i < sortedPoints.Count - 1; i++) {
                        // Row count before this point's matches are added, used below to tell
                        // whether this point produced any rows.
                        int nRowCount = gridViewPoints.Rows.Count;
                        int j = i;
                        // j starts at i + 1 after this line, so a point is never paired with
                        // itself.
                        sortPt = sortedPoints[j++];
                        possibleMatchPoints.Clear();
                        matchedPoints.Clear();
                        // Collects the points whose northing is within the horizontal tolerance
                        // above sortPt. This only works if sortedPoints is in ascending northing
                        // order, so the first point beyond the band ends the scan. Example:
                        // tolerance 0.01 and sortPt northing 100.000. A point at 100.008 is
                        // collected, and the scan stops at 100.012.
                        while ((sortedPoints[j].Northing - sortPt.Northing) <= dblTolerance) {
                            possibleMatchPoints.Add(sortedPoints[j]);
                            j++;
                            if (j >= sortedPoints.Count) break;
                        }

                        foreach (PointNEData ptDataMatchPoints in possibleMatchPoints) {
                            // The easting test is a cheap square box check. The exact circular
                            // test is the distance check below.
                            if (
                                Math.Abs(sortPt.Easting - ptDataMatchPoints.Easting) <= dblTolerance) {
                                // The elevation difference is tested only while the vertical
                                // tolerance box is checked. Otherwise any elevation matches.
                                if (chkVertTolerance.Checked) {
                                    if ((Math.Abs(sortPt.Elevation - ptDataMatchPoints.Elevation) <= dblVerticalTolerance)) {
                                        matchedPoints.Add(ptDataMatchPoints);
                                    }
                                } else {
                                    matchedPoints.Add(ptDataMatchPoints);
                                }
                            }
                        }
                        foreach (PointNEData ptData in matchedPoints) {
                            // True horizontal distance. Passing the box test is not enough.
                            // Example: dN = 0.008 and dE = 0.008 pass a 0.01 box, but the distance
                            // is 0.0113, so the pair is rejected.
                            double xydist = CalculationUtilities.Distance2D(sortPt.Easting, sortPt.Northing, ptData.Easting, ptData.Northing);
                            if (xydist <= dblTolerance) {
                                // Searches every grid row, in both orders, so a pair already
                                // listed as A–B is not added again as B–A.
                                bool bAlreadyAdded = PointAlreadyAdded(sortPt, ptData);
                                if (!bAlreadyAdded) {
                                    object[] rowData = null;
                                    string elevation = "";
                                    // Elevations at or below -35840 are written as an empty cell
                                    // instead of a number.
                                    if (sortPt.Elevation > -35840.0d) {
                                        elevation = FormattingUtilities.ConvertElevationToCurrentAmbientSetting(sortPt.Elevation).ToString();
                                    }
                                    // The cell order must match the order of the columns added in
                                    // the constructor: number, closest number, name, closest name,
                                    // northing, easting, elevation, description. Coordinates are
                                    // written in the current ambient format, and ApplyPointFilters
                                    // parses them back from this text.
                                    rowData = new object[]{
                                            sortPt.Number.ToString(),
                                             ptData.Number.ToString(),
                                            sortPt.Name,
                                            ptData.Name,
                                            FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(sortPt.Northing).ToString(),
                                            FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(sortPt.Easting).ToString(),
                                            elevation,
                                            sortPt.Description
                                        };
                                   int nRow= gridViewPoints.Rows.Add(rowData);
                                    // Rows of every second group are shaded so neighbouring groups
                                    // can be told apart.
                                    if (bIsAltered) {
                                        DataGridViewRow row = gridViewPoints.Rows[nRow];
                                        foreach (DataGridViewCell cell in row.Cells) {
                                            cell.Style.BackColor = Color.AntiqueWhite;
                                        }
                                    }
                                }
                            }
                        }
                        // The shading toggles only when this point added rows. Each group of
                        // matches for one point therefore gets the opposite background of the
                        // previous group.
                        if(nRowCount < gridViewPoints.Rows.Count)
                            bIsAltered = !bIsAltered;
                        progressBar.Value += 1;
                    }
                } catch { }
                finally {
                    lblProgressMsg.Visible = false;
                    progressBar.Visible = false;
                    // Runs whether or not the search completed, so the new rows follow the current
                    // filter settings.
                    ApplyPointFilters();
                }
            }


        }
        /// <summary>
        /// txtTolerance_TextChanged
        /// </summary>
        private void txtTolerance_TextChanged(object sender, EventArgs e) {
            // A trailing "." is let through so the user can type "1." on the way to "1.5". Invalid
            // text only raises a warning and is left in the box.
            if (txtTolerance.Text.Trim() != string.Empty && !txtTolerance.Text.EndsWith(".") && CalculationUtilities.IsPositiveNumber(txtTolerance.Text) == false) {
                MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
        }
        /// <summary>
        /// txtTolerance_Leave
        /// </summary>
        private void txtTolerance_Leave(object sender, EventArgs e) {
            if (txtTolerance.Text.Trim() == string.Empty) {
                txtTolerance.Text = "0.0";
                return;
            }
            // The two steps run in this order so that a lone "." becomes ".0" and then "0.0".
            // Example: "2." becomes "2.0", and ".5" becomes "0.5".
            if(txtTolerance.Text.EndsWith(".")) {
                txtTolerance.Text = txtTolerance.Text + "0";
            }
            if(txtTolerance.Text.StartsWith(".")) {
                txtTolerance.Text = "0" + txtTolerance.Text;
            }
        }
        /// <summary>
        /// txtVertTolerance_TextChanged
        /// </summary>
        private void txtVertTolerance_TextChanged(object sender, EventArgs e) {
            if (txtVertTolerance.Text.Trim() != string.Empty && !txtVertTolerance.Text.EndsWith(".") && CalculationUtilities.IsPositiveNumber(txtVertTolerance.Text) == false) {
                MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
        }
        /// <summary>
        /// txtVertTolerance_Leave
        /// </summary>
        private void txtVertTolerance_Leave(object sender, EventArgs e) {
            if (txtVertTolerance.Text.Trim() == string.Empty) {
                txtVertTolerance.Text = "0.0";
                return;
            }
            // Same normalisation as the horizontal tolerance. For example, "." ends up as "0.0".
            if(txtVertTolerance.Text.EndsWith(".")) {
                txtVertTolerance.Text = txtVertTolerance.Text + "0";
            }
            if(txtVertTolerance.Text.StartsWith(".")) {
                txtVertTolerance.Text = "0" + txtVertTolerance.Text;
            }
        }
        /// <summary>
        /// cmbSurveyDatabase_IndexChanged
        /// </summary>
        private void cmbSurveyDatabase_IndexChanged(object sender, EventArgs e) {
            Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument oAeccSurveyDoc = InitC3DCOM.AeccSurveyDoc;
            string projPth = oAeccSurveyDoc.Projects.GetWorkingFolder();
            txtSurveyDatabase.Text = projPth + "\\" + cmbSurveyDatabase.Text;
        }
        /// <summary>
        /// radioDrawingPoints_CheckedChanged
        /// </summary>
        private void radioDrawingPoints_CheckedChanged(object sender, EventArgs e) {
            if (radioDrawingPoints.Checked) {
                cmbSurveyDatabase.Enabled = false;
                radioSurveyDatabasePoints.Checked = false;
            }
        }
        /// <summary>
        /// radioSurveyDatabasePoints_CheckedChanged
        /// </summary>
        private void radioSurveyDatabasePoints_CheckedChanged(object sender, EventArgs e) {
            if (radioSurveyDatabasePoints.Checked) {
                cmbSurveyDatabase.Enabled = true;
                radioDrawingPoints.Checked = false;
            }
        }
        /// <summary>
        /// btnClose_Click
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e) {
            this.Close();
        }
        /// <summary>
        /// btnClearList_Click
        /// </summary>
        private void btnClearList_Click(object sender, EventArgs e) {
            gridViewPoints.Rows.Clear();
        }
        /// <summary>
        /// btnZoomToPoints_Click
        /// </summary>
        private void btnZoomToPoints_Click(object sender, EventArgs e) {
            double Yn = 0.0;
            double Xe = 0.0;
            double Ys = 0.0;
            double Xw = 0.0;
            int pointNum = 0;

            Autodesk.AECC.Interop.UiLand.IAeccApplication AeccApp = InitC3DCOM.AeccApp;
            // With several cells selected, zooms to the union of the bounding boxes of their rows'
            // points. Several cells in one row count as several selections of the same point.
            if (gridViewPoints.SelectedCells.Count > 1) {
                double dblYnMin = 0.0;
                double dblXeMin = 0.0;
                double dblYsMax = 0.0;
                double dblXwMax = 0.0;

                // The extents start from the first selected row's displayed northing and easting
                // text. They are then widened by each point's box.
                DataGridViewCell cell = gridViewPoints.SelectedCells[0];
                int curRow = cell.RowIndex;
                DataGridViewRow row = gridViewPoints.Rows[curRow];
                dblYnMin = Convert.ToDouble(row.Cells[LocalizedStrings.PointReport_Property_Northing].Value.ToString());
                dblYsMax = dblYnMin;
                dblXeMin = Convert.ToDouble(row.Cells[LocalizedStrings.PointReport_Property_Easting].Value.ToString());
                dblXwMax = dblXeMin;
                for (int i = 0; i < gridViewPoints.SelectedCells.Count; i++) {
                    cell = gridViewPoints.SelectedCells[i];
                    curRow = cell.RowIndex;
                    row = gridViewPoints.Rows[curRow];

                    // Cells[0] is the point number column by index. Reordering the display through
                    // the report settings does not change this index.
                    pointNum = Convert.ToInt32(row.Cells[0].Value.ToString());
                    try {
                        Autodesk.AECC.Interop.Land.AeccPoint oAeccPoint = PointUtilities.GetPointObjectByNumber(pointNum);
                        object ic;
                        object oc;
                        oAeccPoint.GetBoundingBox(out ic, out oc);
                        double[] ibox = new double[3];
                        ibox = (double[])ic;
                        double[] obox = new double[3];
                        obox = (double[])oc;
                        Yn = ibox[1];
                        Xe = ibox[0];
                        Ys = obox[1];
                        Xw = obox[0];
                    } catch { }
                    if (dblYnMin > Yn ) {
                        dblYnMin = Yn;
                    }
                    if (dblXeMin > Xe) {
                        dblXeMin = Xe;
                    }
                    if (dblYsMax < Ys) {
                        dblYsMax = Ys;
                    }
                    if (dblXwMax <Xw) {
                        dblXwMax = Xw;
                    }
                }
                // The minimum corner goes to lowerLeft and the maximum to upperRight, whatever the
                // Yn/Xe/Ys/Xw names suggest.
                Point3d lowerLeft  = new Point3d(dblXeMin, dblYnMin, 0.0);
                Point3d upperRight = new Point3d(dblXwMax, dblYsMax, 0.0);
                AeccApp.ZoomWindow(lowerLeft.ToArray(), upperRight.ToArray());
                return;
            }
            try {
                // A single selection zooms straight to the current row's point box. Any failure,
                // such as no current row or no point with that number, is ignored.
                DataGridViewRow selectedRow = gridViewPoints.CurrentRow;
                Autodesk.AECC.Interop.Land.AeccPoint oAeccPoint = PointUtilities.GetPointObjectByNumber(Convert.ToInt32(selectedRow.Cells[0].Value.ToString()));
                object icc;
                object occ;
                oAeccPoint.GetBoundingBox(out icc, out occ);
                AeccApp.ZoomWindow(icc, occ);
            }
            catch { }            
        }
        /// <summary>
        /// chkPointName_CheckedChanged
        /// </summary>
        private void chkPointName_CheckedChanged(object sender, EventArgs e) {
            if (chkPointName.Checked) {
                txtPointName.Enabled = true;
            } else {
                txtPointName.Enabled = false;
            }
            if (txtPointName.Enabled == false || PointNameSearchValidation()) {
                ApplyPointFilters();
            }
        }
        /// <summary>
        /// txtPointName_Leave
        /// </summary>
        private void txtPointName_Leave(object sender, EventArgs e) {
            ApplyPointFilters();
        }
        /// <summary>
        /// txtPointName_KeyPress
        /// </summary>
        private void txtPointName_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == (char)Keys.Return) {
                ApplyPointFilters();
            }
        }
        /// <summary>
        /// PointNameSearchValidation
        /// </summary>
        private bool PointNameSearchValidation() {
            int nInString = 0;
            int nAsterisks = 0;
            int nMaxAsterisks = 1;
            int nFound = -1;
            bool bInputOk = true;

            // Each comma-separated pattern is checked on its own.
            string[] strFilters = txtPointName.Text.Trim().Split(new char[] { ',' });
            foreach (string strFilter in strFilters) {
                nAsterisks = 0;
                nInString = 0;
                do {
                    nFound = strFilter.IndexOf("*", nInString);
                    if (nFound > -1) {
                        nInString = nFound + 1;
                        nAsterisks++;
                        // nMaxAsterisks is the limit of asterisks per pattern, here 1. For example,
                        // "A*" passes and "A*B*" is rejected. The break leaves only the asterisk
                        // scan of the current pattern.
                        if (nMaxAsterisks > -1 && nAsterisks > nMaxAsterisks) {
                            bInputOk = false;
                            break;
                        }
                    }
                } while (nFound > -1);
            }
            if (bInputOk == false) {
                MessageBox.Show(LocalizedStrings.PointSearch_Msg_DescriptionCheck,
                    LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK,   MessageBoxIcon.Error);

                // A rejected pattern clears the whole name box.
                txtPointName.Text = "";
            }
            return bInputOk;
        }
        /// <summary>
        /// chkDescription_CheckedChanged
        /// </summary>
        private void chkDescription_CheckedChanged(object sender, EventArgs e) {
            if (chkDescription.Checked) {
               txtDescription.Enabled = true;
            } else {
                txtDescription.Enabled = false;
            }
            ApplyPointFilters();
        }
        /// <summary>
        /// txtDescription_Leave
        /// </summary>
        private void txtDescription_Leave(object sender, EventArgs e) {
            ApplyPointFilters();
        }
        /// <summary>
        /// txtDescription_KeyPress
        /// </summary>
        private void txtDescription_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == (char)Keys.Return) {
                ApplyPointFilters();
            }
        }
        /// <summary>
        /// chkelevationRange_CheckedChanged
        /// </summary>
        private void chkelevationRange_CheckedChanged(object sender, EventArgs e) {
            if (chkelevationRange.Checked) {
                txtStartElevation.Enabled = true;
                txtEndElevation.Enabled = true;
                double MinElevation = 29028.0;
                double MaxElevation = -35840.0;

                // Blank bounds are filled from the rows currently in the grid, including hidden
                // ones. Text the user already typed is kept.
                if (txtStartElevation.Text == string.Empty) {
                    for (int i = 0; i < gridViewPoints.Rows.Count; i++) {
                        DataGridViewRow row = gridViewPoints.Rows[i];
                        // A blank elevation (a point without one) is left out.
                        if (Convert.ToString(row.Cells[LocalizedStrings.PointReport_Property_Elevation].Value) == string.Empty) {
                            continue;
                        }
                        double elevation = Convert.ToDouble(row.Cells[LocalizedStrings.PointReport_Property_Elevation].Value);
                        if(elevation < MinElevation) {
                            MinElevation = elevation;
                        }
                    }
                    // If the start value is still the initial 29028 (no rows), it falls back to
                    // 0.0. The same applies to -35840 for the end value below.
                    if (MinElevation == 29028.0) {
                        MinElevation = 0.0;
                    }
                    txtStartElevation.Text = FormattingUtilities.ConvertElevationToCurrentAmbientSetting(MinElevation).ToString();
                }
                if (txtEndElevation.Text == string.Empty) {
                    for (int i = 0; i < gridViewPoints.Rows.Count; i++) {
                        DataGridViewRow row = gridViewPoints.Rows[i];
                        // A blank elevation (a point without one) is left out.
                        if (Convert.ToString(row.Cells[LocalizedStrings.PointReport_Property_Elevation].Value) == string.Empty) {
                            continue;
                        }
                        double elevation = Convert.ToDouble(row.Cells[LocalizedStrings.PointReport_Property_Elevation].Value);
                        if (elevation > MaxElevation) {
                            MaxElevation = elevation;
                        }
                    }
                    if(MaxElevation == -35840.0) {
                        MaxElevation = 0.0;
                    }
                    txtEndElevation.Text = FormattingUtilities.ConvertElevationToCurrentAmbientSetting(MaxElevation).ToString();
                }
            } else {
                txtStartElevation.Enabled = false;
                txtEndElevation.Enabled = false;
            }
            ApplyPointFilters();
        }
        /// <summary>
        /// txtStartElevation_KeyPress
        /// </summary>
        private void txtStartElevation_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == (char)Keys.Return) {
                // Enter in the start box moves focus to the end box and refilters at once.
                txtEndElevation.Focus();
                ApplyPointFilters();
            }
        }
        /// <summary>
        /// txtEndElevation_KeyPress
        /// </summary>
        private void txtEndElevation_KeyPress(object sender, KeyPressEventArgs e) {
            if (e.KeyChar == (char)Keys.Return) {
                ApplyPointFilters();
            }
        }
        /// <summary>
        /// txtEndElevation_Leave
        /// </summary>
        private void txtEndElevation_Leave(object sender, EventArgs e) {
            ApplyPointFilters();
        }
        /// <summary>
        /// chkArea_CheckedChanged
        /// </summary>
        private void chkArea_CheckedChanged(object sender, EventArgs e) {
            if (chkArea.Checked) {
                btnSelectAreaObject.Enabled = true;
            } else {
                btnSelectAreaObject.Enabled = false;
            }
            ApplyPointFilters();
        }
        /// <summary>
        /// chkVertTolerance_CheckedChanged
        /// </summary>
        private void chkVertTolerance_CheckedChanged(object sender, EventArgs e) {
            if (chkVertTolerance.Checked) {
                txtVertTolerance.Enabled = true;
            } else {
                txtVertTolerance.Enabled = false;
            }
        }
        /// <summary>
        /// chkUserDefinedProperties_CheckedChanged
        /// </summary>
        private void chkUserDefinedProperties_CheckedChanged(object sender, EventArgs e) {
            if (chkUserDefinedProperties.Checked) {
                cmbUserDefinedProperties.Enabled = true;
            } else {
                cmbUserDefinedProperties.Enabled = false;
            }
            ApplyPointFilters();
        }
        /// <summary>
        /// cmbUserDefinedProperties_SelectedIndexChanged
        /// </summary>
        private void cmbUserDefinedProperties_SelectedIndexChanged(object sender, EventArgs e) {
            ApplyPointFilters();
        }

        /// <summary>
        /// btnSelectAreaObject_Click
        /// </summary>
        private void btnSelectAreaObject_Click(object sender, EventArgs e) {
            object ed;
            // Cleared first, so a failed or wrong pick leaves no area selected.
            SelectedObjectArea = null;
            ed = SelectionUtilities.SelectSingleObject(LocalizedStrings.PointSearch_Form_SelectAreaObject);
            if(ed != null) {
                try {
                    // Tries the closed-area types in turn: polyline, parcel segment, survey
                    // figure. A failed cast throws and moves on to the next type. Open objects are
                    // rejected with a message.
                    Polyline pl = (Polyline)ed;
                    if (pl.Closed) {
                        SelectedObjectArea = pl;
                    } else {
                        MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_AreaNotClosed, LocalizedStrings.PointReport_Msg_Title,
                                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                } catch {
                    try {
                        ParcelSegment pl = (ParcelSegment)ed;
                        if (pl.Closed) {
                            SelectedObjectArea = pl;
                        } else {
                            MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_AreaNotClosed, LocalizedStrings.PointReport_Msg_Title,
                                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    } catch {
                        try {
                            SurveyFigure pl = (SurveyFigure)ed;
                            if (pl.Closed) {
                                SelectedObjectArea = pl;
                            } else {
                                MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_AreaNotClosed, LocalizedStrings.PointReport_Msg_Title,
                                                MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                        } catch {
                            MessageBox.Show(LocalizedStrings.CogoPointReport_Msg_WrongObjectSelected, LocalizedStrings.PointReport_Msg_Title,
                                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }
                }
                // Filters are reapplied only after a valid closed object is picked.
                if (SelectedObjectArea != null) {
                    ApplyPointFilters();
                }
            }
        }
        /// <summary>
        /// ApplyPointFilters
        /// </summary>
        private void ApplyPointFilters() {
            // Recomputes the visibility of every grid row. The filters run in this order: name,
            // description, elevation range, user property, area. The first filter that fails hides
            // the row, and the rest are skipped for it.
            string strStartElevation = string.Empty;
            string strEndElevation = string.Empty;
            string strPropName = string.Empty;
            bool bFiltered = false;

            Autodesk.AECC.Interop.UiLand.IAeccDocument iAeccDoc = InitC3DCOM.AeccDoc;
            Autodesk.AECC.Interop.Land.IAeccDatabase iAeccDb = InitC3DCOM.AeccDb;
            string[] strDescFilter = new string[0];
            string[] strNameFilter = new string[0];

            if (chkelevationRange.Checked) {
                strStartElevation = txtStartElevation.Text.Trim();
                strEndElevation = txtEndElevation.Text.Trim();
                // Unparsable bounds abort before any row is touched, so the grid keeps its
                // previous visibility.
                if (ValidElevationValue(strStartElevation) == false || ValidElevationValue(strEndElevation) == false) {
                    MessageBox.Show(LocalizedStrings.PointSearch_Msg_ElevationCheck,
                        LocalizedStrings.PointReport_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return;
                }
            }
            // Any exception stops the pass. Rows not yet reached keep their previous visibility.
            try {
                if (chkPointName.Checked == true && txtPointName.Text.Trim() != string.Empty) {
                    strNameFilter = GeneralFunctions.GetFilter(txtPointName.Text.Trim());
                }
                if (chkDescription.Checked == true && txtDescription.Text.Trim() != string.Empty) {
                    strDescFilter = GeneralFunctions.GetFilter(txtDescription.Text.Trim());
                }
                for (int i = 0; i < gridViewPoints.Rows.Count; i++) {
                    bFiltered = false;
                    DataGridViewRow row = gridViewPoints.Rows[i];
                    int PointNumber  = Convert.ToInt32(row.Cells[LocalizedStrings.PointReport_Property_PointNumber].Value.ToString());
                    string PointName = row.Cells[LocalizedStrings.PointReport_Property_PointName].Value.ToString();
                    double Northing  = Convert.ToDouble(row.Cells[LocalizedStrings.PointReport_Property_Northing].Value.ToString());
                    double Easting   = Convert.ToDouble(row.Cells[LocalizedStrings.PointReport_Property_Easting].Value.ToString());
                    // A blank elevation (a point without one) lies outside every range.
                    string ElevationText = row.Cells[LocalizedStrings.PointReport_Property_Elevation].Value.ToString();
                    double Elevation = ElevationText == string.Empty ? double.MinValue : Convert.ToDouble(ElevationText);
                    string Description = row.Cells[LocalizedStrings.PointReport_Property_Description].Value.ToString();
                    bool bPointFound;

                    if (chkPointName.Checked == true && txtPointName.Text.Trim() != string.Empty) {
                        bPointFound = false;
                        // One matching pattern is enough to keep the row.
                        foreach (string strName in strNameFilter) {
                            bPointFound = PointUtilities.PointNameCheck(PointName, strName);
                            if (bPointFound) { break; }
                        }
                        if (bPointFound) {
                            gridViewPoints.Rows[i].Visible = true;
                        } else {
                            gridViewPoints.Rows[i].Visible = false;
                            bFiltered = true;
                        }
                    }
                    if (bFiltered == false && chkDescription.Checked == true && txtDescription.Text.Trim() != string.Empty) {
                        bPointFound = false;
                        foreach (string strDesc in strDescFilter) {
                            bPointFound = PointUtilities.PointDescriptionCheck(Description, strDesc);
                            if (bPointFound) { break; }
                        }
                        if (bPointFound) {
                            gridViewPoints.Rows[i].Visible = true;
                        } else {
                            gridViewPoints.Rows[i].Visible = false;
                            bFiltered = true;
                        }
                    }
                    // A row that passes the earlier filters is made visible again here when no
                    // range is set, which undoes hiding from an earlier pass.
                    if (bFiltered == false) {
                        if (chkelevationRange.Checked) {
                            if ((Elevation < Convert.ToDouble(strStartElevation)) || (Elevation > Convert.ToDouble(strEndElevation))) {
                                row.Visible = false;
                                bFiltered = true;
                            } else {
                                row.Visible = true;
                            }
                        } else {
                            row.Visible = true;
                        }
                    }
                    if (bFiltered == false && chkUserDefinedProperties.Checked == true) {
                        Autodesk.AECC.Interop.Land.AeccPoint oAeccPt = null;
                        strPropName = cmbUserDefinedProperties.Text;
                        if (strPropName != "") {
                            // Finds the drawing point by number with a full scan per row. When no
                            // drawing point has this number, oAeccPt stays null, the value read
                            // below throws, and the row is hidden.
                            foreach (Autodesk.AECC.Interop.Land.AeccPoint aeccPt in iAeccDoc.Points) {
                                if (PointNumber == aeccPt.Number) {
                                    oAeccPt = aeccPt;
                                    break;
                                }
                            }
                            Autodesk.AECC.Interop.Land.AeccUserDefinedPropertyClassifications udpClassifications = iAeccDb.PointUserDefinedPropertyClassifications;
                            foreach (Autodesk.AECC.Interop.Land.AeccUserDefinedPropertyClassification udpProps in udpClassifications) {
                                if (udpProps.Name == strPropName) {
                                    // A classification with no properties hides every row.
                                    if (udpProps.UserDefinedProperties.Count == 0) {
                                        row.Visible = false;
                                        bFiltered = true;
                                        break;
                                    }
                                    foreach (Autodesk.AECC.Interop.Land.AeccUserDefinedProperty prop in udpProps.UserDefinedProperties) {
                                        try {
                                            oAeccPt.GetUserDefinedPropertyValue(prop);
                                            row.Visible = true;
                                        } catch {
                                            // A property whose value cannot be read hides the row.
                                            row.Visible = false;
                                            bFiltered = true;
                                        }
                                    }
                                    break;
                                }
                            }
                        }

                    }
                    if (bFiltered == false && chkArea.Checked == true) {
                        bool bResides = false;
                        try {
                            // Any exception here, including when no area has been picked, counts
                            // as outside and hides the row.
                            bResides = GeneralFunctions.PointResidesWithinObject(Easting, Northing, SelectedObjectArea);
                        } catch { }
                        if (bResides == false) {
                            row.Visible = false;
                            bFiltered = true;
                        } else {
                            row.Visible = true;
                        }
                    }
                }
            } catch { }
        }
        /// <summary>
        /// btnCreateReport_Click
        /// </summary>
        private void btnCreateReport_Click(object sender, EventArgs e) {
            WriteReport();
        }
        /// <summary>
        /// GetCurrentPrecision - retrieves the current precision and returns as a System Unit dependant string value
        /// </summary>
        private string GetCurrentPrecision() {
            string tolerance = "";
            int i;
            Autodesk.AECC.Interop.Land.IAeccDatabase AeccSurveyDb = InitC3DCOM.AeccSurveyDb;
            int iPrec = AeccSurveyDb.Settings.DrawingSettings.AmbientSettings.CoordinateSettings.Precision.Value;
            // Builds a tolerance of one unit in the last displayed coordinate place, with the
            // culture's decimal separator as the search reads it. Example: precision 3 gives
            // "0.001". Precision 1 and precision 0 both give "0.1", because the loop then adds no
            // zeros.
            for (i = 0; i < iPrec - 1; i++) {
                tolerance = tolerance + "0";
            }
            tolerance = "0" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator + tolerance + "1";
            return tolerance;
        }
        /// <summary>
        /// ValidElevationValue
        /// </summary>
        private bool ValidElevationValue(string strCheck) {
            // Uses the same current-culture parse as ApplyPointFilters, so text accepted here also
            // converts there. An empty string fails.
            bool vflag = false;
            try {
                Convert.ToDouble(strCheck);
                vflag = true;
            } catch { }
            return vflag;
        }
        /// <summary>
        /// GetMaxMinElevation
        /// </summary>
        private void GetMaxMinElevation(out double MinElevation, out double MaxElevation) {
            // The starting values lie outside any real elevation, so the first point read replaces
            // both.
            MinElevation = 1e12;
            MaxElevation = -1e12;
            Autodesk.AECC.Interop.UiLand.IAeccDocument iAeccDoc = InitC3DCOM.AeccDoc;
            if (radioDrawingPoints.Checked) {
                for (int i = 0; i < iAeccDoc.Points.Count; i++) {
                    foreach (Autodesk.AECC.Interop.Land.AeccPoint oAeccPoint in iAeccDoc.Points) {
                        if (MinElevation > oAeccPoint.Elevation) {
                            MinElevation = oAeccPoint.Elevation;
                        }
                        if (MaxElevation < oAeccPoint.Elevation) {
                            MaxElevation = oAeccPoint.Elevation;
                        }
                    }
                }
            } else {
                Autodesk.AECC.Interop.Survey.AeccSurveyProject oAeccSurveyProj = null;
                Autodesk.AECC.Interop.Survey.AeccSurveyPoint oAeccSurveyPoint = null;

                Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument oAeccSurveyDoc = InitC3DCOM.AeccSurveyDoc;
                Autodesk.AECC.Interop.Survey.AeccSurveyProjects oAeccProjects = oAeccSurveyDoc.Projects;
                for (int iProj = 0; iProj < oAeccProjects.Count; iProj++) {
                    oAeccSurveyProj = oAeccProjects[iProj];
                    if (cmbSurveyDatabase.Text == oAeccSurveyProj.Name) {
                        break;
                    }
                }
                int[] ptNos = (int[])oAeccSurveyProj.GetPointNumbers();
                foreach (int i in ptNos) {
                    oAeccSurveyPoint = oAeccSurveyProj.GetPointByNumber(i);
                    if (MinElevation > oAeccSurveyPoint.Elevation) {
                        MinElevation = oAeccSurveyPoint.Elevation;
                    }
                    if (MaxElevation < oAeccSurveyPoint.Elevation) {
                        MaxElevation = oAeccSurveyPoint.Elevation;
                    }
                }
            }
        }
        /// <summary>
        /// PointAlreadyAdded
        /// </summary>
        private bool PointAlreadyAdded(PointNEData pt, PointNEData ptMatch) {
            bool ret = false;
            for (int i = 0; i < gridViewPoints.Rows.Count; i++) {
                DataGridViewRow row = gridViewPoints.Rows[i];
                // A point number above zero identifies the pair. Otherwise the names are compared.
                if (pt.Number > 0) {
                    try {
                        int currentPtNumber    = Convert.ToInt32(row.Cells[LocalizedStrings.PointReport_Property_PointNumber].Value.ToString());
                        int currentMatchPtNo   = Convert.ToInt32(row.Cells[LocalizedStrings.PointReport_Property_ClosestPointNumber].Value.ToString());
                        if (pt.Number == currentPtNumber && ptMatch.Number == currentMatchPtNo ||
                            pt.Number == currentMatchPtNo && ptMatch.Number == currentPtNumber) {
                            ret = true;
                            break;
                        }
                    } catch { }
                } else {
                    try {
                        string currentPtName = row.Cells[LocalizedStrings.PointReport_Property_PointName].Value.ToString();
                        string currentMatchPtName = row.Cells[LocalizedStrings.PointReport_Property_ClosestPointName].Value.ToString();
                        // Rows with an empty name or closest name never count as a duplicate by
                        // name. Points whose name could not be read (stored as empty) are
                        // therefore never matched this way.
                        if (currentPtName != "" && currentMatchPtName != "") {
                            if (pt.Name == currentPtName && ptMatch.Name == currentMatchPtName ||
                                pt.Name == currentMatchPtName && ptMatch.Name == currentPtName)
                            {
                                ret = true;
                                break;
                            }
                        }
                    } catch { }
                }
            }
            return ret;
        }
        /// <summary>
        /// ChangeRowBackColor
        /// </summary>
        private void ChangeRowBackColor(System.Drawing.Color color, DataGridView grid, int ptNum) {
            for (int i = 0; i < grid.Rows.Count; i++) {
                DataGridViewRow row = grid.Rows[i];
                foreach (DataGridViewCell cell in row.Cells) {
                    cell.Style.BackColor = color;
                }
            }
        }
        /// <summary>
        /// WriteReport - writes an HTML report of the listed points
        /// </summary>
        private void WriteReport() {
            // Writes the report to the settings' temporary HTML file. It is opened by
            // GenerateReport at the end.
            HTMLReportWriter writer = new HTMLReportWriter(reportSettings.TempHTMLFile);

            writer.HtmlBegin();
            writer.RenderHeader(LocalizedStrings.PointSearch_Html_Title);
            writer.BodyBegin();
            writer.RenderH(LocalizedStrings.PointSearch_Html_Title, 1, "center");
            writer.RenderUserSetting();
            writer.RenderDateInfo();
            List<string> headers = new List<string>();
            // Columns and their order come from the report settings, not from the grid. The values
            // are the header texts.
            Dictionary<string, string> rowList = reportSettings.GetReportSettings();
            foreach(KeyValuePair<string, string> keyval in rowList) {
                headers.Add(keyval.Value);
            }
            // RowCount includes rows hidden by the filters, so filtered-out pairs are written too.
            List<string>[] rowValues = new List<string>[gridViewPoints.RowCount];
            for(int i = 0; i < gridViewPoints.RowCount; i++) {
                DataGridViewRow gridRow = gridViewPoints.Rows[i];
                rowValues[i] = new List<string>();
                foreach(KeyValuePair<string, string> keyval in rowList) {
                    try {
                        // Grid column names must equal the report keys with spaces turned into
                        // underscores. A key with no such column adds no cell to that row.
                        rowValues[i].Add(gridRow.Cells[keyval.Key.Replace(" ", "_")].Value.ToString());
                    } catch {}
                }
            }
            writer.RenderBr();
            writer.TableBegin("1", "100%");
            writer.TrBegin();
            foreach(string val in headers) {
                writer.RenderTd(val, true, "center", null, null, null, null);
            }
            writer.TrEnd();
            for(int i = 0; i < gridViewPoints.RowCount; i++) {
                writer.TrBegin();
                foreach(string val in rowValues[i]) {
                    writer.RenderTd(val, false, "center", null, null, null, null);
                }
                writer.TrEnd();
            }
            writer.TableEnd();
            writer.RenderBr();

            writer.BodyEnd();
            writer.HtmlEnd();
            // Called only after HtmlEnd, so the file is complete when it is shown.
            reportSettings.GenerateReport();
        }
        /// <summary>
        /// Handles column events from ReportSettings
        /// </summary>
        void reportSettings_ColumnChanged(object sender, Autodesk.Civil.Custom.Controls.ColumnEventArgs e) {
            // e.ColumnName is the property string used as the grid column name in the constructor.
            gridViewPoints.Columns[e.ColumnName].HeaderText = e.ColumnHeader;
            gridViewPoints.Columns[e.ColumnName].Visible = e.ColumnDisplayed;
        }
        /// <summary>
        /// Handles row events from reportSettings.
        /// </summary>
        void reportSettings_RowChanged(object sender, Autodesk.Civil.Custom.Controls.RowEventArgs e) {
            gridViewPoints.Columns[e.ColumnName].DisplayIndex = e.NewDisplayIndex;
        }
        #endregion
    }
}
#endregion
