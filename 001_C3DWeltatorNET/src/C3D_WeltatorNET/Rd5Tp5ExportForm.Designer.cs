namespace C3D_WeltatorNET
{
    partial class Rd5Tp5ExportForm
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
            this.grpSel = new System.Windows.Forms.GroupBox();
            this.btnCorrSurf = new System.Windows.Forms.Button();
            this.btnProf = new System.Windows.Forms.Button();
            this.btnAlign = new System.Windows.Forms.Button();
            this.cbCorr = new System.Windows.Forms.ComboBox();
            this.cbProf = new System.Windows.Forms.ComboBox();
            this.cbAlign = new System.Windows.Forms.ComboBox();
            this.lblCorr = new System.Windows.Forms.Label();
            this.lblProf = new System.Windows.Forms.Label();
            this.lblAlign = new System.Windows.Forms.Label();
            this.grpBoxExport = new System.Windows.Forms.GroupBox();
            this.btnRD5 = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.tbRD5 = new System.Windows.Forms.TextBox();
            this.btnTP5 = new System.Windows.Forms.Button();
            this.tbTP5 = new System.Windows.Forms.TextBox();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.radioBtnSlope = new System.Windows.Forms.RadioButton();
            this.radioBtnVertDist = new System.Windows.Forms.RadioButton();
            this.grpBoxTO = new System.Windows.Forms.GroupBox();
            this.lblSegMode = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.grpSel.SuspendLayout();
            this.grpBoxExport.SuspendLayout();
            this.grpBoxTO.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpSel
            // 
            this.grpSel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grpSel.Controls.Add(this.btnCorrSurf);
            this.grpSel.Controls.Add(this.btnProf);
            this.grpSel.Controls.Add(this.btnAlign);
            this.grpSel.Controls.Add(this.cbCorr);
            this.grpSel.Controls.Add(this.cbProf);
            this.grpSel.Controls.Add(this.cbAlign);
            this.grpSel.Controls.Add(this.lblCorr);
            this.grpSel.Controls.Add(this.lblProf);
            this.grpSel.Controls.Add(this.lblAlign);
            this.grpSel.Location = new System.Drawing.Point(8, 8);
            this.grpSel.Name = "grpSel";
            this.grpSel.Size = new System.Drawing.Size(325, 168);
            this.grpSel.TabIndex = 0;
            this.grpSel.TabStop = false;
            this.grpSel.Text = "Selection";
            // 
            // btnCorrSurf
            // 
            this.btnCorrSurf.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnCorrSurf.Location = new System.Drawing.Point(293, 136);
            this.btnCorrSurf.Name = "btnCorrSurf";
            this.btnCorrSurf.Size = new System.Drawing.Size(24, 24);
            this.btnCorrSurf.TabIndex = 2;
            this.btnCorrSurf.UseVisualStyleBackColor = true;
            this.btnCorrSurf.Click += new System.EventHandler(this.btnCorrSurf_Click);
            // 
            // btnProf
            // 
            this.btnProf.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnProf.Location = new System.Drawing.Point(293, 88);
            this.btnProf.Name = "btnProf";
            this.btnProf.Size = new System.Drawing.Size(24, 24);
            this.btnProf.TabIndex = 2;
            this.btnProf.UseVisualStyleBackColor = true;
            this.btnProf.Click += new System.EventHandler(this.btnProf_Click);
            // 
            // btnAlign
            // 
            this.btnAlign.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnAlign.Location = new System.Drawing.Point(293, 40);
            this.btnAlign.Name = "btnAlign";
            this.btnAlign.Size = new System.Drawing.Size(24, 24);
            this.btnAlign.TabIndex = 2;
            this.btnAlign.UseVisualStyleBackColor = true;
            this.btnAlign.Click += new System.EventHandler(this.btnAlign_Click);
            // 
            // cbCorr
            // 
            this.cbCorr.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cbCorr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbCorr.FormattingEnabled = true;
            this.cbCorr.Location = new System.Drawing.Point(8, 137);
            this.cbCorr.Name = "cbCorr";
            this.cbCorr.Size = new System.Drawing.Size(277, 21);
            this.cbCorr.TabIndex = 1;
            // 
            // cbProf
            // 
            this.cbProf.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cbProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbProf.FormattingEnabled = true;
            this.cbProf.Location = new System.Drawing.Point(8, 89);
            this.cbProf.Name = "cbProf";
            this.cbProf.Size = new System.Drawing.Size(277, 21);
            this.cbProf.TabIndex = 1;
            // 
            // cbAlign
            // 
            this.cbAlign.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cbAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbAlign.FormattingEnabled = true;
            this.cbAlign.Location = new System.Drawing.Point(8, 41);
            this.cbAlign.Name = "cbAlign";
            this.cbAlign.Size = new System.Drawing.Size(277, 21);
            this.cbAlign.TabIndex = 1;
            this.cbAlign.SelectedIndexChanged += new System.EventHandler(this.cbAlign_SelectedIndexChanged);
            // 
            // lblCorr
            // 
            this.lblCorr.AutoSize = true;
            this.lblCorr.Location = new System.Drawing.Point(8, 120);
            this.lblCorr.Name = "lblCorr";
            this.lblCorr.Size = new System.Drawing.Size(78, 13);
            this.lblCorr.TabIndex = 0;
            this.lblCorr.Text = "Select corridor:";
            // 
            // lblProf
            // 
            this.lblProf.AutoSize = true;
            this.lblProf.Location = new System.Drawing.Point(8, 72);
            this.lblProf.Name = "lblProf";
            this.lblProf.Size = new System.Drawing.Size(71, 13);
            this.lblProf.TabIndex = 0;
            this.lblProf.Text = "Select profile:";
            // 
            // lblAlign
            // 
            this.lblAlign.AutoSize = true;
            this.lblAlign.Location = new System.Drawing.Point(8, 24);
            this.lblAlign.Name = "lblAlign";
            this.lblAlign.Size = new System.Drawing.Size(88, 13);
            this.lblAlign.TabIndex = 0;
            this.lblAlign.Text = "Select alignment:";
            // 
            // grpBoxExport
            // 
            this.grpBoxExport.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.grpBoxExport.Controls.Add(this.btnRD5);
            this.grpBoxExport.Controls.Add(this.label3);
            this.grpBoxExport.Controls.Add(this.tbRD5);
            this.grpBoxExport.Location = new System.Drawing.Point(8, 184);
            this.grpBoxExport.Name = "grpBoxExport";
            this.grpBoxExport.Size = new System.Drawing.Size(325, 80);
            this.grpBoxExport.TabIndex = 0;
            this.grpBoxExport.TabStop = false;
            this.grpBoxExport.Text = "Export";
            // 
            // btnRD5
            // 
            this.btnRD5.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnRD5.Location = new System.Drawing.Point(293, 40);
            this.btnRD5.Name = "btnRD5";
            this.btnRD5.Size = new System.Drawing.Size(24, 24);
            this.btnRD5.TabIndex = 2;
            this.btnRD5.UseVisualStyleBackColor = true;
            this.btnRD5.Click += new System.EventHandler(this.btnRD5_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(8, 24);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(74, 13);
            this.label3.TabIndex = 5;
            this.label3.Text = "RD5 filename:";
            // 
            // tbRD5
            // 
            this.tbRD5.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbRD5.Location = new System.Drawing.Point(8, 42);
            this.tbRD5.Name = "tbRD5";
            this.tbRD5.Size = new System.Drawing.Size(277, 20);
            this.tbRD5.TabIndex = 1;
            this.tbRD5.Validated += new System.EventHandler(this.tbRD5_Validated);
            // 
            // btnTP5
            // 
            this.btnTP5.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnTP5.Location = new System.Drawing.Point(293, 72);
            this.btnTP5.Name = "btnTP5";
            this.btnTP5.Size = new System.Drawing.Size(24, 24);
            this.btnTP5.TabIndex = 2;
            this.btnTP5.UseVisualStyleBackColor = true;
            this.btnTP5.Click += new System.EventHandler(this.btnTP5_Click);
            // 
            // tbTP5
            // 
            this.tbTP5.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.tbTP5.Location = new System.Drawing.Point(8, 74);
            this.tbTP5.Name = "tbTP5";
            this.tbTP5.Size = new System.Drawing.Size(277, 20);
            this.tbTP5.TabIndex = 1;
            this.tbTP5.Validated += new System.EventHandler(this.tbTP5_Validated);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(253, 384);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(80, 24);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(173, 384);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(72, 24);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // radioBtnSlope
            // 
            this.radioBtnSlope.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.radioBtnSlope.AutoSize = true;
            this.radioBtnSlope.Checked = true;
            this.radioBtnSlope.Location = new System.Drawing.Point(120, 24);
            this.radioBtnSlope.Name = "radioBtnSlope";
            this.radioBtnSlope.Size = new System.Drawing.Size(52, 17);
            this.radioBtnSlope.TabIndex = 4;
            this.radioBtnSlope.TabStop = true;
            this.radioBtnSlope.Text = "Slope";
            this.radioBtnSlope.UseVisualStyleBackColor = true;
            this.radioBtnSlope.CheckedChanged += new System.EventHandler(this.radioBtnSlope_CheckedChanged);
            // 
            // radioBtnVertDist
            // 
            this.radioBtnVertDist.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.radioBtnVertDist.AutoSize = true;
            this.radioBtnVertDist.Location = new System.Drawing.Point(213, 24);
            this.radioBtnVertDist.Name = "radioBtnVertDist";
            this.radioBtnVertDist.Size = new System.Drawing.Size(103, 17);
            this.radioBtnVertDist.TabIndex = 4;
            this.radioBtnVertDist.Text = "Vertical distance";
            this.radioBtnVertDist.UseVisualStyleBackColor = true;
            this.radioBtnVertDist.CheckedChanged += new System.EventHandler(this.radioBtnVertDist_CheckedChanged);
            // 
            // grpBoxTO
            // 
            this.grpBoxTO.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.grpBoxTO.Controls.Add(this.lblSegMode);
            this.grpBoxTO.Controls.Add(this.label1);
            this.grpBoxTO.Controls.Add(this.radioBtnVertDist);
            this.grpBoxTO.Controls.Add(this.radioBtnSlope);
            this.grpBoxTO.Controls.Add(this.btnTP5);
            this.grpBoxTO.Controls.Add(this.tbTP5);
            this.grpBoxTO.Location = new System.Drawing.Point(8, 272);
            this.grpBoxTO.Name = "grpBoxTO";
            this.grpBoxTO.Size = new System.Drawing.Size(325, 104);
            this.grpBoxTO.TabIndex = 5;
            this.grpBoxTO.TabStop = false;
            this.grpBoxTO.Text = "Template Options (TP5)";
            // 
            // lblSegMode
            // 
            this.lblSegMode.AutoSize = true;
            this.lblSegMode.Location = new System.Drawing.Point(8, 24);
            this.lblSegMode.Name = "lblSegMode";
            this.lblSegMode.Size = new System.Drawing.Size(81, 13);
            this.lblSegMode.TabIndex = 5;
            this.lblSegMode.Text = "Segment mode:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(8, 56);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(64, 13);
            this.label1.TabIndex = 5;
            this.label1.Text = "Export path:";
            // 
            // Rd5Tp5ExportForm
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(342, 416);
            this.Controls.Add(this.grpBoxTO);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.grpBoxExport);
            this.Controls.Add(this.grpSel);
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(1000, 450);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(350, 450);
            this.Name = "Rd5Tp5ExportForm";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.Text = "RD5/TP5";
            this.Load += new System.EventHandler(this.RD5_TP5_Load);
            this.grpSel.ResumeLayout(false);
            this.grpSel.PerformLayout();
            this.grpBoxExport.ResumeLayout(false);
            this.grpBoxExport.PerformLayout();
            this.grpBoxTO.ResumeLayout(false);
            this.grpBoxTO.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpSel;
        private System.Windows.Forms.GroupBox grpBoxExport;
        private System.Windows.Forms.Label lblAlign;
        private System.Windows.Forms.Label lblCorr;
        private System.Windows.Forms.Label lblProf;
        private System.Windows.Forms.Button btnCorrSurf;
        private System.Windows.Forms.Button btnProf;
        private System.Windows.Forms.Button btnAlign;
        private System.Windows.Forms.ComboBox cbCorr;
        private System.Windows.Forms.ComboBox cbProf;
        private System.Windows.Forms.ComboBox cbAlign;
        private System.Windows.Forms.Button btnTP5;
        private System.Windows.Forms.Button btnRD5;
        private System.Windows.Forms.TextBox tbTP5;
        private System.Windows.Forms.TextBox tbRD5;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.RadioButton radioBtnSlope;
        private System.Windows.Forms.RadioButton radioBtnVertDist;
        private System.Windows.Forms.GroupBox grpBoxTO;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label lblSegMode;
        private System.Windows.Forms.Label label1;
    }
}
