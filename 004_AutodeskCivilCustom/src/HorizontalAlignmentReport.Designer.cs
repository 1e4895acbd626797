using Autodesk.Civil.Custom.Controls;
using System.ComponentModel;
using System.Collections.Generic;
namespace Autodesk.Civil.Custom
{
    public partial class HorizontalAlignmentReport : System.Windows.Forms.Form
    {
        // Required designer variable.
        private System.ComponentModel.IContainer components = null;
        private Autodesk.Civil.Custom.Utilities.CtrlWindowState ctrlWindowState1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnCreateReport;
        private System.Windows.Forms.Button btnDone;
        private Autodesk.Civil.Custom.Controls.ReportSettings reportSettings;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.DataGridView GridViewAlignmentList;
        private System.Windows.Forms.DataGridViewCheckBoxColumn Include;
        private System.Windows.Forms.DataGridViewTextBoxColumn Name;
        private System.Windows.Forms.DataGridViewTextBoxColumn Description;
        private System.Windows.Forms.DataGridViewTextBoxColumn StartingStation;
        private System.Windows.Forms.DataGridViewTextBoxColumn EndingStation;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.RichTextBox txtReportDescription;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblColumnGap;
        private System.Windows.Forms.Button btnSelectFromDrawing;
        private System.Windows.Forms.TextBox txtTolerance;

        internal class AlignmentItem : System.IComparable<AlignmentItem>
        {

            #region Methods
            public AlignmentItem()
            {
            }

            #endregion

            #region Properties

            internal string Name { get; set; }
            internal bool Include { get; set; }
            internal Autodesk.Civil.Land.DatabaseServices.Alignment AlignmentObj { get; set; }
            internal double CurrentRawStartingStation { get; set; }
            internal double CurrentRawEndingStation { get; set; }
            #endregion

            #region IComparable<AlignmentItem> Members

            public int CompareTo(AlignmentItem other)
            {
                return this.Name.CompareTo(other.Name);
            }

            #endregion
        }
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.ctrlWindowState1 = new Utilities.CtrlWindowState();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.RichTextBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.GridViewAlignmentList = new System.Windows.Forms.DataGridView();
            this.Include = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.Name = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Description = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.StartingStation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EndingStation = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.reportSettings = new Controls.ReportSettings();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.btnDone = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.lblColumnGap = new System.Windows.Forms.Label();
            this.btnSelectFromDrawing = new System.Windows.Forms.Button();
            this.txtTolerance = new System.Windows.Forms.TextBox();
            this.groupBox6.SuspendLayout();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.GridViewAlignmentList)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            //
            // ctrlWindowState1
            //
            this.ctrlWindowState1.Parent = this;
            //
            // groupBox6
            //
            this.groupBox6.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox6.Controls.Add(this.txtReportDescription);
            this.groupBox6.Location = new System.Drawing.Point(18, 12);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.groupBox6.Size = new System.Drawing.Size(562, 59);
            this.groupBox6.TabIndex = 29;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "Create Report - Points on Alignment";
            //
            // txtReportDescription
            //
            this.txtReportDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.txtReportDescription.BackColor = System.Drawing.SystemColors.Control;
            this.txtReportDescription.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtReportDescription.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtReportDescription.Location = new System.Drawing.Point(11, 19);
            this.txtReportDescription.Name = "txtReportDescription";
            this.txtReportDescription.ReadOnly = true;
            this.txtReportDescription.Size = new System.Drawing.Size(539, 34);
            this.txtReportDescription.TabIndex = 1;
            this.txtReportDescription.Text = "Given the desired alignments and station ranges, this provides a report with any " +
                "COGO points on the selected alignments.";
            //
            // groupBox1
            //
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Controls.Add(this.GridViewAlignmentList);
            this.groupBox1.Location = new System.Drawing.Point(18, 77);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.groupBox1.Size = new System.Drawing.Size(562, 219);
            this.groupBox1.TabIndex = 30;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Alignment Selection";
            //
            // GridViewAlignmentList
            //
            this.GridViewAlignmentList.AllowUserToAddRows = false;
            this.GridViewAlignmentList.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.GridViewAlignmentList.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.GridViewAlignmentList.ColumnHeadersHeight = 21;
            this.GridViewAlignmentList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.GridViewAlignmentList.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Include,
            this.Name,
            this.Description,
            this.StartingStation,
            this.EndingStation});
            this.GridViewAlignmentList.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GridViewAlignmentList.Location = new System.Drawing.Point(3, 16);
            this.GridViewAlignmentList.Name = "GridViewAlignmentList";
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this.GridViewAlignmentList.RowHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.GridViewAlignmentList.RowHeadersVisible = false;
            this.GridViewAlignmentList.Size = new System.Drawing.Size(556, 200);
            this.GridViewAlignmentList.TabIndex = 0;
            this.GridViewAlignmentList.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.GridViewAlignmentList_CellEndEdit);
            //
            // Include
            //
            this.Include.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
            this.Include.HeaderText = "Include";
            this.Include.Name = "Include";
            this.Include.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Include.Width = 50;
            //
            // Name
            //
            this.Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Name.HeaderText = "Name";
            this.Name.Name = "Name";
            this.Name.ReadOnly = true;
            //
            // Description
            //
            this.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Description.HeaderText = "Description";
            this.Description.Name = "Description";
            this.Description.ReadOnly = true;
            //
            // StartingStation
            //
            this.StartingStation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.StartingStation.HeaderText = "Starting Station";
            this.StartingStation.Name = "StartingStation";
            //
            // EndingStation
            //
            this.EndingStation.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.EndingStation.HeaderText = "Ending Station";
            this.EndingStation.Name = "EndingStation";
            //
            // reportSettings
            //
            this.reportSettings.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.reportSettings.Location = new System.Drawing.Point(18, 340);
            this.reportSettings.Name = "reportSettings";
            this.reportSettings.Parent = this;
            this.reportSettings.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.reportSettings.Size = new System.Drawing.Size(562, 219);
            this.reportSettings.TabIndex = 32;
            //
            // panel1
            //
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.panel1.Controls.Add(this.btnCreateReport);
            this.panel1.Controls.Add(this.btnDone);
            this.panel1.Location = new System.Drawing.Point(223, 564);
            this.panel1.Name = "panel1";
            this.panel1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.panel1.Size = new System.Drawing.Size(357, 33);
            this.panel1.TabIndex = 33;
            //
            // btnCreateReport
            //
            this.btnCreateReport.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnCreateReport.Location = new System.Drawing.Point(142, 5);
            this.btnCreateReport.Name = "btnCreateReport";
            this.btnCreateReport.Size = new System.Drawing.Size(124, 22);
            this.btnCreateReport.TabIndex = 26;
            this.btnCreateReport.Text = "Create Report";
            this.btnCreateReport.UseVisualStyleBackColor = true;
            this.btnCreateReport.Click += new System.EventHandler(this.btnCreateReport_Click);
            //
            // btnDone
            //
            this.btnDone.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnDone.Location = new System.Drawing.Point(272, 5);
            this.btnDone.Name = "btnDone";
            this.btnDone.Size = new System.Drawing.Size(80, 22);
            this.btnDone.TabIndex = 25;
            this.btnDone.Text = "Done";
            this.btnDone.UseVisualStyleBackColor = true;
            this.btnDone.Click += new System.EventHandler(this.btnDone_Click);
            //
            // label1
            //
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label1.AutoSize = true;
            this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label1.Location = new System.Drawing.Point(26, 311);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(58, 13);
            this.label1.TabIndex = 44;
            this.label1.Text = "Tolerance:";
            //
            // lblColumnGap
            //
            this.lblColumnGap.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.lblColumnGap.AutoSize = true;
            this.lblColumnGap.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblColumnGap.Location = new System.Drawing.Point(461, 314);
            this.lblColumnGap.Name = "lblColumnGap";
            this.lblColumnGap.Size = new System.Drawing.Size(86, 13);
            this.lblColumnGap.TabIndex = 43;
            this.lblColumnGap.Text = "Select Alignment";
            //
            // btnSelectFromDrawing
            //
            this.btnSelectFromDrawing.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSelectFromDrawing.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnSelectFromDrawing.Location = new System.Drawing.Point(553, 309);
            this.btnSelectFromDrawing.Name = "btnSelectFromDrawing";
            this.btnSelectFromDrawing.Size = new System.Drawing.Size(22, 22);
            this.btnSelectFromDrawing.TabIndex = 42;
            this.btnSelectFromDrawing.UseVisualStyleBackColor = true;
            this.btnSelectFromDrawing.Click += new System.EventHandler(this.btnSelectFromDrawing_Click);
            //
            // txtTolerance
            //
            this.txtTolerance.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.txtTolerance.Location = new System.Drawing.Point(90, 309);
            this.txtTolerance.Name = "txtTolerance";
            this.txtTolerance.Size = new System.Drawing.Size(100, 20);
            this.txtTolerance.TabIndex = 41;
            this.txtTolerance.TextChanged += new System.EventHandler(this.txtTolerance_TextChanged);
            this.txtTolerance.Leave += new System.EventHandler(this.txtTolerance_Leave);
            //
            // HorizontalAlignmentReport
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(592, 603);
            this.Controls.Add(this.lblColumnGap);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnSelectFromDrawing);
            this.Controls.Add(this.txtTolerance);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.reportSettings);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.groupBox6);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(600, 630);
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.ShowIcon = false;
            this.Text = "Create Report - Points on Alignment";
            this.Load += new System.EventHandler(this.HorizontalAlignmentReport_Load);
            this.groupBox6.ResumeLayout(false);
            this.groupBox1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.GridViewAlignmentList)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
