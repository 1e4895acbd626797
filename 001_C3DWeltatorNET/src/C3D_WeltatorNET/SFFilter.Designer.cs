namespace C3D_WeltatorNET
{
    partial class SFFilter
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

        private void InitializeComponent()
        {
            this.tbSFName = new System.Windows.Forms.TextBox();
            this.lblName = new System.Windows.Forms.Label();
            this.cbBreakline = new System.Windows.Forms.ComboBox();
            this.lblBreakline = new System.Windows.Forms.Label();
            this.cbLotLine = new System.Windows.Forms.ComboBox();
            this.lblLotLine = new System.Windows.Forms.Label();
            this.lblStatus = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // tbSFName
            // 
            this.tbSFName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbSFName.Location = new System.Drawing.Point(16, 32);
            this.tbSFName.Name = "tbSFName";
            this.tbSFName.Size = new System.Drawing.Size(230, 20);
            this.tbSFName.TabIndex = 0;
            this.tbSFName.Text = "*";
            this.tbSFName.Validated += new System.EventHandler(this.filter_Changed);
            this.tbSFName.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tbSFName_KeyDown);
            // 
            // lblName
            // 
            this.lblName.AutoSize = true;
            this.lblName.Location = new System.Drawing.Point(16, 15);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(82, 13);
            this.lblName.TabIndex = 2;
            this.lblName.Text = "Name:";
            // 
            // cbBreakline
            // 
            this.cbBreakline.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbBreakline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbBreakline.FormattingEnabled = true;
            this.cbBreakline.Location = new System.Drawing.Point(16, 88);
            this.cbBreakline.Name = "cbBreakline";
            this.cbBreakline.Size = new System.Drawing.Size(230, 21);
            this.cbBreakline.TabIndex = 1;
            this.cbBreakline.SelectedIndexChanged += new System.EventHandler(this.filter_Changed);
            // 
            // lblBreakline
            // 
            this.lblBreakline.AutoSize = true;
            this.lblBreakline.Location = new System.Drawing.Point(16, 71);
            this.lblBreakline.Name = "lblBreakline";
            this.lblBreakline.Size = new System.Drawing.Size(82, 13);
            this.lblBreakline.TabIndex = 2;
            this.lblBreakline.Text = "Breakline:";
            // 
            // cbLotLine
            // 
            this.cbLotLine.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbLotLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbLotLine.FormattingEnabled = true;
            this.cbLotLine.Location = new System.Drawing.Point(16, 144);
            this.cbLotLine.Name = "cbLotLine";
            this.cbLotLine.Size = new System.Drawing.Size(230, 21);
            this.cbLotLine.TabIndex = 2;
            this.cbLotLine.SelectedIndexChanged += new System.EventHandler(this.filter_Changed);
            // 
            // lblLotLine
            // 
            this.lblLotLine.AutoSize = true;
            this.lblLotLine.Location = new System.Drawing.Point(16, 127);
            this.lblLotLine.Name = "lblLotLine";
            this.lblLotLine.Size = new System.Drawing.Size(82, 13);
            this.lblLotLine.TabIndex = 2;
            this.lblLotLine.Text = "Lot line:";
            // 
            // lblStatus
            // 
            this.lblStatus.AutoSize = true;
            this.lblStatus.Location = new System.Drawing.Point(16, 183);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(82, 13);
            this.lblStatus.TabIndex = 3;
            this.lblStatus.Text = "0 entities found.";
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(126, 209);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(56, 24);
            this.btnOK.TabIndex = 4;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(190, 209);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(56, 24);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // SFFilter
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(262, 242);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.lblStatus);
            this.Controls.Add(this.lblLotLine);
            this.Controls.Add(this.cbLotLine);
            this.Controls.Add(this.lblBreakline);
            this.Controls.Add(this.cbBreakline);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.tbSFName);
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(1280, 276);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(270, 276);
            this.Name = "SFFilter";
            this.ShowIcon = false;
            this.Text = "Survey figure filter";
            this.Load += new System.EventHandler(this.SFFilter_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TextBox tbSFName;
        private System.Windows.Forms.Label lblName;
        private System.Windows.Forms.ComboBox cbBreakline;
        private System.Windows.Forms.Label lblBreakline;
        private System.Windows.Forms.ComboBox cbLotLine;
        private System.Windows.Forms.Label lblLotLine;
        private System.Windows.Forms.Label lblStatus;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
    }
}
