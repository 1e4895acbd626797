namespace Autodesk.Civil.Custom
{
    partial class SurfaceFromEntities
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SurfaceFromEntities));
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.cmb_Existing = new System.Windows.Forms.ComboBox();
            this.gBoxApply = new System.Windows.Forms.GroupBox();
            this.cmb_SurfaceStyle = new System.Windows.Forms.ComboBox();
            this.txtSurfaceDesc = new System.Windows.Forms.TextBox();
            this.txt_Create = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.lblSurfaceDesc = new System.Windows.Forms.Label();
            this.rbtn_Existing = new System.Windows.Forms.RadioButton();
            this.rbtn_Create = new System.Windows.Forms.RadioButton();
            this.checkWeeding = new System.Windows.Forms.CheckBox();
            this.groupSupplementing = new System.Windows.Forms.GroupBox();
            this.txtMidOrdinateDist = new System.Windows.Forms.TextBox();
            this.txtSuppDistance = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.groupWeedingFactors = new System.Windows.Forms.GroupBox();
            this.txtWeedingAngle = new System.Windows.Forms.TextBox();
            this.txtWeedingDistance = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.chkCreatePointFiles = new System.Windows.Forms.CheckBox();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.gridLinework = new System.Windows.Forms.DataGridView();
            this.Select = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.Layer = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Linetype = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.MappedTo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.BreaklineName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lbl_datagridview = new System.Windows.Forms.Label();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btn_LoadSetup = new System.Windows.Forms.Button();
            this.btn_SaveSetup = new System.Windows.Forms.Button();
            this.gridPoints = new System.Windows.Forms.DataGridView();
            this.AddPoints = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.PointLayer = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.MapTo = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.PointDataGroup = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.label1 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.lblprogress = new System.Windows.Forms.Label();
            this.btn_Import = new System.Windows.Forms.Button();
            this.btn_Close = new System.Windows.Forms.Button();
            this.gbDescription = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.Label();
            this.ctrlWindowState1 = new Autodesk.Civil.Custom.Utilities.CtrlWindowState();
            this.gBoxApply.SuspendLayout();
            this.groupSupplementing.SuspendLayout();
            this.groupWeedingFactors.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridLinework)).BeginInit();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridPoints)).BeginInit();
            this.panel2.SuspendLayout();
            this.gbDescription.SuspendLayout();
            this.SuspendLayout();
            // 
            // cmb_Existing
            // 
            resources.ApplyResources(this.cmb_Existing, "cmb_Existing");
            this.cmb_Existing.FormattingEnabled = true;
            this.cmb_Existing.Name = "cmb_Existing";
            this.cmb_Existing.Sorted = true;
            // 
            // gBoxApply
            // 
            resources.ApplyResources(this.gBoxApply, "gBoxApply");
            this.gBoxApply.Controls.Add(this.cmb_SurfaceStyle);
            this.gBoxApply.Controls.Add(this.txtSurfaceDesc);
            this.gBoxApply.Controls.Add(this.txt_Create);
            this.gBoxApply.Controls.Add(this.cmb_Existing);
            this.gBoxApply.Controls.Add(this.label2);
            this.gBoxApply.Controls.Add(this.lblSurfaceDesc);
            this.gBoxApply.Controls.Add(this.rbtn_Existing);
            this.gBoxApply.Controls.Add(this.rbtn_Create);
            this.gBoxApply.Controls.Add(this.checkWeeding);
            this.gBoxApply.Controls.Add(this.groupSupplementing);
            this.gBoxApply.Controls.Add(this.groupWeedingFactors);
            this.gBoxApply.Controls.Add(this.chkCreatePointFiles);
            this.gBoxApply.Name = "gBoxApply";
            this.gBoxApply.TabStop = false;
            // 
            // cmb_SurfaceStyle
            // 
            resources.ApplyResources(this.cmb_SurfaceStyle, "cmb_SurfaceStyle");
            this.cmb_SurfaceStyle.FormattingEnabled = true;
            this.cmb_SurfaceStyle.Name = "cmb_SurfaceStyle";
            // 
            // txtSurfaceDesc
            // 
            resources.ApplyResources(this.txtSurfaceDesc, "txtSurfaceDesc");
            this.txtSurfaceDesc.Name = "txtSurfaceDesc";
            // 
            // txt_Create
            // 
            resources.ApplyResources(this.txt_Create, "txt_Create");
            this.txt_Create.Name = "txt_Create";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // lblSurfaceDesc
            // 
            resources.ApplyResources(this.lblSurfaceDesc, "lblSurfaceDesc");
            this.lblSurfaceDesc.Name = "lblSurfaceDesc";
            // 
            // rbtn_Existing
            // 
            resources.ApplyResources(this.rbtn_Existing, "rbtn_Existing");
            this.rbtn_Existing.Name = "rbtn_Existing";
            this.rbtn_Existing.TabStop = true;
            this.rbtn_Existing.UseVisualStyleBackColor = true;
            // 
            // rbtn_Create
            // 
            resources.ApplyResources(this.rbtn_Create, "rbtn_Create");
            this.rbtn_Create.Checked = true;
            this.rbtn_Create.Name = "rbtn_Create";
            this.rbtn_Create.TabStop = true;
            this.rbtn_Create.UseVisualStyleBackColor = true;
            this.rbtn_Create.CheckedChanged += new System.EventHandler(this.rbtn_Create_CheckedChanged);
            // 
            // checkWeeding
            // 
            resources.ApplyResources(this.checkWeeding, "checkWeeding");
            this.checkWeeding.Name = "checkWeeding";
            this.checkWeeding.UseVisualStyleBackColor = true;
            this.checkWeeding.CheckedChanged += new System.EventHandler(this.checkWeeding_CheckedChanged);
            // 
            // groupSupplementing
            // 
            this.groupSupplementing.Controls.Add(this.txtMidOrdinateDist);
            this.groupSupplementing.Controls.Add(this.txtSuppDistance);
            this.groupSupplementing.Controls.Add(this.label5);
            this.groupSupplementing.Controls.Add(this.label6);
            resources.ApplyResources(this.groupSupplementing, "groupSupplementing");
            this.groupSupplementing.Name = "groupSupplementing";
            this.groupSupplementing.TabStop = false;
            // 
            // txtMidOrdinateDist
            // 
            resources.ApplyResources(this.txtMidOrdinateDist, "txtMidOrdinateDist");
            this.txtMidOrdinateDist.Name = "txtMidOrdinateDist";
            this.txtMidOrdinateDist.TextChanged += new System.EventHandler(this.txtMidOrdinateDist_TextChanged);
            this.txtMidOrdinateDist.Leave += new System.EventHandler(this.txtMidOrdinateDist_Leave);
            // 
            // txtSuppDistance
            // 
            resources.ApplyResources(this.txtSuppDistance, "txtSuppDistance");
            this.txtSuppDistance.Name = "txtSuppDistance";
            this.txtSuppDistance.TextChanged += new System.EventHandler(this.txtSuppDistance_TextChanged);
            this.txtSuppDistance.Leave += new System.EventHandler(this.txtSuppDistance_Leave);
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // groupWeedingFactors
            // 
            this.groupWeedingFactors.Controls.Add(this.txtWeedingAngle);
            this.groupWeedingFactors.Controls.Add(this.txtWeedingDistance);
            this.groupWeedingFactors.Controls.Add(this.label4);
            this.groupWeedingFactors.Controls.Add(this.label3);
            resources.ApplyResources(this.groupWeedingFactors, "groupWeedingFactors");
            this.groupWeedingFactors.Name = "groupWeedingFactors";
            this.groupWeedingFactors.TabStop = false;
            // 
            // txtWeedingAngle
            // 
            resources.ApplyResources(this.txtWeedingAngle, "txtWeedingAngle");
            this.txtWeedingAngle.Name = "txtWeedingAngle";
            this.txtWeedingAngle.TextChanged += new System.EventHandler(this.txtWeedingAngle_TextChanged);
            this.txtWeedingAngle.Leave += new System.EventHandler(this.txtWeedingAngle_Leave);
            // 
            // txtWeedingDistance
            // 
            resources.ApplyResources(this.txtWeedingDistance, "txtWeedingDistance");
            this.txtWeedingDistance.Name = "txtWeedingDistance";
            this.txtWeedingDistance.TextChanged += new System.EventHandler(this.txtWeedingDistance_TextChanged);
            this.txtWeedingDistance.Leave += new System.EventHandler(this.txtWeedingDistance_Leave);
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // chkCreatePointFiles
            // 
            resources.ApplyResources(this.chkCreatePointFiles, "chkCreatePointFiles");
            this.chkCreatePointFiles.Name = "chkCreatePointFiles";
            this.chkCreatePointFiles.UseVisualStyleBackColor = true;
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.gridLinework, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.lbl_datagridview, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.gBoxApply, 0, 5);
            this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.gridPoints, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.label1, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.panel2, 0, 6);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // gridLinework
            // 
            this.gridLinework.AllowUserToAddRows = false;
            this.gridLinework.AllowUserToDeleteRows = false;
            this.gridLinework.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            resources.ApplyResources(this.gridLinework, "gridLinework");
            this.gridLinework.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.gridLinework.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Select,
            this.Layer,
            this.Linetype,
            this.MappedTo,
            this.BreaklineName});
            this.gridLinework.Name = "gridLinework";
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.gridLinework.RowHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.gridLinework.RowHeadersVisible = false;
            this.gridLinework.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.gridLinework_CellEndEdit);
            // 
            // Select
            // 
            this.Select.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Select.Frozen = true;
            resources.ApplyResources(this.Select, "Select");
            this.Select.Name = "Select";
            // 
            // Layer
            // 
            this.Layer.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.Layer, "Layer");
            this.Layer.Name = "Layer";
            this.Layer.ReadOnly = true;
            // 
            // Linetype
            // 
            this.Linetype.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.Linetype, "Linetype");
            this.Linetype.Name = "Linetype";
            this.Linetype.ReadOnly = true;
            // 
            // MappedTo
            // 
            this.MappedTo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.AppWorkspace;
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            dataGridViewCellStyle2.NullValue = "add to";
            this.MappedTo.DefaultCellStyle = dataGridViewCellStyle2;
            resources.ApplyResources(this.MappedTo, "MappedTo");
            this.MappedTo.Name = "MappedTo";
            this.MappedTo.ReadOnly = true;
            this.MappedTo.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // BreaklineName
            // 
            this.BreaklineName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.BreaklineName, "BreaklineName");
            this.BreaklineName.Name = "BreaklineName";
            // 
            // lbl_datagridview
            // 
            resources.ApplyResources(this.lbl_datagridview, "lbl_datagridview");
            this.lbl_datagridview.Name = "lbl_datagridview";
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.btn_LoadSetup);
            this.panel1.Controls.Add(this.btn_SaveSetup);
            this.panel1.Name = "panel1";
            // 
            // btn_LoadSetup
            // 
            resources.ApplyResources(this.btn_LoadSetup, "btn_LoadSetup");
            this.btn_LoadSetup.Name = "btn_LoadSetup";
            this.btn_LoadSetup.UseVisualStyleBackColor = true;
            this.btn_LoadSetup.Click += new System.EventHandler(this.btn_LoadSetup_Click);
            // 
            // btn_SaveSetup
            // 
            resources.ApplyResources(this.btn_SaveSetup, "btn_SaveSetup");
            this.btn_SaveSetup.Name = "btn_SaveSetup";
            this.btn_SaveSetup.UseVisualStyleBackColor = true;
            this.btn_SaveSetup.Click += new System.EventHandler(this.btn_SaveSetup_Click);
            // 
            // gridPoints
            // 
            this.gridPoints.AllowUserToAddRows = false;
            this.gridPoints.AllowUserToDeleteRows = false;
            resources.ApplyResources(this.gridPoints, "gridPoints");
            this.gridPoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.gridPoints.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.AddPoints,
            this.PointLayer,
            this.MapTo,
            this.PointDataGroup});
            this.gridPoints.Name = "gridPoints";
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.gridPoints.RowHeadersDefaultCellStyle = dataGridViewCellStyle3;
            this.gridPoints.RowHeadersVisible = false;
            this.gridPoints.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.gridPoints_CellEndEdit);
            // 
            // AddPoints
            // 
            this.AddPoints.Frozen = true;
            resources.ApplyResources(this.AddPoints, "AddPoints");
            this.AddPoints.Name = "AddPoints";
            // 
            // PointLayer
            // 
            this.PointLayer.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.PointLayer, "PointLayer");
            this.PointLayer.Name = "PointLayer";
            this.PointLayer.ReadOnly = true;
            // 
            // MapTo
            // 
            this.MapTo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.AppWorkspace;
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ButtonHighlight;
            dataGridViewCellStyle4.NullValue = "add to";
            this.MapTo.DefaultCellStyle = dataGridViewCellStyle4;
            resources.ApplyResources(this.MapTo, "MapTo");
            this.MapTo.Name = "MapTo";
            this.MapTo.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // PointDataGroup
            // 
            this.PointDataGroup.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.PointDataGroup, "PointDataGroup");
            this.PointDataGroup.Name = "PointDataGroup";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.lblprogress);
            this.panel2.Controls.Add(this.btn_Import);
            this.panel2.Controls.Add(this.btn_Close);
            this.panel2.Name = "panel2";
            // 
            // lblprogress
            // 
            resources.ApplyResources(this.lblprogress, "lblprogress");
            this.lblprogress.ForeColor = System.Drawing.SystemColors.Highlight;
            this.lblprogress.Name = "lblprogress";
            // 
            // btn_Import
            // 
            resources.ApplyResources(this.btn_Import, "btn_Import");
            this.btn_Import.Name = "btn_Import";
            this.btn_Import.UseVisualStyleBackColor = true;
            this.btn_Import.Click += new System.EventHandler(this.btn_Import_Click);
            this.btn_Import.Leave += new System.EventHandler(this.btn_Import_Leave);
            // 
            // btn_Close
            // 
            resources.ApplyResources(this.btn_Close, "btn_Close");
            this.btn_Close.Name = "btn_Close";
            this.btn_Close.UseVisualStyleBackColor = true;
            this.btn_Close.Click += new System.EventHandler(this.btn_Close_Click);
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
            // ctrlWindowState1
            // 
            this.ctrlWindowState1.Parent = this;
            // 
            // SurfaceFromEntities
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.gbDescription);
            this.Controls.Add(this.tableLayoutPanel1);
            this.MinimizeBox = false;
            this.Name = "SurfaceFromEntities";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.SurfaceFromEntities_Load);
            this.Shown += new System.EventHandler(this.SurfaceFromEntities_Shown);
            this.gBoxApply.ResumeLayout(false);
            this.gBoxApply.PerformLayout();
            this.groupSupplementing.ResumeLayout(false);
            this.groupSupplementing.PerformLayout();
            this.groupWeedingFactors.ResumeLayout(false);
            this.groupWeedingFactors.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gridLinework)).EndInit();
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gridPoints)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.gbDescription.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.ComboBox cmb_Existing;
        private System.Windows.Forms.GroupBox gBoxApply;
        private System.Windows.Forms.TextBox txt_Create;
        private System.Windows.Forms.RadioButton rbtn_Existing;
        private System.Windows.Forms.RadioButton rbtn_Create;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.DataGridView gridLinework;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btn_LoadSetup;
        private System.Windows.Forms.Button btn_SaveSetup;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Button btn_Close;
        private System.Windows.Forms.Button btn_Import;
        private System.Windows.Forms.DataGridView gridPoints;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblSurfaceDesc;
        private System.Windows.Forms.TextBox txtSurfaceDesc;
        private Autodesk.Civil.Custom.Utilities.CtrlWindowState ctrlWindowState1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cmb_SurfaceStyle;
        private System.Windows.Forms.DataGridViewCheckBoxColumn AddPoints;
        private System.Windows.Forms.DataGridViewTextBoxColumn PointLayer;
        private System.Windows.Forms.DataGridViewTextBoxColumn MapTo;
        private System.Windows.Forms.DataGridViewTextBoxColumn PointDataGroup;
        private System.Windows.Forms.GroupBox gbDescription;
        private System.Windows.Forms.Label txtReportDescription;
        private System.Windows.Forms.Label lbl_datagridview;
        private System.Windows.Forms.CheckBox chkCreatePointFiles;
        private System.Windows.Forms.GroupBox groupSupplementing;
        private System.Windows.Forms.TextBox txtMidOrdinateDist;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TextBox txtSuppDistance;
        private System.Windows.Forms.GroupBox groupWeedingFactors;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtWeedingAngle;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtWeedingDistance;
        private System.Windows.Forms.CheckBox checkWeeding;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Select;
        private System.Windows.Forms.DataGridViewTextBoxColumn Layer;
        private System.Windows.Forms.DataGridViewTextBoxColumn Linetype;
        private System.Windows.Forms.DataGridViewTextBoxColumn MappedTo;
        private System.Windows.Forms.DataGridViewTextBoxColumn BreaklineName;
        private System.Windows.Forms.Label lblprogress;
    }
}
