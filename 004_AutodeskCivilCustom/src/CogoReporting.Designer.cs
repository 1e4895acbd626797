using System;
namespace Autodesk.Civil.Custom
{
    partial class CogoReporting
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CogoReporting));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.btnDone = new System.Windows.Forms.Button();
            this.gridViewPoints = new System.Windows.Forms.DataGridView();
            this.btnUnCheckPointGroups = new System.Windows.Forms.Button();
            this.btnCheckPointGroups = new System.Windows.Forms.Button();
            this.radioSelectPointsinDrawing = new System.Windows.Forms.RadioButton();
            this.radioPointGroup = new System.Windows.Forms.RadioButton();
            this.lstBoxPointGroups = new System.Windows.Forms.CheckedListBox();
            this.label1 = new System.Windows.Forms.Label();
            this.btnSelectPointsInDrawing = new System.Windows.Forms.Button();
            this.cmbUserDefinedProperties = new System.Windows.Forms.ComboBox();
            this.chkUserDefinedProperties = new System.Windows.Forms.CheckBox();
            this.txtDescription = new System.Windows.Forms.TextBox();
            this.chkDescription = new System.Windows.Forms.CheckBox();
            this.chkArea = new System.Windows.Forms.CheckBox();
            this.chkelevationRange = new System.Windows.Forms.CheckBox();
            this.btnSelectAreaObject = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.txtEndElevation = new System.Windows.Forms.TextBox();
            this.txtStartElevation = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.gbDescription = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.Label();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.txtPointName = new System.Windows.Forms.TextBox();
            this.chkPointName = new System.Windows.Forms.CheckBox();
            this.reportSettings = new Autodesk.Civil.Custom.Controls.ReportSettings();
            this.ctrlWindowState1 = new Autodesk.Civil.Custom.Utilities.CtrlWindowState();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridViewPoints)).BeginInit();
            this.groupBox3.SuspendLayout();
            this.gbDescription.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.btnCreateReport);
            this.panel1.Controls.Add(this.btnDone);
            this.panel1.Name = "panel1";
            // 
            // btnCreateReport
            // 
            resources.ApplyResources(this.btnCreateReport, "btnCreateReport");
            this.btnCreateReport.Name = "btnCreateReport";
            this.btnCreateReport.UseVisualStyleBackColor = true;
            this.btnCreateReport.Click += new System.EventHandler(this.btnCreateReport_Click);
            // 
            // btnDone
            // 
            resources.ApplyResources(this.btnDone, "btnDone");
            this.btnDone.Name = "btnDone";
            this.btnDone.UseVisualStyleBackColor = true;
            this.btnDone.Click += new System.EventHandler(this.btnDone_Click);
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
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.gridViewPoints.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.gridViewPoints.RowHeadersVisible = false;
            // 
            // btnUnCheckPointGroups
            // 
            resources.ApplyResources(this.btnUnCheckPointGroups, "btnUnCheckPointGroups");
            this.btnUnCheckPointGroups.Name = "btnUnCheckPointGroups";
            this.btnUnCheckPointGroups.UseVisualStyleBackColor = true;
            this.btnUnCheckPointGroups.Click += new System.EventHandler(this.btnUnCheckPointGroups_Click);
            // 
            // btnCheckPointGroups
            // 
            resources.ApplyResources(this.btnCheckPointGroups, "btnCheckPointGroups");
            this.btnCheckPointGroups.Name = "btnCheckPointGroups";
            this.btnCheckPointGroups.UseVisualStyleBackColor = true;
            this.btnCheckPointGroups.Click += new System.EventHandler(this.btnCheckPointGroups_Click);
            // 
            // radioSelectPointsinDrawing
            // 
            resources.ApplyResources(this.radioSelectPointsinDrawing, "radioSelectPointsinDrawing");
            this.radioSelectPointsinDrawing.Name = "radioSelectPointsinDrawing";
            this.radioSelectPointsinDrawing.TabStop = true;
            this.radioSelectPointsinDrawing.UseVisualStyleBackColor = true;
            this.radioSelectPointsinDrawing.CheckedChanged += new System.EventHandler(this.radioSelectPointsinDrawing_CheckedChanged);
            // 
            // radioPointGroup
            // 
            resources.ApplyResources(this.radioPointGroup, "radioPointGroup");
            this.radioPointGroup.Name = "radioPointGroup";
            this.radioPointGroup.TabStop = true;
            this.radioPointGroup.UseVisualStyleBackColor = true;
            this.radioPointGroup.CheckedChanged += new System.EventHandler(this.radioPointGroup_CheckedChanged);
            // 
            // lstBoxPointGroups
            // 
            this.lstBoxPointGroups.CheckOnClick = true;
            this.lstBoxPointGroups.FormattingEnabled = true;
            resources.ApplyResources(this.lstBoxPointGroups, "lstBoxPointGroups");
            this.lstBoxPointGroups.MultiColumn = true;
            this.lstBoxPointGroups.Name = "lstBoxPointGroups";
            this.lstBoxPointGroups.Sorted = true;
            this.lstBoxPointGroups.ThreeDCheckBoxes = true;
            this.lstBoxPointGroups.SelectedIndexChanged += new System.EventHandler(this.lstBoxPointGroups_SelectedIndexChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // btnSelectPointsInDrawing
            // 
            resources.ApplyResources(this.btnSelectPointsInDrawing, "btnSelectPointsInDrawing");
            this.btnSelectPointsInDrawing.Name = "btnSelectPointsInDrawing";
            this.btnSelectPointsInDrawing.UseVisualStyleBackColor = true;
            this.btnSelectPointsInDrawing.Click += new System.EventHandler(this.btnSelectPointsInDrawing_Click);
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
            // txtDescription
            // 
            resources.ApplyResources(this.txtDescription, "txtDescription");
            this.txtDescription.Name = "txtDescription";
            this.txtDescription.Leave += new System.EventHandler(this.txtDescription_Leave);
            this.txtDescription.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtDescription_KeyPress);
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
            // txtEndElevation
            // 
            resources.ApplyResources(this.txtEndElevation, "txtEndElevation");
            this.txtEndElevation.Name = "txtEndElevation";
            this.txtEndElevation.Leave += new System.EventHandler(this.txtEndElevation_Leave);
            this.txtEndElevation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtEndElevation_KeyPress);
            // 
            // txtStartElevation
            // 
            resources.ApplyResources(this.txtStartElevation, "txtStartElevation");
            this.txtStartElevation.Name = "txtStartElevation";
            this.txtStartElevation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtStartElevation_KeyPress);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Controls.Add(this.gridViewPoints);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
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
            // tabControl1
            // 
            resources.ApplyResources(this.tabControl1, "tabControl1");
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.ChangeTabColor);
            // 
            // tabPage1
            // 
            this.tabPage1.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage1.Controls.Add(this.lstBoxPointGroups);
            this.tabPage1.Controls.Add(this.btnUnCheckPointGroups);
            this.tabPage1.Controls.Add(this.btnCheckPointGroups);
            this.tabPage1.Controls.Add(this.btnSelectPointsInDrawing);
            this.tabPage1.Controls.Add(this.radioSelectPointsinDrawing);
            this.tabPage1.Controls.Add(this.label1);
            this.tabPage1.Controls.Add(this.radioPointGroup);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage2.Controls.Add(this.cmbUserDefinedProperties);
            this.tabPage2.Controls.Add(this.txtPointName);
            this.tabPage2.Controls.Add(this.chkUserDefinedProperties);
            this.tabPage2.Controls.Add(this.chkPointName);
            this.tabPage2.Controls.Add(this.chkArea);
            this.tabPage2.Controls.Add(this.btnSelectAreaObject);
            this.tabPage2.Controls.Add(this.txtDescription);
            this.tabPage2.Controls.Add(this.chkelevationRange);
            this.tabPage2.Controls.Add(this.label3);
            this.tabPage2.Controls.Add(this.chkDescription);
            this.tabPage2.Controls.Add(this.txtEndElevation);
            this.tabPage2.Controls.Add(this.txtStartElevation);
            this.tabPage2.Controls.Add(this.label2);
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
            // chkPointName
            // 
            resources.ApplyResources(this.chkPointName, "chkPointName");
            this.chkPointName.Name = "chkPointName";
            this.chkPointName.UseVisualStyleBackColor = true;
            this.chkPointName.CheckedChanged += new System.EventHandler(this.chkPointName_CheckedChanged);
            // 
            // reportSettings
            // 
            resources.ApplyResources(this.reportSettings, "reportSettings");
            this.reportSettings.Name = "reportSettings";
            this.reportSettings.Parent = this;
            // 
            // ctrlWindowState1
            // 
            this.ctrlWindowState1.Parent = this;
            // 
            // CogoReporting
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.gbDescription);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.reportSettings);
            this.Controls.Add(this.panel1);
            this.MinimizeBox = false;
            this.Name = "CogoReporting";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.CogoReporting_Load);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gridViewPoints)).EndInit();
            this.groupBox3.ResumeLayout(false);
            this.gbDescription.ResumeLayout(false);
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.ResumeLayout(false);
        }

        private Utilities.CtrlWindowState ctrlWindowState1;
        private System.Windows.Forms.DataGridView gridViewPoints;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnCreateReport;
        private System.Windows.Forms.Button btnDone;
        private System.Windows.Forms.ComboBox cmbUserDefinedProperties;
        private System.Windows.Forms.CheckBox chkUserDefinedProperties;
        private System.Windows.Forms.TextBox txtDescription;
        private System.Windows.Forms.CheckBox chkDescription;
        private System.Windows.Forms.CheckBox chkArea;
        private System.Windows.Forms.CheckBox chkelevationRange;
        private System.Windows.Forms.Button btnSelectAreaObject;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtEndElevation;
        private System.Windows.Forms.TextBox txtStartElevation;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button btnUnCheckPointGroups;
        private System.Windows.Forms.Button btnCheckPointGroups;
        private System.Windows.Forms.RadioButton radioSelectPointsinDrawing;
        private System.Windows.Forms.RadioButton radioPointGroup;
        private System.Windows.Forms.CheckedListBox lstBoxPointGroups;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnSelectPointsInDrawing;
        private Controls.ReportSettings reportSettings;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.GroupBox gbDescription;
        private System.Windows.Forms.Label txtReportDescription;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TextBox txtPointName;
        private System.Windows.Forms.CheckBox chkPointName;
    }
}
