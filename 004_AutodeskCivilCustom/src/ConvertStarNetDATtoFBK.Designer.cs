namespace Autodesk.Civil.Custom
{
    partial class ConvertStarNetDATtoFBK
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
            this.txtFBKFilePathName = new System.Windows.Forms.TextBox();
            this.btnFBKFileLocation = new System.Windows.Forms.Button();
            this.lblDestinationFile = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.btnDATFileLocation = new System.Windows.Forms.Button();
            this.txtDATFilePathName = new System.Windows.Forms.TextBox();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnViewDATDataTable = new System.Windows.Forms.Button();
            this.btnViewFBKDataTable = new System.Windows.Forms.Button();
            this.gbStarNetSettings = new System.Windows.Forms.GroupBox();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.gbAdjustmentType = new System.Windows.Forms.GroupBox();
            this.rb3D = new System.Windows.Forms.RadioButton();
            this.rb2D = new System.Windows.Forms.RadioButton();
            this.gbUnits = new System.Windows.Forms.GroupBox();
            this.radioButton1 = new System.Windows.Forms.RadioButton();
            this.rbDMS = new System.Windows.Forms.RadioButton();
            this.lblAngular = new System.Windows.Forms.Label();
            this.lblLinear = new System.Windows.Forms.Label();
            this.cmbLinearUnits = new System.Windows.Forms.ComboBox();
            this.gbDistVertDataType = new System.Windows.Forms.GroupBox();
            this.rbHorizDistElevDiff = new System.Windows.Forms.RadioButton();
            this.rbSlopeDistZenith = new System.Windows.Forms.RadioButton();
            this.gbAngleDataStationOrder = new System.Windows.Forms.GroupBox();
            this.rbFromAtTo = new System.Windows.Forms.RadioButton();
            this.rbAtFromTo = new System.Windows.Forms.RadioButton();
            this.gbCoordinateOrder = new System.Windows.Forms.GroupBox();
            this.rbEastNorth = new System.Windows.Forms.RadioButton();
            this.rbNorthEast = new System.Windows.Forms.RadioButton();
            this.gbScaleFactor = new System.Windows.Forms.GroupBox();
            this.txtScaleFactor = new System.Windows.Forms.TextBox();
            this.lblScaleFactor = new System.Windows.Forms.Label();
            this.gbStarNetSettings.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.gbAdjustmentType.SuspendLayout();
            this.gbUnits.SuspendLayout();
            this.gbDistVertDataType.SuspendLayout();
            this.gbAngleDataStationOrder.SuspendLayout();
            this.gbCoordinateOrder.SuspendLayout();
            this.gbScaleFactor.SuspendLayout();
            this.SuspendLayout();
            // 
            // txtFBKFilePathName
            // 
            this.txtFBKFilePathName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtFBKFilePathName.Location = new System.Drawing.Point(12, 89);
            this.txtFBKFilePathName.Name = "txtFBKFilePathName";
            this.txtFBKFilePathName.Size = new System.Drawing.Size(604, 20);
            this.txtFBKFilePathName.TabIndex = 15;
            // 
            // btnFBKFileLocation
            // 
            this.btnFBKFileLocation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnFBKFileLocation.Image = LocalizedStrings.FileSelectionBmp;
            this.btnFBKFileLocation.Location = new System.Drawing.Point(622, 89);
            this.btnFBKFileLocation.Name = "btnFBKFileLocation";
            this.btnFBKFileLocation.Size = new System.Drawing.Size(22, 22);
            this.btnFBKFileLocation.TabIndex = 16;
            this.btnFBKFileLocation.UseVisualStyleBackColor = true;
            this.btnFBKFileLocation.Click += new System.EventHandler(this.btnFBKFileLocation_Click);
            // 
            // lblDestinationFile
            // 
            this.lblDestinationFile.AutoSize = true;
            this.lblDestinationFile.Location = new System.Drawing.Point(12, 67);
            this.lblDestinationFile.Name = "lblDestinationFile";
            this.lblDestinationFile.Size = new System.Drawing.Size(111, 13);
            this.lblDestinationFile.TabIndex = 17;
            this.lblDestinationFile.Text = "Destination (FBK) File:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 8);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(94, 13);
            this.label1.TabIndex = 20;
            this.label1.Text = "Source (DAT) File:";
            // 
            // btnDATFileLocation
            // 
            this.btnDATFileLocation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDATFileLocation.Image = LocalizedStrings.FileSelectionBmp;
            this.btnDATFileLocation.Location = new System.Drawing.Point(622, 30);
            this.btnDATFileLocation.Name = "btnDATFileLocation";
            this.btnDATFileLocation.Size = new System.Drawing.Size(22, 22);
            this.btnDATFileLocation.TabIndex = 19;
            this.btnDATFileLocation.UseVisualStyleBackColor = true;
            this.btnDATFileLocation.Click += new System.EventHandler(this.btnDATFileLocation_Click);
            // 
            // txtDATFilePathName
            // 
            this.txtDATFilePathName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtDATFilePathName.Location = new System.Drawing.Point(12, 30);
            this.txtDATFilePathName.Name = "txtDATFilePathName";
            this.txtDATFilePathName.ReadOnly = true;
            this.txtDATFilePathName.Size = new System.Drawing.Size(604, 20);
            this.txtDATFilePathName.TabIndex = 18;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnCancel.Location = new System.Drawing.Point(564, 369);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(80, 22);
            this.btnCancel.TabIndex = 22;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOK.Location = new System.Drawing.Point(483, 369);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(74, 22);
            this.btnOK.TabIndex = 21;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnViewDATDataTable
            // 
            this.btnViewDATDataTable.Location = new System.Drawing.Point(319, 133);
            this.btnViewDATDataTable.Name = "btnViewDATDataTable";
            this.btnViewDATDataTable.Size = new System.Drawing.Size(111, 22);
            this.btnViewDATDataTable.TabIndex = 24;
            this.btnViewDATDataTable.Text = "View DAT File";
            this.btnViewDATDataTable.UseVisualStyleBackColor = true;
            this.btnViewDATDataTable.Click += new System.EventHandler(this.btnViewDATDataTable_Click);
            // 
            // btnViewFBKDataTable
            // 
            this.btnViewFBKDataTable.Location = new System.Drawing.Point(436, 133);
            this.btnViewFBKDataTable.Name = "btnViewFBKDataTable";
            this.btnViewFBKDataTable.Size = new System.Drawing.Size(180, 22);
            this.btnViewFBKDataTable.TabIndex = 26;
            this.btnViewFBKDataTable.Text = "Convert and View FBK File";
            this.btnViewFBKDataTable.UseVisualStyleBackColor = true;
            this.btnViewFBKDataTable.Click += new System.EventHandler(this.btnViewFBKDataTable_Click);
            // 
            // gbStarNetSettings
            // 
            this.gbStarNetSettings.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbStarNetSettings.Controls.Add(this.tableLayoutPanel1);
            this.gbStarNetSettings.Location = new System.Drawing.Point(12, 176);
            this.gbStarNetSettings.Name = "gbStarNetSettings";
            this.gbStarNetSettings.Size = new System.Drawing.Size(632, 180);
            this.gbStarNetSettings.TabIndex = 27;
            this.gbStarNetSettings.TabStop = false;
            this.gbStarNetSettings.Text = "StarNet DAT File Settings";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tableLayoutPanel1.ColumnCount = 3;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45F));
            this.tableLayoutPanel1.Controls.Add(this.gbAdjustmentType, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.gbUnits, 2, 0);
            this.tableLayoutPanel1.Controls.Add(this.gbDistVertDataType, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.gbAngleDataStationOrder, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.gbCoordinateOrder, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.gbScaleFactor, 2, 1);
            this.tableLayoutPanel1.Location = new System.Drawing.Point(6, 19);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 2;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(620, 155);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // gbAdjustmentType
            // 
            this.gbAdjustmentType.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbAdjustmentType.Controls.Add(this.rb3D);
            this.gbAdjustmentType.Controls.Add(this.rb2D);
            this.gbAdjustmentType.Location = new System.Drawing.Point(3, 3);
            this.gbAdjustmentType.Name = "gbAdjustmentType";
            this.gbAdjustmentType.Size = new System.Drawing.Size(149, 71);
            this.gbAdjustmentType.TabIndex = 0;
            this.gbAdjustmentType.TabStop = false;
            this.gbAdjustmentType.Text = "Adjustment Type";
            // 
            // rb3D
            // 
            this.rb3D.AutoSize = true;
            this.rb3D.Checked = true;
            this.rb3D.Location = new System.Drawing.Point(6, 42);
            this.rb3D.Name = "rb3D";
            this.rb3D.Size = new System.Drawing.Size(39, 17);
            this.rb3D.TabIndex = 1;
            this.rb3D.TabStop = true;
            this.rb3D.Text = "3D";
            this.rb3D.UseVisualStyleBackColor = true;
            // 
            // rb2D
            // 
            this.rb2D.AutoSize = true;
            this.rb2D.Location = new System.Drawing.Point(6, 19);
            this.rb2D.Name = "rb2D";
            this.rb2D.Size = new System.Drawing.Size(39, 17);
            this.rb2D.TabIndex = 0;
            this.rb2D.Text = "2D";
            this.rb2D.UseVisualStyleBackColor = true;
            // 
            // gbUnits
            // 
            this.gbUnits.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbUnits.Controls.Add(this.radioButton1);
            this.gbUnits.Controls.Add(this.rbDMS);
            this.gbUnits.Controls.Add(this.lblAngular);
            this.gbUnits.Controls.Add(this.lblLinear);
            this.gbUnits.Controls.Add(this.cmbLinearUnits);
            this.gbUnits.Location = new System.Drawing.Point(344, 3);
            this.gbUnits.Name = "gbUnits";
            this.gbUnits.Size = new System.Drawing.Size(273, 71);
            this.gbUnits.TabIndex = 4;
            this.gbUnits.TabStop = false;
            this.gbUnits.Text = "Units";
            // 
            // radioButton1
            // 
            this.radioButton1.AutoSize = true;
            this.radioButton1.Enabled = false;
            this.radioButton1.Location = new System.Drawing.Point(200, 42);
            this.radioButton1.Name = "radioButton1";
            this.radioButton1.Size = new System.Drawing.Size(56, 17);
            this.radioButton1.TabIndex = 4;
            this.radioButton1.Text = "GONS";
            this.radioButton1.UseVisualStyleBackColor = true;
            // 
            // rbDMS
            // 
            this.rbDMS.AutoSize = true;
            this.rbDMS.Checked = true;
            this.rbDMS.Location = new System.Drawing.Point(200, 19);
            this.rbDMS.Name = "rbDMS";
            this.rbDMS.Size = new System.Drawing.Size(49, 17);
            this.rbDMS.TabIndex = 3;
            this.rbDMS.TabStop = true;
            this.rbDMS.Text = "DMS";
            this.rbDMS.UseVisualStyleBackColor = true;
            // 
            // lblAngular
            // 
            this.lblAngular.AutoSize = true;
            this.lblAngular.Location = new System.Drawing.Point(149, 21);
            this.lblAngular.Name = "lblAngular";
            this.lblAngular.Size = new System.Drawing.Size(46, 13);
            this.lblAngular.TabIndex = 2;
            this.lblAngular.Text = "Angular:";
            // 
            // lblLinear
            // 
            this.lblLinear.AutoSize = true;
            this.lblLinear.Location = new System.Drawing.Point(6, 21);
            this.lblLinear.Name = "lblLinear";
            this.lblLinear.Size = new System.Drawing.Size(39, 13);
            this.lblLinear.TabIndex = 1;
            this.lblLinear.Text = "Linear:";
            // 
            // cmbLinearUnits
            // 
            this.cmbLinearUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbLinearUnits.FormattingEnabled = true;
            this.cmbLinearUnits.Items.AddRange(new object[] {
            "FeetUS",
            "FeetInt",
            "Meters"});
            this.cmbLinearUnits.Location = new System.Drawing.Point(51, 18);
            this.cmbLinearUnits.Name = "cmbLinearUnits";
            this.cmbLinearUnits.Size = new System.Drawing.Size(78, 21);
            this.cmbLinearUnits.TabIndex = 0;
            // 
            // gbDistVertDataType
            // 
            this.gbDistVertDataType.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbDistVertDataType.Controls.Add(this.rbHorizDistElevDiff);
            this.gbDistVertDataType.Controls.Add(this.rbSlopeDistZenith);
            this.gbDistVertDataType.Location = new System.Drawing.Point(158, 80);
            this.gbDistVertDataType.Name = "gbDistVertDataType";
            this.gbDistVertDataType.Size = new System.Drawing.Size(180, 72);
            this.gbDistVertDataType.TabIndex = 5;
            this.gbDistVertDataType.TabStop = false;
            this.gbDistVertDataType.Text = "Distance / Vertical Data Type";
            // 
            // rbHorizDistElevDiff
            // 
            this.rbHorizDistElevDiff.AutoSize = true;
            this.rbHorizDistElevDiff.Location = new System.Drawing.Point(6, 42);
            this.rbHorizDistElevDiff.Name = "rbHorizDistElevDiff";
            this.rbHorizDistElevDiff.Size = new System.Drawing.Size(121, 17);
            this.rbHorizDistElevDiff.TabIndex = 1;
            this.rbHorizDistElevDiff.Text = "Horiz Dist / Elev Diff";
            this.rbHorizDistElevDiff.UseVisualStyleBackColor = true;
            // 
            // rbSlopeDistZenith
            // 
            this.rbSlopeDistZenith.AutoSize = true;
            this.rbSlopeDistZenith.Checked = true;
            this.rbSlopeDistZenith.Location = new System.Drawing.Point(6, 19);
            this.rbSlopeDistZenith.Name = "rbSlopeDistZenith";
            this.rbSlopeDistZenith.Size = new System.Drawing.Size(114, 17);
            this.rbSlopeDistZenith.TabIndex = 0;
            this.rbSlopeDistZenith.TabStop = true;
            this.rbSlopeDistZenith.Text = "Slope Dist / Zenith";
            this.rbSlopeDistZenith.UseVisualStyleBackColor = true;
            // 
            // gbAngleDataStationOrder
            // 
            this.gbAngleDataStationOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbAngleDataStationOrder.Controls.Add(this.rbFromAtTo);
            this.gbAngleDataStationOrder.Controls.Add(this.rbAtFromTo);
            this.gbAngleDataStationOrder.Location = new System.Drawing.Point(3, 80);
            this.gbAngleDataStationOrder.Name = "gbAngleDataStationOrder";
            this.gbAngleDataStationOrder.Size = new System.Drawing.Size(149, 72);
            this.gbAngleDataStationOrder.TabIndex = 3;
            this.gbAngleDataStationOrder.TabStop = false;
            this.gbAngleDataStationOrder.Text = "Angle Data Station Order";
            // 
            // rbFromAtTo
            // 
            this.rbFromAtTo.AutoSize = true;
            this.rbFromAtTo.Location = new System.Drawing.Point(6, 42);
            this.rbFromAtTo.Name = "rbFromAtTo";
            this.rbFromAtTo.Size = new System.Drawing.Size(77, 17);
            this.rbFromAtTo.TabIndex = 1;
            this.rbFromAtTo.Text = "From-At-To";
            this.rbFromAtTo.UseVisualStyleBackColor = true;
            // 
            // rbAtFromTo
            // 
            this.rbAtFromTo.AutoSize = true;
            this.rbAtFromTo.Checked = true;
            this.rbAtFromTo.Location = new System.Drawing.Point(6, 19);
            this.rbAtFromTo.Name = "rbAtFromTo";
            this.rbAtFromTo.Size = new System.Drawing.Size(77, 17);
            this.rbAtFromTo.TabIndex = 0;
            this.rbAtFromTo.TabStop = true;
            this.rbAtFromTo.Text = "At-From-To";
            this.rbAtFromTo.UseVisualStyleBackColor = true;
            // 
            // gbCoordinateOrder
            // 
            this.gbCoordinateOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbCoordinateOrder.Controls.Add(this.rbEastNorth);
            this.gbCoordinateOrder.Controls.Add(this.rbNorthEast);
            this.gbCoordinateOrder.Location = new System.Drawing.Point(158, 3);
            this.gbCoordinateOrder.Name = "gbCoordinateOrder";
            this.gbCoordinateOrder.Size = new System.Drawing.Size(180, 71);
            this.gbCoordinateOrder.TabIndex = 2;
            this.gbCoordinateOrder.TabStop = false;
            this.gbCoordinateOrder.Text = "Coordinate Order";
            // 
            // rbEastNorth
            // 
            this.rbEastNorth.AutoSize = true;
            this.rbEastNorth.Location = new System.Drawing.Point(6, 42);
            this.rbEastNorth.Name = "rbEastNorth";
            this.rbEastNorth.Size = new System.Drawing.Size(75, 17);
            this.rbEastNorth.TabIndex = 1;
            this.rbEastNorth.Text = "East-North";
            this.rbEastNorth.UseVisualStyleBackColor = true;
            // 
            // rbNorthEast
            // 
            this.rbNorthEast.AutoSize = true;
            this.rbNorthEast.Checked = true;
            this.rbNorthEast.Location = new System.Drawing.Point(6, 19);
            this.rbNorthEast.Name = "rbNorthEast";
            this.rbNorthEast.Size = new System.Drawing.Size(75, 17);
            this.rbNorthEast.TabIndex = 0;
            this.rbNorthEast.TabStop = true;
            this.rbNorthEast.Text = "North-East";
            this.rbNorthEast.UseVisualStyleBackColor = true;
            // 
            // gbScaleFactor
            // 
            this.gbScaleFactor.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbScaleFactor.Controls.Add(this.txtScaleFactor);
            this.gbScaleFactor.Controls.Add(this.lblScaleFactor);
            this.gbScaleFactor.Location = new System.Drawing.Point(344, 80);
            this.gbScaleFactor.Name = "gbScaleFactor";
            this.gbScaleFactor.Size = new System.Drawing.Size(273, 72);
            this.gbScaleFactor.TabIndex = 6;
            this.gbScaleFactor.TabStop = false;
            this.gbScaleFactor.Text = "Scale Factor";
            // 
            // txtScaleFactor
            // 
            this.txtScaleFactor.Location = new System.Drawing.Point(82, 18);
            this.txtScaleFactor.Name = "txtScaleFactor";
            this.txtScaleFactor.Size = new System.Drawing.Size(128, 20);
            this.txtScaleFactor.TabIndex = 1;
            this.txtScaleFactor.Text = "1.0000";
            this.txtScaleFactor.Leave += new System.EventHandler(this.txtScaleFactor_Leave);
            this.txtScaleFactor.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtScaleFactor_KeyPress);
            // 
            // lblScaleFactor
            // 
            this.lblScaleFactor.AutoSize = true;
            this.lblScaleFactor.Location = new System.Drawing.Point(6, 21);
            this.lblScaleFactor.Name = "lblScaleFactor";
            this.lblScaleFactor.Size = new System.Drawing.Size(70, 13);
            this.lblScaleFactor.TabIndex = 0;
            this.lblScaleFactor.Text = "Scale Factor:";
            // 
            // ConvertStarNetDATtoFBK
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(652, 403);
            this.Controls.Add(this.gbStarNetSettings);
            this.Controls.Add(this.btnViewFBKDataTable);
            this.Controls.Add(this.btnViewDATDataTable);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnDATFileLocation);
            this.Controls.Add(this.txtDATFilePathName);
            this.Controls.Add(this.lblDestinationFile);
            this.Controls.Add(this.btnFBKFileLocation);
            this.Controls.Add(this.txtFBKFilePathName);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(660, 430);
            this.Name = "ConvertStarNetDATtoFBK";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Convert Star*Net DAT to FBK";
            this.Load += new System.EventHandler(this.ConvertStarNetDATtoFBK_Load);
            this.gbStarNetSettings.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.gbAdjustmentType.ResumeLayout(false);
            this.gbAdjustmentType.PerformLayout();
            this.gbUnits.ResumeLayout(false);
            this.gbUnits.PerformLayout();
            this.gbDistVertDataType.ResumeLayout(false);
            this.gbDistVertDataType.PerformLayout();
            this.gbAngleDataStationOrder.ResumeLayout(false);
            this.gbAngleDataStationOrder.PerformLayout();
            this.gbCoordinateOrder.ResumeLayout(false);
            this.gbCoordinateOrder.PerformLayout();
            this.gbScaleFactor.ResumeLayout(false);
            this.gbScaleFactor.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.TextBox txtFBKFilePathName;
        internal System.Windows.Forms.Button btnFBKFileLocation;
        private System.Windows.Forms.Label lblDestinationFile;
        private System.Windows.Forms.Label label1;
        internal System.Windows.Forms.Button btnDATFileLocation;
        private System.Windows.Forms.TextBox txtDATFilePathName;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnViewDATDataTable;
        private System.Windows.Forms.Button btnViewFBKDataTable;
        private System.Windows.Forms.GroupBox gbStarNetSettings;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.GroupBox gbAdjustmentType;
        private System.Windows.Forms.RadioButton rb3D;
        private System.Windows.Forms.RadioButton rb2D;
        private System.Windows.Forms.GroupBox gbCoordinateOrder;
        private System.Windows.Forms.RadioButton rbEastNorth;
        private System.Windows.Forms.RadioButton rbNorthEast;
        private System.Windows.Forms.GroupBox gbDistVertDataType;
        private System.Windows.Forms.GroupBox gbUnits;
        private System.Windows.Forms.RadioButton radioButton1;
        private System.Windows.Forms.RadioButton rbDMS;
        private System.Windows.Forms.Label lblAngular;
        private System.Windows.Forms.Label lblLinear;
        private System.Windows.Forms.ComboBox cmbLinearUnits;
        private System.Windows.Forms.GroupBox gbAngleDataStationOrder;
        private System.Windows.Forms.RadioButton rbFromAtTo;
        private System.Windows.Forms.RadioButton rbAtFromTo;
        private System.Windows.Forms.RadioButton rbHorizDistElevDiff;
        private System.Windows.Forms.RadioButton rbSlopeDistZenith;
        private System.Windows.Forms.GroupBox gbScaleFactor;
        private System.Windows.Forms.TextBox txtScaleFactor;
        private System.Windows.Forms.Label lblScaleFactor;
    }
}
