using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.Roadway.DatabaseServices;

using Autodesk.AECC.Interop.Land;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.Custom.Utilities;
using Autodesk.Civil.Custom.Controls;

namespace Autodesk.Civil.Custom
{
    public class BridgeDeckSurfaceGeometry : System.Windows.Forms.Form
    {
        double RawStartStation;
        double RawEndStation;

        #region Windows Form Designer generated code

        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.ComboBox cmbAlignmentAssocColumnDisplay;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.CheckedListBox chkListPointCodes;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.ComboBox cmbAlignmentFromCorridor;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Button btnPickEndStation;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtEndStation;
        private System.Windows.Forms.Button btnPickStartStation;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtStartStation;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button btnSelectCorridor;
        private System.Windows.Forms.ListBox lstCorridors;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnCreateReport;
        private System.Windows.Forms.Button btnDone;
        private System.Windows.Forms.Button btnUncheckAll;
        private System.Windows.Forms.Button btnCheckAll;
        private Autodesk.Civil.Custom.Utilities.CtrlWindowState ctrlWindowState1;
        private System.Windows.Forms.GroupBox groupBox6;
        private Autodesk.Civil.Custom.Controls.ReportSettings reportSettings;
        private System.Windows.Forms.Label txtReportDescription;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.
        // Do not modify it using the code editor.
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Autodesk.Civil.Custom.BridgeDeckSurfaceGeometry));
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.cmbAlignmentAssocColumnDisplay = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.btnUncheckAll = new System.Windows.Forms.Button();
            this.btnCheckAll = new System.Windows.Forms.Button();
            this.chkListPointCodes = new System.Windows.Forms.CheckedListBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.txtEndStation = new System.Windows.Forms.TextBox();
            this.txtStartStation = new System.Windows.Forms.TextBox();
            this.cmbAlignmentFromCorridor = new System.Windows.Forms.ComboBox();
            this.label6 = new System.Windows.Forms.Label();
            this.btnPickEndStation = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.btnPickStartStation = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.btnSelectCorridor = new System.Windows.Forms.Button();
            this.lstCorridors = new System.Windows.Forms.ListBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.btnDone = new System.Windows.Forms.Button();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.txtReportDescription = new System.Windows.Forms.Label();
            this.reportSettings = new Autodesk.Civil.Custom.Controls.ReportSettings();
            this.ctrlWindowState1 = new Autodesk.Civil.Custom.Utilities.CtrlWindowState();
            this.tableLayoutPanel1.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.groupBox3, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.groupBox2, 1, 1);
            this.tableLayoutPanel1.Controls.Add(this.groupBox1, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.panel1, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.groupBox6, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.reportSettings, 0, 3);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // groupBox3
            // 
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.tableLayoutPanel1.SetColumnSpan(this.groupBox3, 2);
            this.groupBox3.Controls.Add(this.cmbAlignmentAssocColumnDisplay);
            this.groupBox3.Controls.Add(this.label3);
            this.groupBox3.Controls.Add(this.btnUncheckAll);
            this.groupBox3.Controls.Add(this.btnCheckAll);
            this.groupBox3.Controls.Add(this.chkListPointCodes);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // cmbAlignmentAssocColumnDisplay
            // 
            resources.ApplyResources(this.cmbAlignmentAssocColumnDisplay, "cmbAlignmentAssocColumnDisplay");
            this.cmbAlignmentAssocColumnDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbAlignmentAssocColumnDisplay.FormattingEnabled = true;
            this.cmbAlignmentAssocColumnDisplay.Name = "cmbAlignmentAssocColumnDisplay";
            this.cmbAlignmentAssocColumnDisplay.Sorted = true;
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // btnUncheckAll
            // 
            resources.ApplyResources(this.btnUncheckAll, "btnUncheckAll");
            this.btnUncheckAll.Name = "btnUncheckAll";
            this.btnUncheckAll.UseVisualStyleBackColor = true;
            this.btnUncheckAll.Click += new System.EventHandler(this.btnUncheckAll_Click);
            // 
            // btnCheckAll
            // 
            resources.ApplyResources(this.btnCheckAll, "btnCheckAll");
            this.btnCheckAll.Name = "btnCheckAll";
            this.btnCheckAll.UseVisualStyleBackColor = true;
            this.btnCheckAll.Click += new System.EventHandler(this.btnCheckAll_Click);
            // 
            // chkListPointCodes
            // 
            resources.ApplyResources(this.chkListPointCodes, "chkListPointCodes");
            this.chkListPointCodes.CheckOnClick = true;
            this.chkListPointCodes.FormattingEnabled = true;
            this.chkListPointCodes.MultiColumn = true;
            this.chkListPointCodes.Name = "chkListPointCodes";
            this.chkListPointCodes.Sorted = true;
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.txtEndStation);
            this.groupBox2.Controls.Add(this.txtStartStation);
            this.groupBox2.Controls.Add(this.cmbAlignmentFromCorridor);
            this.groupBox2.Controls.Add(this.label6);
            this.groupBox2.Controls.Add(this.btnPickEndStation);
            this.groupBox2.Controls.Add(this.label2);
            this.groupBox2.Controls.Add(this.btnPickStartStation);
            this.groupBox2.Controls.Add(this.label1);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // txtEndStation
            // 
            resources.ApplyResources(this.txtEndStation, "txtEndStation");
            this.txtEndStation.Name = "txtEndStation";
            this.txtEndStation.Leave += new System.EventHandler(this.txtEndStation_Leave);
            this.txtEndStation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtEndStation_KeyPress);
            // 
            // txtStartStation
            // 
            resources.ApplyResources(this.txtStartStation, "txtStartStation");
            this.txtStartStation.Name = "txtStartStation";
            this.txtStartStation.Leave += new System.EventHandler(this.txtStartStation_Leave);
            this.txtStartStation.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtStartStation_KeyPress);
            // 
            // cmbAlignmentFromCorridor
            // 
            resources.ApplyResources(this.cmbAlignmentFromCorridor, "cmbAlignmentFromCorridor");
            this.cmbAlignmentFromCorridor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbAlignmentFromCorridor.FormattingEnabled = true;
            this.cmbAlignmentFromCorridor.Name = "cmbAlignmentFromCorridor";
            this.cmbAlignmentFromCorridor.SelectedIndexChanged += new System.EventHandler(this.cmbAlignmentFromCorridor_SelectedIndexChanged);
            // 
            // label6
            // 
            resources.ApplyResources(this.label6, "label6");
            this.label6.Name = "label6";
            // 
            // btnPickEndStation
            // 
            resources.ApplyResources(this.btnPickEndStation, "btnPickEndStation");
            this.btnPickEndStation.Name = "btnPickEndStation";
            this.btnPickEndStation.UseVisualStyleBackColor = true;
            this.btnPickEndStation.Click += new System.EventHandler(this.btnPickEndStation_Click);
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // btnPickStartStation
            // 
            resources.ApplyResources(this.btnPickStartStation, "btnPickStartStation");
            this.btnPickStartStation.Name = "btnPickStartStation";
            this.btnPickStartStation.UseVisualStyleBackColor = true;
            this.btnPickStartStation.Click += new System.EventHandler(this.btnPickStartStation_Click);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.btnSelectCorridor);
            this.groupBox1.Controls.Add(this.lstCorridors);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // btnSelectCorridor
            // 
            resources.ApplyResources(this.btnSelectCorridor, "btnSelectCorridor");
            this.btnSelectCorridor.Name = "btnSelectCorridor";
            this.btnSelectCorridor.UseVisualStyleBackColor = true;
            this.btnSelectCorridor.Click += new System.EventHandler(this.btnSelectCorridor_Click);
            // 
            // lstCorridors
            // 
            resources.ApplyResources(this.lstCorridors, "lstCorridors");
            this.lstCorridors.FormattingEnabled = true;
            this.lstCorridors.Name = "lstCorridors";
            this.lstCorridors.SelectedIndexChanged += new System.EventHandler(this.lstCorridors_SelectedIndexChanged);
            // 
            // panel1
            // 
            resources.ApplyResources(this.panel1, "panel1");
            this.tableLayoutPanel1.SetColumnSpan(this.panel1, 2);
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
            // BridgeDeckSurfaceGeometry
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.MinimizeBox = false;
            this.Name = "BridgeDeckSurfaceGeometry";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.BridgeDeckSurfaceGeometry_Load);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        #region Custom Code

        public BridgeDeckSurfaceGeometry()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            reportSettings.AddPropertyRow(LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Station, LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Station, true);
            reportSettings.AddPropertyRow(LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Offset, LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Offset, true);
            reportSettings.AddPropertyRow(LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Northing, LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Northing, true);
            reportSettings.AddPropertyRow(LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Easting, LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Easting, true);
            reportSettings.AddPropertyRow(LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Elevation, LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Elevation, true);
            reportSettings.AddPropertyRow(LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Description, LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Description, true);
        }

        #region FormLoad and Exit
        private void BridgeDeckSurfaceGeometry_Load(object sender, System.EventArgs e)
        {
            string[] Alignments = AlignmentUtilities.GetAlignments();
            foreach (string oAlignment in Alignments)
            {
                if (oAlignment != null)
                {
                    cmbAlignmentAssocColumnDisplay.Items.Add(oAlignment.ToString());
                }
            }

            string[] Corridors = CorridorUtilities.GetCorridors();
            foreach (string oCorridor in Corridors)
            {
                if (oCorridor != null)
                {
                    lstCorridors.Items.Add(oCorridor.ToString());
                }
            }

            btnPickStartStation.Image = new Icon(LocalizedStrings.station_pick, 16, 16).ToBitmap();
            btnPickEndStation.Image = new Icon(LocalizedStrings.station_pick, 16, 16).ToBitmap();
        }

        private void btnDone_Click(object sender, System.EventArgs e)
        {
            // This will close the modeless dialog.
            this.Close();
        }
        #endregion

        #region Common Tasks
        private void lstCorridors_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            string selectedCorridor = "";
            try
            {
                selectedCorridor = lstCorridors.SelectedItem.ToString().Trim();
            }
            catch { };

            if (selectedCorridor != "" && selectedCorridor != null)
            {
                // populate the point code list
                try
                {
                    chkListPointCodes.Items.Clear();

                    // Get the CIVIL objects
                    CivilDocument cdoc = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument;

                    Database db = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase;
                    Autodesk.AutoCAD.ApplicationServices.Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

                    Autodesk.AutoCAD.ApplicationServices.DocumentLock docLock = doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.ProtectedAutoWrite, null, null, true);
                    using (docLock)
                    {
                        using (TransactionManager tm = db.TransactionManager)
                        {
                            using (Transaction trans = tm.StartTransaction())
                            {
                                try
                                {
                                    foreach (ObjectId oID in cdoc.CorridorCollection)
                                    {
                                        Corridor oTargetCorridor = (Corridor)trans.GetObject(oID, OpenMode.ForRead);

                                        if (lstCorridors.SelectedItem.ToString() == oTargetCorridor.Name)
                                        {
                                            string[] pointCodes = CorridorUtilities.GetCorridorPointCodes(oTargetCorridor);

                                            foreach (string pointCode in pointCodes)
                                            {
                                                chkListPointCodes.Items.Add(pointCode);
                                            }

                                            break;
                                        }
                                    }
                                }
                                catch { }
                                trans.Commit();
                            }
                        }
                    }
                    cmbAlignmentFromCorridor.Items.Clear();
                    using (docLock = doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.ProtectedAutoWrite, null, null, true))
                    {
                        using (TransactionManager tm = db.TransactionManager)
                        {
                            using (Transaction trans = tm.StartTransaction())
                            {
                                try
                                {
                                    foreach (ObjectId oID in cdoc.CorridorCollection)
                                    {
                                        Corridor oTargetCorridor = (Corridor)trans.GetObject(oID, OpenMode.ForRead);

                                        if (lstCorridors.SelectedItem.ToString() == oTargetCorridor.Name)
                                        {
                                            string[] alignments = CorridorUtilities.GetCorridorAlignments(oTargetCorridor);

                                            foreach (string sAlignment in alignments)
                                            {
                                                cmbAlignmentFromCorridor.Items.Add(sAlignment.ToString());
                                            }

                                            cmbAlignmentFromCorridor.SelectedIndex = 0;
                                            for (int x = 0; x < cmbAlignmentAssocColumnDisplay.Items.Count; x++)
                                            {
                                                string alignment = cmbAlignmentAssocColumnDisplay.Items[x].ToString();
                                                if (cmbAlignmentFromCorridor.Text == alignment)
                                                {
                                                    cmbAlignmentAssocColumnDisplay.SelectedIndex = x;
                                                    break;
                                                }
                                            }
                                            break;
                                        }
                                    }
                                }
                                catch { }
                                trans.Commit();
                            }
                        }
                    }
                }
                catch { }
            }
        }

        private void cmbAlignmentFromCorridor_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            Alignment oAlignment = AlignmentUtilities.RetrieveAlignmentObjectFromName(cmbAlignmentFromCorridor.Text);
            txtStartStation.Text = oAlignment.GetStationStringWithEquations(oAlignment.StartingStation);
            txtEndStation.Text = oAlignment.GetStationStringWithEquations(oAlignment.EndingStation);
        }

        private void btnSelectCorridor_Click(object sender, EventArgs e)
        {
            Corridor corridor = null;
            object ed = SelectionUtilities.SelectObject("Select Corridor Object", "Corridor");
            try
            {
                corridor = (Corridor)ed;
                //find and select corridor in list
                for (int i = 0; i < lstCorridors.Items.Count; i++)
                {
                    if (corridor.Name == lstCorridors.Items[i].ToString())
                    {
                        lstCorridors.SelectedIndex = i;
                        break;
                    }
                }
            }
            catch
            {
                MessageBox.Show(LocalizedStrings.BridgeDeckSurfaceGeometry_Msg_CorridorObjectNotSelected, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
        }

        private void txtStartStation_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                FormatStationEntry(sender, e);
            }
        }

        private void txtStartStation_Leave(object sender, System.EventArgs e)
        {
            FormatStationEntry(sender, e);
        }

        private void txtEndStation_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                FormatStationEntry(sender, e);
            }
        }

        private void txtEndStation_Leave(object sender, System.EventArgs e)
        {
            FormatStationEntry(sender, e);
        }

        private void FormatStationEntry(object sender, System.EventArgs e)
        {
            try
            {
                string AlignmentName = cmbAlignmentFromCorridor.Text;
                string txtStartStation_String = txtStartStation.Text.Replace("+", "").Trim();
                string txtEndStation_String = txtEndStation.Text.Replace("+", "").Trim();

                StationStringToRaw converter;
                Alignment oAlignment = AlignmentUtilities.RetrieveAlignmentObjectFromName(cmbAlignmentFromCorridor.Text);
                if (((System.Windows.Forms.TextBox)sender).Name == "txtStartStation")
                {
                    //start/input station validation
                    converter = new StationStringToRaw(txtStartStation_String, oAlignment, oAlignment.StartingStation, new StationStringToRaw(txtEndStation_String, oAlignment).RawStation);
                }
                else
                {
                    //end/input station validation
                    converter = new StationStringToRaw(txtEndStation_String, oAlignment, new StationStringToRaw(txtStartStation_String, oAlignment).RawStation, oAlignment.EndingStation);
                }

                if (converter.EquatedStation != "")
                {
                    ((System.Windows.Forms.TextBox)sender).Text = converter.EquatedStation;
                    RawStartStation = converter.RawStation;
                }
            }
            catch { } //no string no worries
        }
        #endregion

        #region Buttons
        private void btnCheckAll_Click(object sender, System.EventArgs e)
        {
            for (int i = 0; i < chkListPointCodes.Items.Count; i++)
            {
                chkListPointCodes.SetItemCheckState(i, CheckState.Checked);
            }
        }
        private void btnUncheckAll_Click(object sender, System.EventArgs e)
        {
            for (int i = 0; i < chkListPointCodes.Items.Count; i++)
            {
                chkListPointCodes.SetItemCheckState(i, CheckState.Unchecked);
            }
        }
        private void btnPickStartStation_Click(object sender, System.EventArgs e)
        {
            if (cmbAlignmentFromCorridor.Text.ToString() != "")
            {
                Alignment oAlignment = AlignmentUtilities.RetrieveAlignmentObjectFromName(cmbAlignmentFromCorridor.Text.ToString());

                double startingStation = AlignmentUtilities.PickPointOnAlignment(oAlignment);

                if (startingStation != -1)
                {
                    //Check if the start station is before the end station
                    if (startingStation > new StationStringToRaw(txtEndStation.Text, oAlignment).RawStation)
                    {
                        MessageBox.Show(LocalizedStrings.BridgeDeckSurfaceGeometry_Msg_StartStationAfterEndStation, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        txtStartStation.Text = oAlignment.GetStationStringWithEquations(oAlignment.StartingStation);
                    }
                    else
                    {
                        txtStartStation.Text = oAlignment.GetStationStringWithEquations(startingStation);
                    }
                }
                else
                {
                    txtStartStation.Text = oAlignment.GetStationStringWithEquations(oAlignment.StartingStation);
                }
            }
        }
        private void btnPickEndStation_Click(object sender, System.EventArgs e)
        {
            if (cmbAlignmentFromCorridor.Text.ToString() != "")
            {
                Alignment oAlignment = AlignmentUtilities.RetrieveAlignmentObjectFromName(cmbAlignmentFromCorridor.Text.ToString());

                double endingStation = AlignmentUtilities.PickPointOnAlignment(oAlignment);

                if (endingStation != -1)
                {
                    //Check if the end station is after the start station
                    if (new StationStringToRaw(txtStartStation.Text, oAlignment).RawStation > endingStation)
                    {
                        MessageBox.Show(LocalizedStrings.BridgeDeckSurfaceGeometry_Msg_EndStationbeforeStartStation, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        txtEndStation.Text = oAlignment.GetStationStringWithEquations(oAlignment.EndingStation);
                    }
                    else
                    {
                        txtEndStation.Text = oAlignment.GetStationStringWithEquations(endingStation);
                    }
                }
                else
                {
                    txtEndStation.Text = oAlignment.GetStationStringWithEquations(oAlignment.EndingStation);
                }
            }
        }

        private void btnCreateReport_Click(object sender, System.EventArgs e)
        {
            List<PointSOEData> reportData = new List<PointSOEData>();

            //Point Codes
            string[] selectedPointCodes = GeneralFunctions.RetrieveSelectedPointCode(chkListPointCodes);
            if (selectedPointCodes[0] == null)
            {
                MessageBox.Show(LocalizedStrings.BridgeDeckSurfaceGeometry_Msg_NoPointCodesSelected, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // Get the CIVIL doc
            CivilDocument cdoc = Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument;

            //Get the corridors
            Corridor selCorridor = null;

            //oAlignment
            Alignment oAlignment = AlignmentUtilities.RetrieveAlignmentObjectFromName(this.cmbAlignmentFromCorridor.Text);
            // The boxes show equated stations; the range is taken in raw stations.
            double startingStation = new StationStringToRaw(this.txtStartStation.Text, oAlignment).RawStation;
            double endingStation = new StationStringToRaw(this.txtEndStation.Text, oAlignment).RawStation;

            //oAssocAlignment
            Alignment oAssocAlignment = null;
            if (this.cmbAlignmentAssocColumnDisplay.Text != "")
            {
                oAssocAlignment = AlignmentUtilities.RetrieveAlignmentObjectFromName(this.cmbAlignmentAssocColumnDisplay.Text);
            }

            //Get corridor
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            using (Autodesk.AutoCAD.ApplicationServices.DocumentLock docLock = doc.LockDocument(Autodesk.AutoCAD.ApplicationServices.DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                using (TransactionManager tm = db.TransactionManager)
                {
                    using (Transaction trans = tm.StartTransaction())
                    {
                        //Collect the corridor
                        try
                        {
                            foreach (ObjectId oID in cdoc.CorridorCollection)
                            {
                                Corridor oTargetCorridor = (Corridor)trans.GetObject(oID, OpenMode.ForRead);

                                if (lstCorridors.SelectedItem.ToString() == oTargetCorridor.Name)
                                {
                                    selCorridor = oTargetCorridor;
                                    break;
                                }
                            }

                        }
                        catch { }

                        try
                        {
                            foreach (Baseline selBaseLine in selCorridor.Baselines)
                            {
                                //find the reference alignment
                                Alignment oTargetAlignment = (Alignment)trans.GetObject(selBaseLine.AlignmentId, OpenMode.ForRead);

                                if (oAlignment.Name == oTargetAlignment.Name)
                                {
                                    //Loop through each baseline, baseline region and applied assembly
                                    foreach (BaselineRegion selBaseLineRegion in selBaseLine.BaselineRegions)
                                    {
                                        foreach (AppliedAssembly oAppliedAssembly in selBaseLineRegion.AppliedAssemblies)
                                        {
                                            //Loop through each subassembly
                                            foreach (AppliedSubassembly selAppliedSubassembly in oAppliedAssembly.GetAppliedSubassemblies())
                                            {
                                                foreach (CalculatedPoint oCalculatedPoint in selAppliedSubassembly.Points)
                                                {
                                                    for (int x = 0; x < oCalculatedPoint.CorridorCodes.Count; x++)
                                                    {
                                                        //Check if the point code equals to the selected point codes
                                                        if (CalcPointCodeName(selectedPointCodes, oCalculatedPoint.CorridorCodes[x].Trim()))
                                                        {
                                                            //This is the point we are after
                                                            Point3d oPoint = oCalculatedPoint.StationOffsetElevationToBaseline;
                                                            PointSOEData oPointSOE = new PointSOEData();
                                                            oPointSOE.SortByInternalStation = true;
                                                            oPointSOE.SortByDescription = false;

                                                            //Get Northing and Easting
                                                            double northing = 0;
                                                            double easting = 0;
                                                            oAlignment.PointLocation(oPoint[0], oPoint[1], ref easting, ref northing);

                                                            Profile oPP = (Profile)trans.GetObject(selBaseLine.ProfileId, OpenMode.ForRead);
                                                            string cPointCode = oCalculatedPoint.CorridorCodes[x].Trim();

                                                            //Get the station and offset for current point
                                                            double dStation = 0;
                                                            double dOffset = 0;
                                                            try
                                                            {
                                                                oAssocAlignment.StationOffset(easting, northing, ref dStation, ref dOffset);
                                                                oPointSOE.Station = FormattingUtilities.RoundStation(oAssocAlignment.GetStationWithEquations(dStation));
                                                                oPointSOE.InternalStation = dStation;
                                                                oPointSOE.Offset = Convert.ToDouble(GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(dOffset));
                                                                oPointSOE.Northing = northing;
                                                                oPointSOE.Easting = easting;
                                                                oPointSOE.Elevation = GetPointCodeElevationFromProfile(oPP, oPoint[2], oPoint[0]);
                                                                oPointSOE.Description = cPointCode;

                                                                //Begin and End filter
                                                                if (startingStation <= oPoint[0] && oPoint[0] <= endingStation)
                                                                {
                                                                    reportData.Add(oPointSOE);
                                                                }
                                                            }
                                                            catch { }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    break; //we don't need to check other alignment itmes for corridors
                                }
                            }

                            //sort out the dataview
                            reportData.Sort();

                            //Construct report here
                            WriteReport(reportData, oAssocAlignment);
                        }
                        catch { }
                    }
                }
            }
        }

        private void WriteReport(List<PointSOEData> reportdata, Alignment align)
        {
            IAeccDatabase oAeccDB = InitC3DCOM.AeccDb;

            HTMLReportWriter oHTMLReport = new HTMLReportWriter(reportSettings.TempHTMLFile);
            oHTMLReport.HtmlBegin();
            oHTMLReport.RenderHeader(LocalizedStrings.BridgeDeckSurfaceGeometry_HTML_ReportTitle);
            oHTMLReport.BodyBegin();

            //Title
            oHTMLReport.RenderH(LocalizedStrings.BridgeDeckSurfaceGeometry_HTML_ReportTitle, 1, "center");

            //General
            oHTMLReport.RenderUserSetting();
            oHTMLReport.RenderDateInfo();

            //SubTitle
            oHTMLReport.RenderLine("", true);
            oHTMLReport.RenderLine(LocalizedStrings.BridgeDeckSurfaceGeometry_HTML_RefAlignmentName + " " + cmbAlignmentAssocColumnDisplay.Text, false);
            oHTMLReport.RenderLine("", true);

            //Add a line break
            oHTMLReport.RenderBr();

            //Start the table
            oHTMLReport.TableBegin("1", "100%");

            //Get the report setting
            List<string> settingOrder = new List<string>();
            Dictionary<string, string> properties = reportSettings.GetReportSettings();
            foreach (KeyValuePair<string, string> line in properties)
            {
                settingOrder.Add(line.Value);
            }

            //Render the headings
            oHTMLReport.TrBegin();
            foreach (string reportSetting in settingOrder)
            {
                oHTMLReport.RenderTd(reportSetting, true, "center", null, null, null, null);
            }
            oHTMLReport.TrEnd();

            //Each Point on the alignment
            foreach (PointSOEData pPoint in reportdata)
            {
                oHTMLReport.TrBegin();

                //Loop through each column and add data
                foreach (KeyValuePair<string, string> settings in properties)
                {
                    try
                    {
                        if (settings.Key == LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Station)
                        {
                            if (FormattingUtilities.RoundStation(align.EndingStation) == FormattingUtilities.RoundStation(pPoint.InternalStation))
                            {
                                oHTMLReport.RenderTd(align.GetStationStringWithEquations(align.EndingStation), false, "center", null, null, null, null);
                            }
                            else
                            {
                                oHTMLReport.RenderTd(align.GetStationStringWithEquations(pPoint.InternalStation), false, "center", null, null, null, null);
                            }
                        }
                        if (settings.Key == LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Offset)
                        {
                            IAeccSettingsDistance settings_Distance = (IAeccSettingsDistance)((IAeccSettingsAmbient)((IAeccSettingsDrawing)oAeccDB.Settings.DrawingSettings).AmbientSettings).DistanceSettings;
                            string displayValue = FormattingUtilities.FormatDistance(pPoint.Offset, settings_Distance.Unit.Value, settings_Distance.Precision.Value, settings_Distance.Rounding.Value, settings_Distance.Sign.Value, false);
                            oHTMLReport.RenderTd(displayValue, false, "center", null, null, null, null);
                        }
                        else if (settings.Key == LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Northing)
                        {
                            oHTMLReport.RenderTd(FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pPoint.Northing), false, "center", null, null, null, null);
                        }
                        else if (settings.Key == LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Easting)
                        {
                            oHTMLReport.RenderTd(FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(pPoint.Easting), false, "center", null, null, null, null);
                        }
                        else if (settings.Key == LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Elevation)
                        {
                            oHTMLReport.RenderTd(FormattingUtilities.ConvertElevationToCurrentAmbientSetting(pPoint.Elevation), false, "center", null, null, null, null);
                        }
                        else if (settings.Key == LocalizedStrings.BridgeDeckSurfaceGeometry_ReportColumn_Description)
                        {
                            oHTMLReport.RenderTd(pPoint.Description, false, "center", null, null, null, null);
                        }
                    }
                    catch { }
                }
                oHTMLReport.TrEnd();
            }

            oHTMLReport.TableEnd();
            oHTMLReport.RenderBr();
            oHTMLReport.BodyEnd();
            oHTMLReport.HtmlEnd();

            reportSettings.GenerateReport();
        }

        private bool CalcPointCodeName(string[] List, string pointCodeName)
        {
            bool found = false;

            foreach (string point in List)
            {
                if (point == pointCodeName)
                {
                    found = true;
                    break;
                }
            }
            return found;
        }

        private double GetPointCodeElevationFromProfile(Profile prof, double ElevationDifference, double StationValue)
        {
            double pointCodeElevation = prof.ElevationAt(StationValue);

            return pointCodeElevation + ElevationDifference;
        }

        private double GetNorthingEastingFromStationOffset(Alignment align, double Station, double Offset, out double Easting)
        {
            double Northing = 0;
            Easting = 0;
            align.PointLocation(Station, Offset, ref Easting, ref Northing);
            return Northing;
        }
        #endregion
        #endregion Custom Code
    }
}
