namespace Autodesk.Civil.Custom
{
    partial class ProfileReport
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ProfileReport));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.gbDescription = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.Label();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.chkSagCurve = new System.Windows.Forms.CheckBox();
            this.chkCrestCurve = new System.Windows.Forms.CheckBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.GridViewProfiles = new System.Windows.Forms.DataGridView();
            this.Include = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.ProfileName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Description = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.StartingStation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EndingStation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.AlignmentName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.btnDone = new System.Windows.Forms.Button();
            this.reportSettings = new Autodesk.Civil.Custom.Controls.ReportSettings();
            this.tableLayoutPanel1.SuspendLayout();
            this.gbDescription.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.GridViewProfiles)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.gbDescription, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.groupBox2, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.groupBox1, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.reportSettings, 0, 3);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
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
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.chkSagCurve);
            this.groupBox2.Controls.Add(this.chkCrestCurve);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // chkSagCurve
            // 
            resources.ApplyResources(this.chkSagCurve, "chkSagCurve");
            this.chkSagCurve.Checked = true;
            this.chkSagCurve.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkSagCurve.Name = "chkSagCurve";
            this.chkSagCurve.UseVisualStyleBackColor = true;
            // 
            // chkCrestCurve
            // 
            resources.ApplyResources(this.chkCrestCurve, "chkCrestCurve");
            this.chkCrestCurve.Checked = true;
            this.chkCrestCurve.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkCrestCurve.Name = "chkCrestCurve";
            this.chkCrestCurve.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.GridViewProfiles);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // GridViewProfiles
            // 
            this.GridViewProfiles.AllowUserToAddRows = false;
            this.GridViewProfiles.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.GridViewProfiles, "GridViewProfiles");
            this.GridViewProfiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.GridViewProfiles.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Include,
            this.ProfileName,
            this.Description,
            this.StartingStation,
            this.EndingStation,
            this.AlignmentName});
            this.GridViewProfiles.Name = "GridViewProfiles";
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.GridViewProfiles.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.GridViewProfiles.RowHeadersVisible = false;
            this.GridViewProfiles.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.GridViewProfiles_CellValueChanged);
            this.GridViewProfiles.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.GridViewProfiles_CellEndEdit);
            this.GridViewProfiles.CurrentCellDirtyStateChanged += new System.EventHandler(this.GridViewProfiles_CurrentCellDirtyStateChanged);
            // 
            // Include
            // 
            this.Include.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            resources.ApplyResources(this.Include, "Include");
            this.Include.Name = "Include";
            this.Include.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Include.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // ProfileName
            // 
            this.ProfileName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.ProfileName, "ProfileName");
            this.ProfileName.Name = "ProfileName";
            this.ProfileName.ReadOnly = true;
            // 
            // Description
            // 
            this.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Description.FillWeight = 70F;
            resources.ApplyResources(this.Description, "Description");
            this.Description.Name = "Description";
            this.Description.ReadOnly = true;
            // 
            // StartingStation
            // 
            this.StartingStation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            resources.ApplyResources(this.StartingStation, "StartingStation");
            this.StartingStation.Name = "StartingStation";
            // 
            // EndingStation
            // 
            this.EndingStation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            resources.ApplyResources(this.EndingStation, "EndingStation");
            this.EndingStation.Name = "EndingStation";
            // 
            // AlignmentName
            // 
            this.AlignmentName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.AlignmentName, "AlignmentName");
            this.AlignmentName.Name = "AlignmentName";
            this.AlignmentName.ReadOnly = true;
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
            // reportSettings
            // 
            resources.ApplyResources(this.reportSettings, "reportSettings");
            this.reportSettings.Name = "reportSettings";
            this.reportSettings.Parent = this;
            // 
            // ProfileReport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.MinimizeBox = false;
            this.Name = "ProfileReport";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Load += new System.EventHandler(this.ProfileReport_Load);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.ProfileReport_FormClosed);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.gbDescription.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.GridViewProfiles)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.DataGridView GridViewProfiles;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnCreateReport;
        private System.Windows.Forms.Button btnDone;
        private Autodesk.Civil.Custom.Controls.ReportSettings reportSettings;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.CheckBox chkSagCurve;
        private System.Windows.Forms.CheckBox chkCrestCurve;
        private System.Windows.Forms.GroupBox gbDescription;
        private System.Windows.Forms.Label txtReportDescription;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Include;
        private System.Windows.Forms.DataGridViewTextBoxColumn ProfileName;
        private System.Windows.Forms.DataGridViewTextBoxColumn Description;
        private System.Windows.Forms.DataGridViewTextBoxColumn StartingStation;
        private System.Windows.Forms.DataGridViewTextBoxColumn EndingStation;
        private System.Windows.Forms.DataGridViewTextBoxColumn AlignmentName;
    }
}
