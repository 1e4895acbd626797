/*
 * Builds an HTML report of the survey points in one Civil 3D survey project, through a dialog
 * where the user picks the project and the point properties to include. The constructor registers
 * the selectable properties with the report settings control. On load, the Civil 3D COM survey
 * document supplies the project names for the drop-down, and changing the selection shows that
 * project's folder path. Create Report opens an HTML document through the writer and emits
 * headers, one table row per point and the closing tags, in that order. It then asks the settings
 * control to export the finished temporary file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Web;

using Autodesk.Civil;
using Autodesk.Civil.Survey;
using Autodesk.Civil.ApplicationServices;

using Autodesk.Civil.Custom.Utilities;
using Autodesk.Civil.Custom.Controls;



namespace Autodesk.Civil.Custom
{
    using AECC = Autodesk.AECC.Interop;

    public class PointReport : Form
    {
        /// <summary>
        /// Designer component container; it stays null unless components are registered, which
        /// Dispose checks before disposing it.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.TextBox txtSurveyDatabase;
        private System.Windows.Forms.ComboBox cmbSurveyDatabase;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnCreateReport;
        private System.Windows.Forms.Button btnDone;
        /// <summary>
        /// Supplies the chosen property columns, the temporary HTML path the writer fills, and the
        /// final export step.
        /// </summary>
        private Autodesk.Civil.Custom.Controls.ReportSettings reportSettings;
        private Autodesk.Civil.Custom.Utilities.CtrlWindowState ctrlWindowState1;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.Label label2;

        /// <summary>
        /// Registers thirteen property rows in display order, passing the same localized string as
        /// both name arguments; the first five pass true and the remaining eight pass false.
        /// </summary>
        public PointReport()
        {
            InitializeComponent();

            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_PointNumber, LocalizedStrings.PointReport_Html_TblTitle_PointNumber, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Northing, LocalizedStrings.PointReport_Html_TblTitle_Northing, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Easting, LocalizedStrings.PointReport_Html_TblTitle_Easting, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Elevation, LocalizedStrings.PointReport_Html_TblTitle_Elevation, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Description, LocalizedStrings.PointReport_Html_TblTitle_Description, true);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_PointName, LocalizedStrings.PointReport_Html_TblTitle_PointName, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Latitude, LocalizedStrings.PointReport_Html_TblTitle_Latitude, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Longitude, LocalizedStrings.PointReport_Html_TblTitle_Longitude, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Network, LocalizedStrings.PointReport_Html_TblTitle_Network, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Type, LocalizedStrings.PointReport_Html_TblTitle_Type, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_LandXML, LocalizedStrings.PointReport_Html_TblTitle_LandXML, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Revision, LocalizedStrings.PointReport_Html_TblTitle_Revision, false);
            reportSettings.AddPropertyRow(LocalizedStrings.PointReport_Html_TblTitle_Bulge, LocalizedStrings.PointReport_Html_TblTitle_Bulge, false); 
        }

        /// <summary>
        /// Fills the drop-down only when the COM initialization succeeds; otherwise the list stays
        /// empty and no project can be chosen.
        /// </summary>
        private void PointReport_Load(object sender, EventArgs e)
        {
            if (InitC3DCOM.InitCivil3D())
            {
                AECC.UiSurvey.IAeccSurveyDocument pDocSurvey = InitC3DCOM.AeccSurveyDoc;

                //Insert the available database names into the comboBox

                string strWorkingFolder = pDocSurvey.Projects.GetWorkingFolder();
                AECC.Survey.AeccSurveyProjects projs = pDocSurvey.Projects;
                // Project names are the only data kept here; the report looks the project object
                // up again by name when it runs.
                for (int i = 0; i < projs.Count; i++)
                {
                    AECC.Survey.AeccSurveyProject proj = projs[i];
                    cmbSurveyDatabase.Items.Add(proj.Name);
                }
                if (projs.Count > 0)
                {
                    // The drop-down is sorted, so index 0 is the alphabetically first name, not
                    // necessarily the first project. Setting it raises the selection-changed
                    // handler, which fills the path box.
                    cmbSurveyDatabase.SelectedIndex = 0;
                }
            }

        }

        private void btnDone_Click(object sender, EventArgs e)
        {
            this.Close();
        }


        /// <summary>
        /// Relies on the survey document obtained during load, because it is first raised from that
        /// load handler. The path is the working folder plus the selected name: with folder
        /// C:\Survey and project Site, it shows C:\Survey\Site.
        /// </summary>
        private void cmdSurveyDatabase_IndexChanged(object sender, EventArgs e)
        {
            AECC.UiSurvey.IAeccSurveyDocument pDocSurvey = InitC3DCOM.AeccSurveyDoc;
            string strWorkingFolder = pDocSurvey.Projects.GetWorkingFolder();
            txtSurveyDatabase.Text = strWorkingFolder + System.IO.Path.DirectorySeparatorChar + cmbSurveyDatabase.Text;
        }

        /// <summary>
        /// Each click rewrites the temporary HTML file from scratch and exports it again.
        /// </summary>
        private void btnCreateReport_Click(object sender, EventArgs e)
        {
            WriteReport();
        }

        /// <summary>
        /// Write point report to html file
        /// </summary>
        private void WriteReport()
        {
            // Output goes to the settings control's temporary file; GenerateReport at the end
            // exports it only after HtmlEnd has closed the document.
            HTMLReportWriter wr = new HTMLReportWriter(reportSettings.TempHTMLFile);

            // Begin html report file
            wr.HtmlBegin();
            wr.RenderHeader(LocalizedStrings.PointReport_Html_Title);

            wr.BodyBegin();

            //render title
            wr.RenderH(LocalizedStrings.PointReport_Html_Title, 1, "center");

            //render user setting
            wr.RenderUserSetting();

            //render date information
            wr.RenderDateInfo();

            List<string> colHdrs = new List<string>();
            // The same dictionary is enumerated again for every point below, so the header order
            // and the cell order come from one unchanged enumeration. Values become column
            // headers, and keys pick which point property fills each cell.
            Dictionary<string, string> propStates = reportSettings.GetReportSettings();
            foreach (KeyValuePair<string, string> kvp in propStates)
            {
                colHdrs.Add(kvp.Value);
            }

            List<string>[] pData = null;
            int[] point_numbers = null;
            string strLatitude = " ";
            string strLongitude = " ";

            AECC.Survey.AeccSurveyProject selected_proj = null;

            AECC.UiSurvey.IAeccSurveyDocument pDocSurvey = InitC3DCOM.AeccSurveyDoc;

            AECC.Survey.AeccSurveyProjects projects = pDocSurvey.Projects;

            //Find the selected project object
            for (int i = 0; i < projects.Count; i++)
            {
                selected_proj = projects[i];
                if (cmbSurveyDatabase.Text == selected_proj.Name)
                {
                    break;
                }
            }

            if (selected_proj != null)
            {
                // The COM call returns an untyped object, which is cast to an int array of point
                // numbers.
                point_numbers = (int[])selected_proj.GetPointNumbers();

                try
                {
                    // One row list per point. jj advances only after a point's cells are all
                    // added, so after an exception the rows from jj onward are never created.
                    pData = new List<string>[point_numbers.Length];
                    int jj = 0;
                    foreach (int p in point_numbers)
                    {
                        AECC.Survey.AeccSurveyPoint srvPt = selected_proj.GetPointByNumber(p);
                        pData[jj] = new List<string>();

                        // Each key is compared with fixed English labels. A key that matches no
                        // case adds no cell for that point.
                        foreach (KeyValuePair<string, string> kvp in propStates)
                        {
                            switch (kvp.Key)
                            {
                                case "Point Number":
                                    pData[jj].Add(srvPt.Number.ToString());
                                    break;

                                case "Point Name":
                                    // A blank or whitespace-only name becomes a single space, so
                                    // the cell gets content instead of an empty string.
                                    if (srvPt.Name.Trim() != "")
                                        pData[jj].Add(srvPt.Name.ToString());
                                    else
                                        pData[jj].Add(" ");
                                    break;

                                case "Northing":
                                    pData[jj].Add(FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(srvPt.Northing).ToString());
                                    break;

                                case "Easting":
                                    pData[jj].Add(FormattingUtilities.ConvertCoordinateToCurrentAmbientSetting(srvPt.Easting).ToString());
                                    break;

                                case "Elevation":
                                    pData[jj].Add(FormattingUtilities.ConvertElevationToCurrentAmbientSetting(srvPt.Elevation).ToString());
                                    break;

                                case "Description":
                                    pData[jj].Add(srvPt.Description.ToString());
                                    break;

                                case "Latitude":
                                    // A failed latitude conversion becomes a blank cell instead of
                                    // reaching the outer catch, which would stop all remaining
                                    // points.
                                    try
                                    {
                                        strLatitude = FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(srvPt.Latitude);
                                        pData[jj].Add(strLatitude);
                                    }
                                    catch
                                    {
                                        pData[jj].Add(" ");
                                    }
                                    break;

                                case "Longitude":
                                    try
                                    {
                                        strLongitude = FormattingUtilities.ConvertLatLongToCurrentAmbientSetting(srvPt.Longitude);
                                        pData[jj].Add(strLongitude);
                                    }
                                    catch
                                    {
                                        pData[jj].Add(" ");
                                    }
                                    break;

                                case "Bulge":
                                    pData[jj].Add(srvPt.Bulge.ToString());
                                    break;

                                case "LandXML":
                                    pData[jj].Add(srvPt.LandXML.ToString());
                                    break;

                                case "Revision":
                                    pData[jj].Add(srvPt.Revision.ToString());
                                    break;

                                case "Point Type":

                                    // Point types outside these five cases add no cell to the row.
                                    switch (srvPt.Type)
                                    {
                                        case AECC.Survey.AeccSurveyPointType.AeccSurveyPointTypeInvalid:
                                            pData[jj].Add("Invalid");
                                            break;

                                        case AECC.Survey.AeccSurveyPointType.AeccSurveyPointTypeControl:
                                            pData[jj].Add("Control Point");
                                            break;

                                        case AECC.Survey.AeccSurveyPointType.AeccSurveyPointTypeControlSetup:
                                            pData[jj].Add("Control Setup");
                                            break;

                                        case AECC.Survey.AeccSurveyPointType.AeccSurveyPointTypePassThrough:
                                            pData[jj].Add("Pass Through");
                                            break;

                                        case AECC.Survey.AeccSurveyPointType.AeccSurveyPointTypeSideshot:
                                            pData[jj].Add("Sideshot");
                                            break;
                                    }

                                    break;

                                case "Network":
                                    // The network ID is resolved to a name by searching the
                                    // selected project's networks.
                                    pData[jj].Add(GetSurveyNetworkFromId(srvPt.NetworkId, selected_proj));
                                    break;
                            }
                        }
                        jj++;
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message);
                }
            }

            wr.RenderBr();
            wr.TableBegin("1", "100%");

            //render column headers
            wr.TrBegin();
            foreach (string colHdr in colHdrs)
            {
                // The true flag is passed for header cells; data cells below pass false.
                wr.RenderTd(colHdr, true, "center", null, null, null, null);
            }
            wr.TrEnd();

            //render table data
            for (int i = 0; pData != null && i < pData.Length && pData[i] != null; i++)
            {
                wr.TrBegin();
                foreach (string ss in pData[i])
                {
                    wr.RenderTd(ss, false, "center", null, null, null, null);
                }
                wr.TrEnd();
            }

            wr.TableEnd();

            wr.RenderBr();

            wr.BodyEnd();

            // End report
            wr.HtmlEnd();

            //export report
            reportSettings.GenerateReport();
        }
        

        /// <summary>
        /// Linear search through the project's networks; the first network whose ID matches wins.
        /// An ID with no match returns an empty string, so the cell is empty rather than missing.
        /// </summary>
        private string GetSurveyNetworkFromId(int NetworkId, AECC.Survey.AeccSurveyProject proj)
        {
            string name = "";
            foreach (AECC.Survey.AeccSurveyNetwork net in proj.Networks)
            {
                if (net.ID == NetworkId)
                {
                    name = net.Name;
                    break;
                }
            }
            return name;
        }

        /// <summary>
        /// Disposes the designer container before the base form releases its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The table panel stacks the description group, the project picker panel,
        /// the settings control and the button panel in rows 0 to 3. The drop-down uses
        /// DropDownList, so only listed project names can be chosen. The path box is read-only and
        /// is filled only by the selection handler.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PointReport));
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCreateReport = new System.Windows.Forms.Button();
            this.btnDone = new System.Windows.Forms.Button();
            this.panel3 = new System.Windows.Forms.Panel();
            this.cmbSurveyDatabase = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.txtSurveyDatabase = new System.Windows.Forms.TextBox();
            this.reportSettings = new Autodesk.Civil.Custom.Controls.ReportSettings();
            this.ctrlWindowState1 = new Autodesk.Civil.Custom.Utilities.CtrlWindowState();
            this.tableLayoutPanel1.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.groupBox6, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.panel2, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.panel3, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.reportSettings, 0, 2);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // groupBox6
            // 
            resources.ApplyResources(this.groupBox6, "groupBox6");
            this.groupBox6.Controls.Add(this.label2);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // panel2
            // 
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Controls.Add(this.panel1);
            this.panel2.Name = "panel2";
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnCreateReport);
            this.panel1.Controls.Add(this.btnDone);
            resources.ApplyResources(this.panel1, "panel1");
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
            // panel3
            // 
            resources.ApplyResources(this.panel3, "panel3");
            this.panel3.Controls.Add(this.cmbSurveyDatabase);
            this.panel3.Controls.Add(this.label1);
            this.panel3.Controls.Add(this.txtSurveyDatabase);
            this.panel3.Name = "panel3";
            // 
            // cmbSurveyDatabase
            // 
            resources.ApplyResources(this.cmbSurveyDatabase, "cmbSurveyDatabase");
            this.cmbSurveyDatabase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbSurveyDatabase.FormattingEnabled = true;
            this.cmbSurveyDatabase.Name = "cmbSurveyDatabase";
            this.cmbSurveyDatabase.Sorted = true;
            this.cmbSurveyDatabase.SelectedIndexChanged += new System.EventHandler(this.cmdSurveyDatabase_IndexChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // txtSurveyDatabase
            // 
            resources.ApplyResources(this.txtSurveyDatabase, "txtSurveyDatabase");
            this.txtSurveyDatabase.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtSurveyDatabase.Name = "txtSurveyDatabase";
            this.txtSurveyDatabase.ReadOnly = true;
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
            // PointReport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.MinimizeBox = false;
            this.Name = "PointReport";
            this.ShowIcon = false;
            this.Load += new System.EventHandler(this.PointReport_Load);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            this.ResumeLayout(false);
        }

    }
}
