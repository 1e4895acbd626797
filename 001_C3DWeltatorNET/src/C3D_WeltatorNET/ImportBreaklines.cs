/*
 * A dialog that adds breaklines to a Civil 3D TIN surface, using entities held in the static
 * breaklineEntities array. On load it fills the surface, breakline-type and import-type lists and
 * seeds each value box's Tag with its starting text, so validation can roll back to the last
 * accepted value. The value boxes are reformatted when they lose focus, or filled from the drawing
 * through the editor's distance and angle prompts. OK opens a feature, survey or polyline filter
 * dialog chosen by import type. If that dialog is accepted and the array is not null, OK parses
 * the boxes, opens the Civil 3D COM session, adds the breakline and releases the session.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.DatabaseServices;

using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AECC.Interop.UiSurvey;
using Autodesk.AutoCAD.Interop;

namespace C3D_WeltatorNET
{
    public class ImportBreaklines : Form
    {
        /// <summary>
        /// Shared by every instance of the dialog and never assigned in this class. OK only adds
        /// breaklines when it is not null.
        /// </summary>
        public static Autodesk.AutoCAD.Interop.Common.AcadEntity[] breaklineEntities;

        //
        // Form Construction
        //
        public ImportBreaklines()
        {
            // Creates the controls and wires their events, so it must run before the Load handler
            // touches any control.
            InitializeComponent();
        }

        /// <summary>
        /// Initialize the dialog when it is launched.
        /// </summary>
        private void ImportBreaklines_Load(object sender, EventArgs e)
        {
            // Load replaces the designer's placeholder label texts with localized strings.
            lblSurf.Text = LocalizedStrings.IB_Form_Surface;
            FillControlsWithCivilData.FillCombo_Surfaces(cbSurf);   // load surfaces
            
            lblType.Text = LocalizedStrings.IB_Form_Type;
            // The order of these three items fixes the indices 0, 1 and 2 that
            // cbType_SelectedIndexChanged and btnOK_Click switch on.
            cbType.Items.Add(LocalizedStrings.IB_Form_Type_Standard);
            cbType.Items.Add(LocalizedStrings.IB_Form_Type_Proxy);
            cbType.Items.Add(LocalizedStrings.IB_Form_Type_NonDest);
            // Moving from -1 to 0 raises SelectedIndexChanged, which unchecks both factor boxes
            // and disables their inputs before the form is shown.
            cbType.SelectedIndex = 0;

            chkBoxWF.Text = LocalizedStrings.IB_Form_WeedFactors;

            grpBoxSF.Text = LocalizedStrings.IB_Form_SupFactors;

            lbAngle.Text = LocalizedStrings.IB_Form_Angle;
            lblDesc.Text = LocalizedStrings.IB_Form_Desc;
            lblMidDist.Text = LocalizedStrings.IB_Form_MidDist;
            lblDist.Text = LocalizedStrings.IB_Form_Dist;
         
            lblImport.Text = LocalizedStrings.IB_Form_ImportType;
            // The order fixes the import-type indices in btnOK_Click: 0 feature lines, 1 survey
            // features, 2 polylines.
            cbImport.Items.Add(LocalizedStrings.IB_Form_ImportType_FL);
            cbImport.Items.Add(LocalizedStrings.IB_Form_ImportType_SF);
            cbImport.Items.Add(LocalizedStrings.IB_Form_ImportType_PL);
            cbImport.SelectedIndex = 0;

            // Builds one 16x16 icon and gives each pick button its own bitmap copy.
            Icon ic = new Icon(C3D_WeltatorNET.Properties.Resources.PickDrawing, 16, 16);
            btnDist.Image = ic.ToBitmap();          
            btnDist2.Image = ic.ToBitmap();
            btnAng.Image = ic.ToBitmap();
            btnMidDist.Image = ic.ToBitmap();

            // Each Tag holds the last accepted text, for example "15.000'" for tbDist, and the
            // validators restore it on bad input.
            tbDist.Tag = tbDist.Text;
            tbDist2.Tag = tbDist2.Text;
            tbMidDist.Tag = tbMidDist.Text;
            tbAngle.Tag = tbAngle.Text;
        }

        //------------------------------------------------
        //
        // edit box control code
        //
        private bool isNumeric(string s)
        {
            // An empty string passes because the loop never runs. Both sides of a decimal point
            // may therefore be empty, so "5." and ".5" are accepted. A minus sign is rejected, so
            // negative values cannot be entered.
            for (int i = 0; i < s.Length; i++)
            {
                if (!(Char.IsDigit(s[i])))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Runs on tbDist, tbDist2 and tbMidDist. For example "12.5'" loses its trailing foot mark,
        /// splits into "12" and "5", and is rewritten as "12.500'", which also becomes the new Tag.
        /// </summary>
        private void validateNumericEdit(TextBox tb)
        {
            // for dist and mid-dist and dist2
            string s = tb.Text;
            // The foot mark is optional on input, so "12.5" and "12.5'" are treated the same.
            if (s.EndsWith("\'"))
            {
                s = s.TrimEnd('\'');
                s = s.Trim();
            }

            // add check for periods
            string[] strTokens = s.Split('.');
            bool bOK = true;
            if (strTokens.Length == 2)
            {
                if (isNumeric(strTokens[0]) && isNumeric(strTokens[1]))
                {
                    s = strTokens[0] + "." + strTokens[1];
                }
                else 
                {
                    bOK = false;
                }
            }

            // With no decimal point there is a single token; it must be non-empty, so a blank box
            // reverts to its Tag.
            if (strTokens.Length == 1)
            {
                if (strTokens[0].Length > 0 && isNumeric(strTokens[0]))
                {
                    s = strTokens[0];
                }
                else
                {
                    bOK = false;
                }
            }

            // reset dist
            if (bOK)
            {
                // The three-decimal text with one trailing apostrophe is the form btnOK_Click
                // expects when it strips the last character before parsing.
                tb.Text = String.Format("{0:0.000}'", float.Parse(s));
                tb.Tag = tb.Text;
            }
            else
            {
                tb.Text = tb.Tag.ToString();
            }
        }

        /// <summary>
        /// Same scheme as validateNumericEdit, but the suffix is " (d)". "30" or "30 (d)" becomes
        /// "30.000 (d)".
        /// </summary>
        private void validateAngleEdit(TextBox tb)
        {
            // for angle
            string s = tb.Text;
            if (s.EndsWith("(d)"))
            {
                // Cuts the three characters "(d)", and Trim then removes the space before them.
                s = s.Remove(s.Length - 3);
                s = s.Trim();
            }

            // add check for periods
            string[] strTokens = s.Split('.');
            bool bOK = true;
            if (strTokens.Length == 2)
            {
                if (isNumeric(strTokens[0]) && isNumeric(strTokens[1]))
                {
                    s = strTokens[0] + "." + strTokens[1];
                }
                else
                {
                    bOK = false;
                }
            }

            if (strTokens.Length == 1)
            {
                if (strTokens[0].Length > 0 && isNumeric(strTokens[0]))
                {
                    s = strTokens[0];
                }
                else
                {
                    bOK = false;
                }
            }

            // reset angle
            if (bOK)
            {
                // btnOK_Click removes the last four characters, " (d)", so this suffix must stay
                // exactly as written.
                tb.Text = String.Format("{0:0.000} (d)", float.Parse(s));
                tb.Tag = tb.Text;
            }
            else
            {
                tb.Text = tb.Tag.ToString();
            }
        }

        private void tbAngle_Validated(object sender, EventArgs e)
        {
            // The handlers are wired only to TextBoxes, so the cast yields the box that lost
            // focus.
            validateAngleEdit((sender as TextBox));
        }

        private void tbDist_Validated(object sender, EventArgs e)
        {
            validateNumericEdit((sender as TextBox));
        }

        private void tbDist2_Validated(object sender, EventArgs e)
        {
            validateNumericEdit((sender as TextBox));
        }

        private void tbMidDist_Validated(object sender, EventArgs e)
        {
            validateNumericEdit((sender as TextBox));
        }

        //------------------------------------------------
        //
        // Picking values in the drawing to set edit boxes
        //
        private string PickDistance(TextBox tb)
        {
            // Prompts on the active drawing's command line while the dialog is still open.
            Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor acEd = acDoc.Editor;

            PromptDistanceOptions pDist = new PromptDistanceOptions("\n" + LocalizedStrings.IB_Prompt_Dist);

            // On any status other than OK the box keeps its text and the method returns an empty
            // string.
            PromptDoubleResult res = acEd.GetDistance(pDist);
            if (res.Status == PromptStatus.OK)
            {
                // The picked value bypasses validation, so its Tag is not updated until the box is
                // next validated.
                tb.Text = String.Format("{0:0.000}'", res.Value);
                return tb.Text;
            }
            return "";
        }

        private string PickAngle(TextBox tb)
        {
            Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor acEd = acDoc.Editor;

            PromptAngleOptions pAngle = new PromptAngleOptions("\n" + LocalizedStrings.IB_Prompt_Angle);

            // GetAngle returns radians; for example π/4 is converted to 45, shown as "45.000 (d)".
            PromptDoubleResult res = acEd.GetAngle(pAngle);

            if (res.Status == PromptStatus.OK)
            {
                double dAngle = res.Value * (180.0 / Math.PI);
                tb.Text = String.Format("{0:0.000} (d)", dAngle);

                return tb.Text;
            }
            return "";
        }

        private void btnAng_Click(object sender, EventArgs e)
        {
            PickAngle(tbAngle);
        }

        private void btnDist2_Click(object sender, EventArgs e)
        {
            PickDistance(tbDist2);
        }

        private void btnDist_Click(object sender, EventArgs e)
        {
            PickDistance(tbDist);
        }

        private void btnMidDist_Click(object sender, EventArgs e)
        {
            PickDistance(tbMidDist);
        }

        /// <summary>
        /// btnOK's DialogResult is OK, so the form closes after this handler whether or not
        /// breaklines were added.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            //get the selected entity(s) from featurelines or sample lines
            bool gotFeatures = false;
            DialogResult dlgRes;
            int importType = this.cbImport.SelectedIndex;
            switch (importType)
            {
                case 0:  // featurelines
                    // Prompt the user for breakline Feature Filter name & details
                    FLFilter flDlg = new FLFilter();
                    dlgRes = flDlg.ShowDialog();
                    if (dlgRes == DialogResult.OK)
                    {
                        gotFeatures = true;
                    }
                    break;
                case 1:
                    // The COM session is opened only to check for a current survey project. It is
                    // released on both branches before any dialog is shown.
                    C3DUtilities.InitCivil3D_COM();
                    AeccSurveyProject currSurveyProj = C3DUtilities.m_oAeccSurveyDoc.CurrentProject;
                    if (currSurveyProj == null)  // no current project 
                    {
                        C3DUtilities.ReleaseCivil3D_COM();
                        MessageBox.Show(LocalizedStrings.SF_Form_ErrorDB);
                    }
                    else
                    {
                        C3DUtilities.ReleaseCivil3D_COM();
                        // Prompt the user for breakline Feature Filter name & details
                        SFFilter sfDlg = new SFFilter();
                        dlgRes = sfDlg.ShowDialog();
                        if (dlgRes == DialogResult.OK)
                        {
                            gotFeatures = true;
                        }
                    }
                    break;
                case 2: 
                    // Prompt the user for breakline Polyline Feature name
                    PLFilter plDlg = new PLFilter();
                    dlgRes = plDlg.ShowDialog();
                    if (dlgRes == DialogResult.OK)
                    {
                        gotFeatures = true;
                    } 
                    break;
                default:
                    break;
            }
            
            if (gotFeatures == true)
            {
                if (breaklineEntities != null)
                {
                    // Strips the trailing apostrophe: "1.000'" parses to 1.0. The angle strips
                    // four characters, so the designer default "4.0000 (d)" parses to 4.0. All
                    // four boxes are parsed even when only the mid-ordinate is used.
                    double dMidDist = double.Parse(tbMidDist.Text.Remove(tbMidDist.Text.Length - 1));
                    double dDist2 = double.Parse(tbDist2.Text.Remove(tbDist2.Text.Length - 1));
                    double dDist = double.Parse(tbDist.Text.Remove(tbDist.Text.Length - 1));
                    double dAngle = double.Parse(tbAngle.Text.Remove(tbAngle.Text.Length - 4));

                    C3DUtilities.InitCivil3D_COM();
                    // The surface is looked up by the name shown in cbSurf and cast to a TIN
                    // surface.
                    AeccTinSurface oSurf = C3DUtilities.m_oAeccDb.Surfaces[cbSurf.Text] as AeccTinSurface;

                    switch (cbType.SelectedIndex)
                    {
                        case 0:
                            // Weeding and supplementing are sent only when both boxes are checked.
                            // The arguments are mid-ordinate, then supplementing distance
                            // (tbDist2), then weeding distance (tbDist) and angle. Otherwise only
                            // the mid-ordinate is passed.
                            if ((chkBoxWF.Checked) && (chkBoxDist.Checked))
                            {
                                oSurf.Breaklines.AddStandardBreaklineWithSuppAndWeed(breaklineEntities, tbDesc.Text, dMidDist,
                                    dDist2, dDist, dAngle);
                            }
                            else
                            {
                                oSurf.Breaklines.AddStandardBreakline(breaklineEntities, tbDesc.Text, dMidDist);
                            }
                            break;
                        case 1: // proximity breakline
                            // Proximity and non-destructive breaklines take only the description
                            // and mid-ordinate distance, whatever the check boxes show.
                            oSurf.Breaklines.AddProximityBreakline(breaklineEntities, tbDesc.Text, dMidDist);
                            break;
                        case 2: // non-destructive breakline
                            oSurf.Breaklines.AddNonDestructiveBreakline(breaklineEntities, tbDesc.Text, dMidDist);
                            break;
                    }
                    C3DUtilities.ReleaseCivil3D_COM();
                }
            }  // end of gotFeatures
        }

        private void cbType_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Each case clears both check boxes. Proxy also disables them, so no factors can be
            // set for that type.
            int breaklineType = this.cbType.SelectedIndex; // breakline type combo box
            // 0 = Standard
            // 1 = Proxy
            // 2 = Non-Destructive

            switch (breaklineType)
            {
                case 0: // Standard
                    chkBoxWF.Enabled = true;
                    chkBoxDist.Enabled = true;
                    chkBoxWF.Checked = chkBoxDist.Checked = false;
                    break;
                case 1: // Proxy
                    chkBoxWF.Enabled = false;
                    chkBoxDist.Enabled = false;
                    chkBoxWF.Checked = chkBoxDist.Checked = false;
                    break;
                case 2: // Non-Destructive
                    chkBoxWF.Enabled = true;
                    chkBoxDist.Enabled = true;
                    chkBoxWF.Checked = chkBoxDist.Checked = false;
                    break;
                case 3: // No Datum (Event import)
                    chkBoxWF.Enabled = false;
                    chkBoxDist.Enabled = false;
                    chkBoxWF.Checked = chkBoxDist.Checked = false;
                    break;
                default:
                    break;
            }
            // Setting Checked to false raises CheckedChanged only if the value changed. These
            // calls make sure the dependent inputs follow the boxes even when both were already
            // unchecked.
            chkBoxWF_Validate();
            chkBoxDist_Validate();
        }

        private void chkBoxWF_CheckedChanged(object sender, EventArgs e)
        {
            chkBoxWF_Validate();
        }

        /// <summary>
        /// The weeding check box controls the distance and angle inputs that feed the weeding
        /// arguments.
        /// </summary>
        private void chkBoxWF_Validate()
        {
            if (chkBoxWF.Checked)
            {
                tbDist.Enabled = btnDist.Enabled = true;
                tbAngle.Enabled = btnAng.Enabled = true;
            }
            else
            {
                tbDist.Enabled = btnDist.Enabled = false;
                tbAngle.Enabled = btnAng.Enabled = false;
            }
        }
        
        private void chkBoxDist_CheckedChanged(object sender, EventArgs e)
        {
            chkBoxDist_Validate();
        }

        /// <summary>
        /// The supplementing check box controls only tbDist2. tbMidDist stays enabled because every
        /// breakline type uses it.
        /// </summary>
        private void chkBoxDist_Validate()
        {
            if (chkBoxDist.Checked)
            {
                tbDist2.Enabled = btnDist2.Enabled = true;
            }
            else
            {
                tbDist2.Enabled = btnDist2.Enabled = false;
            }
        }

        //------------------------------------------------
        //
        // Form layout
        //
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Disposes the designer component container, then lets the base form dispose its controls.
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
        /// Designer layout. The default values here ("15.000'", "4.0000 (d)", "100.000'", "1.000'")
        /// become the first Tags during Load, and the Validated, Click and CheckedChanged handlers
        /// are wired here.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblDesc = new System.Windows.Forms.Label();
            this.lblType = new System.Windows.Forms.Label();
            this.grpBoxWF = new System.Windows.Forms.GroupBox();
            this.chkBoxWF = new System.Windows.Forms.CheckBox();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.tbDist = new System.Windows.Forms.TextBox();
            this.lblDist = new System.Windows.Forms.Label();
            this.btnDist = new System.Windows.Forms.Button();
            this.lbAngle = new System.Windows.Forms.Label();
            this.btnAng = new System.Windows.Forms.Button();
            this.tbAngle = new System.Windows.Forms.TextBox();
            this.tbDesc = new System.Windows.Forms.TextBox();
            this.cbType = new System.Windows.Forms.ComboBox();
            this.lblSurf = new System.Windows.Forms.Label();
            this.cbSurf = new System.Windows.Forms.ComboBox();
            this.lblImport = new System.Windows.Forms.Label();
            this.cbImport = new System.Windows.Forms.ComboBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            this.grpBoxSF = new System.Windows.Forms.GroupBox();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.chkBoxDist = new System.Windows.Forms.CheckBox();
            this.tbDist2 = new System.Windows.Forms.TextBox();
            this.btnDist2 = new System.Windows.Forms.Button();
            this.lblMidDist = new System.Windows.Forms.Label();
            this.tbMidDist = new System.Windows.Forms.TextBox();
            this.btnMidDist = new System.Windows.Forms.Button();
            this.grpBoxWF.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.grpBoxSF.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblDesc
            // 
            this.lblDesc.AutoSize = true;
            this.lblDesc.Location = new System.Drawing.Point(16, 55);
            this.lblDesc.Name = "lblDesc";
            this.lblDesc.Size = new System.Drawing.Size(63, 13);
            this.lblDesc.TabIndex = 0;
            this.lblDesc.Text = "Description:";
            // 
            // lblType
            // 
            this.lblType.AutoSize = true;
            this.lblType.Location = new System.Drawing.Point(16, 103);
            this.lblType.Name = "lblType";
            this.lblType.Size = new System.Drawing.Size(34, 13);
            this.lblType.TabIndex = 0;
            this.lblType.Text = "Type:";
            // 
            // grpBoxWF
            // 
            this.grpBoxWF.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.grpBoxWF.Controls.Add(this.chkBoxWF);
            this.grpBoxWF.Controls.Add(this.splitContainer1);
            this.grpBoxWF.Location = new System.Drawing.Point(16, 160);
            this.grpBoxWF.Name = "grpBoxWF";
            this.grpBoxWF.Size = new System.Drawing.Size(384, 88);
            this.grpBoxWF.TabIndex = 1;
            this.grpBoxWF.TabStop = false;
            // 
            // chkBoxWF
            // 
            this.chkBoxWF.AutoSize = true;
            this.chkBoxWF.Location = new System.Drawing.Point(6, -1);
            this.chkBoxWF.Name = "chkBoxWF";
            this.chkBoxWF.Size = new System.Drawing.Size(102, 17);
            this.chkBoxWF.TabIndex = 5;
            this.chkBoxWF.Text = "Weeding Factor";
            this.chkBoxWF.UseVisualStyleBackColor = true;
            this.chkBoxWF.CheckedChanged += new System.EventHandler(this.chkBoxWF_CheckedChanged);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(3, 16);
            this.splitContainer1.Name = "splitContainer1";
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.tbDist);
            this.splitContainer1.Panel1.Controls.Add(this.lblDist);
            this.splitContainer1.Panel1.Controls.Add(this.btnDist);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.lbAngle);
            this.splitContainer1.Panel2.Controls.Add(this.btnAng);
            this.splitContainer1.Panel2.Controls.Add(this.tbAngle);
            this.splitContainer1.Size = new System.Drawing.Size(378, 69);
            this.splitContainer1.SplitterDistance = 186;
            this.splitContainer1.SplitterWidth = 1;
            this.splitContainer1.TabIndex = 4;
            // 
            // tbDist
            // 
            this.tbDist.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbDist.Location = new System.Drawing.Point(8, 33);
            this.tbDist.Name = "tbDist";
            this.tbDist.Size = new System.Drawing.Size(136, 20);
            this.tbDist.TabIndex = 2;
            this.tbDist.Text = "15.000'";
            this.tbDist.Validated += new System.EventHandler(this.tbDist_Validated);
            // 
            // lblDist
            // 
            this.lblDist.AutoSize = true;
            this.lblDist.Location = new System.Drawing.Point(8, 15);
            this.lblDist.Name = "lblDist";
            this.lblDist.Size = new System.Drawing.Size(52, 13);
            this.lblDist.TabIndex = 0;
            this.lblDist.Text = "Distance:";
            // 
            // btnDist
            // 
            this.btnDist.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDist.Location = new System.Drawing.Point(153, 32);
            this.btnDist.Name = "btnDist";
            this.btnDist.Size = new System.Drawing.Size(24, 24);
            this.btnDist.TabIndex = 3;
            this.btnDist.UseVisualStyleBackColor = true;
            this.btnDist.Click += new System.EventHandler(this.btnDist_Click);
            // 
            // lbAngle
            // 
            this.lbAngle.AutoSize = true;
            this.lbAngle.Location = new System.Drawing.Point(8, 15);
            this.lbAngle.Name = "lbAngle";
            this.lbAngle.Size = new System.Drawing.Size(37, 13);
            this.lbAngle.TabIndex = 0;
            this.lbAngle.Text = "Angle:";
            // 
            // btnAng
            // 
            this.btnAng.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAng.Location = new System.Drawing.Point(160, 31);
            this.btnAng.Name = "btnAng";
            this.btnAng.Size = new System.Drawing.Size(24, 24);
            this.btnAng.TabIndex = 3;
            this.btnAng.UseVisualStyleBackColor = true;
            this.btnAng.Click += new System.EventHandler(this.btnAng_Click);
            // 
            // tbAngle
            // 
            this.tbAngle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbAngle.Location = new System.Drawing.Point(8, 33);
            this.tbAngle.Name = "tbAngle";
            this.tbAngle.Size = new System.Drawing.Size(144, 20);
            this.tbAngle.TabIndex = 2;
            this.tbAngle.Text = "4.0000 (d)";
            this.tbAngle.Validated += new System.EventHandler(this.tbAngle_Validated);
            // 
            // tbDesc
            // 
            this.tbDesc.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbDesc.Location = new System.Drawing.Point(16, 72);
            this.tbDesc.Name = "tbDesc";
            this.tbDesc.Size = new System.Drawing.Size(384, 20);
            this.tbDesc.TabIndex = 2;
            this.tbDesc.Text = "Description";
            // 
            // cbType
            // 
            this.cbType.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.cbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbType.Location = new System.Drawing.Point(16, 120);
            this.cbType.Name = "cbType";
            this.cbType.Size = new System.Drawing.Size(384, 21);
            this.cbType.TabIndex = 3;
            this.cbType.SelectedIndexChanged += new System.EventHandler(this.cbType_SelectedIndexChanged);
            // 
            // lblSurf
            // 
            this.lblSurf.AutoSize = true;
            this.lblSurf.Location = new System.Drawing.Point(16, 7);
            this.lblSurf.Name = "lblSurf";
            this.lblSurf.Size = new System.Drawing.Size(47, 13);
            this.lblSurf.TabIndex = 0;
            this.lblSurf.Text = "Surface:";
            // 
            // cbSurf
            // 
            this.cbSurf.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.cbSurf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbSurf.Location = new System.Drawing.Point(16, 24);
            this.cbSurf.Name = "cbSurf";
            this.cbSurf.Size = new System.Drawing.Size(384, 21);
            this.cbSurf.TabIndex = 0;
            // 
            // lblImport
            // 
            this.lblImport.AutoSize = true;
            this.lblImport.Location = new System.Drawing.Point(16, 359);
            this.lblImport.Name = "lblImport";
            this.lblImport.Size = new System.Drawing.Size(223, 13);
            this.lblImport.TabIndex = 0;
            this.lblImport.Text = "Select type of feature to import as a breakline:";
            // 
            // cbImport
            // 
            this.cbImport.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.cbImport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbImport.Location = new System.Drawing.Point(16, 376);
            this.cbImport.Name = "cbImport";
            this.cbImport.Size = new System.Drawing.Size(152, 21);
            this.cbImport.TabIndex = 3;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(254, 411);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(72, 24);
            this.btnOK.TabIndex = 3;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(334, 411);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(64, 24);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnHelp
            // 
            this.btnHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnHelp.Location = new System.Drawing.Point(177, 411);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(64, 24);
            this.btnHelp.TabIndex = 3;
            this.btnHelp.Text = "Help";
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Visible = false;
            // 
            // grpBoxSF
            // 
            this.grpBoxSF.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.grpBoxSF.Controls.Add(this.splitContainer2);
            this.grpBoxSF.Location = new System.Drawing.Point(16, 256);
            this.grpBoxSF.Name = "grpBoxSF";
            this.grpBoxSF.Size = new System.Drawing.Size(384, 88);
            this.grpBoxSF.TabIndex = 1;
            this.grpBoxSF.TabStop = false;
            this.grpBoxSF.Text = "Suplementing Factors";
            // 
            // splitContainer2
            // 
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.Location = new System.Drawing.Point(3, 16);
            this.splitContainer2.Name = "splitContainer2";
            // 
            // splitContainer2.Panel1
            // 
            this.splitContainer2.Panel1.Controls.Add(this.chkBoxDist);
            this.splitContainer2.Panel1.Controls.Add(this.tbDist2);
            this.splitContainer2.Panel1.Controls.Add(this.btnDist2);
            // 
            // splitContainer2.Panel2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.lblMidDist);
            this.splitContainer2.Panel2.Controls.Add(this.tbMidDist);
            this.splitContainer2.Panel2.Controls.Add(this.btnMidDist);
            this.splitContainer2.Size = new System.Drawing.Size(378, 69);
            this.splitContainer2.SplitterDistance = 186;
            this.splitContainer2.SplitterWidth = 1;
            this.splitContainer2.TabIndex = 4;
            // 
            // chkBoxDist
            // 
            this.chkBoxDist.AutoSize = true;
            this.chkBoxDist.Location = new System.Drawing.Point(8, 13);
            this.chkBoxDist.Name = "chkBoxDist";
            this.chkBoxDist.Size = new System.Drawing.Size(68, 17);
            this.chkBoxDist.TabIndex = 5;
            this.chkBoxDist.Text = "Distance";
            this.chkBoxDist.UseVisualStyleBackColor = true;
            this.chkBoxDist.CheckedChanged += new System.EventHandler(this.chkBoxDist_CheckedChanged);
            // 
            // tbDist2
            // 
            this.tbDist2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbDist2.Location = new System.Drawing.Point(8, 33);
            this.tbDist2.Name = "tbDist2";
            this.tbDist2.Size = new System.Drawing.Size(136, 20);
            this.tbDist2.TabIndex = 2;
            this.tbDist2.Text = "100.000'";
            this.tbDist2.Validated += new System.EventHandler(this.tbDist2_Validated);
            // 
            // btnDist2
            // 
            this.btnDist2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDist2.Location = new System.Drawing.Point(152, 32);
            this.btnDist2.Name = "btnDist2";
            this.btnDist2.Size = new System.Drawing.Size(24, 24);
            this.btnDist2.TabIndex = 3;
            this.btnDist2.UseVisualStyleBackColor = true;
            this.btnDist2.Click += new System.EventHandler(this.btnDist2_Click);
            // 
            // lblMidDist
            // 
            this.lblMidDist.AutoSize = true;
            this.lblMidDist.Location = new System.Drawing.Point(8, 15);
            this.lblMidDist.Name = "lblMidDist";
            this.lblMidDist.Size = new System.Drawing.Size(111, 13);
            this.lblMidDist.TabIndex = 0;
            this.lblMidDist.Text = "Mid-ordinate distance:";
            // 
            // tbMidDist
            // 
            this.tbMidDist.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.tbMidDist.Location = new System.Drawing.Point(8, 33);
            this.tbMidDist.Name = "tbMidDist";
            this.tbMidDist.Size = new System.Drawing.Size(144, 20);
            this.tbMidDist.TabIndex = 2;
            this.tbMidDist.Text = "1.000'";
            this.tbMidDist.Validated += new System.EventHandler(this.tbMidDist_Validated);
            // 
            // btnMidDist
            // 
            this.btnMidDist.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnMidDist.Location = new System.Drawing.Point(160, 32);
            this.btnMidDist.Name = "btnMidDist";
            this.btnMidDist.Size = new System.Drawing.Size(24, 24);
            this.btnMidDist.TabIndex = 3;
            this.btnMidDist.UseVisualStyleBackColor = true;
            this.btnMidDist.Click += new System.EventHandler(this.btnMidDist_Click);
            // 
            // ImportBreaklines
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(417, 446);
            this.Controls.Add(this.cbSurf);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.lblType);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.cbImport);
            this.Controls.Add(this.cbType);
            this.Controls.Add(this.tbDesc);
            this.Controls.Add(this.lblImport);
            this.Controls.Add(this.lblSurf);
            this.Controls.Add(this.grpBoxSF);
            this.Controls.Add(this.grpBoxWF);
            this.Controls.Add(this.lblDesc);
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(1000, 480);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(425, 480);
            this.Name = "ImportBreaklines";
            this.Text = "Import Breaklines";
            this.Load += new System.EventHandler(this.ImportBreaklines_Load);
            this.grpBoxWF.ResumeLayout(false);
            this.grpBoxWF.PerformLayout();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            this.splitContainer1.ResumeLayout(false);
            this.grpBoxSF.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel1.PerformLayout();
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.Panel2.PerformLayout();
            this.splitContainer2.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Controls created in InitializeComponent. The label and group texts set there are
        /// replaced by localized strings in the Load handler.
        /// </summary>
        private System.Windows.Forms.Label lblDesc;
        private System.Windows.Forms.Label lblType;
        private System.Windows.Forms.GroupBox grpBoxWF;
        private System.Windows.Forms.TextBox tbAngle;
        private System.Windows.Forms.TextBox tbDist;
        private System.Windows.Forms.TextBox tbDesc;
        private System.Windows.Forms.ComboBox cbType;
        private System.Windows.Forms.Label lblSurf;
        private System.Windows.Forms.ComboBox cbSurf;
        private System.Windows.Forms.Label lblImport;
        private System.Windows.Forms.ComboBox cbImport;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnHelp;
        private System.Windows.Forms.Button btnDist;
        private System.Windows.Forms.Button btnAng;
        private System.Windows.Forms.Label lbAngle;
        private System.Windows.Forms.Label lblDist;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.GroupBox grpBoxSF;
        private System.Windows.Forms.SplitContainer splitContainer2;
        private System.Windows.Forms.TextBox tbDist2;
        private System.Windows.Forms.Button btnDist2;
        private System.Windows.Forms.Label lblMidDist;
        private System.Windows.Forms.TextBox tbMidDist;
        private System.Windows.Forms.Button btnMidDist;
        /// <summary>
        /// Together with chkBoxDist, chkBoxWF decides whether btnOK_Click adds a standard breakline
        /// with weeding and supplementing factors or without them.
        /// </summary>
        private System.Windows.Forms.CheckBox chkBoxWF;
        private System.Windows.Forms.CheckBox chkBoxDist;
    }
}
