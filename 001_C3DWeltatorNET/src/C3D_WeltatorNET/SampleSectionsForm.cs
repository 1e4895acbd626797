/*
 * Dialog that collects an alignment, one of its sample line groups and a set of polylines, then
 * builds a temporary TIN surface from the polylines as contours and samples it at the group's
 * sample lines. On load, GetData fills name-keyed dictionaries, and the combo boxes are filled
 * from the alignment chosen in the list or picked in the drawing. Polylines collect in the static
 * selectedIds, either one by one or by layer; a keyword switches between the two prompt loops,
 * which call each other. The static transaction, transaction manager, keyword flags and layer name
 * are shared by instance methods and static handlers. OK needs at least two polylines, creates the
 * sections through the COM API, and then deletes the surface.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Autodesk.Civil;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using AECC = Autodesk.AECC.Interop.Land;
using Application = Autodesk.AutoCAD.ApplicationServices.Application;
using Entity = Autodesk.AutoCAD.DatabaseServices.Entity;
using TransactionManager = Autodesk.AutoCAD.DatabaseServices.TransactionManager;

namespace C3D_WeltatorNET
{
    public class SampleSectionsForm : Form
    {
        /// <summary>
        /// Keyed by alignment name; the combo handlers look up cbAlign.Text here, so that text must
        /// be one of these keys or the indexer throws.
        /// </summary>
        public Dictionary<string,Alignment> m_alignments = new Dictionary<string,Alignment>();
        public Dictionary<string,SampleLineGroup> m_SLGs = new Dictionary<string,SampleLineGroup>();
        /// <summary>
        /// Each method reassigns ts and usually tm before use; btnAlign_Click uses whatever tm was
        /// last set, which GetData sets during Load at the latest.
        /// </summary>
        private static Transaction ts;
        private static TransactionManager tm;
        /// <summary>
        /// Static, so all instances of the form share it; btnPick_Click clears it before every new
        /// picking session.
        /// </summary>
        private static ObjectIdCollection selectedIds = new ObjectIdCollection();
        Database db;
        Editor ed;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button btnAlign;
        private System.Windows.Forms.ComboBox cbAlign;
        private System.Windows.Forms.Label lblAlign;
        private System.Windows.Forms.Label lblSLG;
        private System.Windows.Forms.ComboBox cbSLG;
        private System.Windows.Forms.Label lblStatus;
        private System.Windows.Forms.GroupBox grpBoxAlign;
        private System.Windows.Forms.Button btnPick;
        private System.Windows.Forms.GroupBox grpBoxSections;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnHelp;
        private System.Windows.Forms.Label lblNumSel;

        public SampleSectionsForm()
        {
            InitializeComponent();
            ed = Application.DocumentManager.MdiActiveDocument.Editor;
            // GetData reads its transaction manager from this database.
            db = C3DUtilities.WorkingDB;
        }

        private void SampleSectionsForm_Load(object sender, EventArgs e)
        {
            // These localized texts replace the English defaults assigned in InitializeComponent.
            this.Text = LocalizedStrings.D22_Form_Title;
            this.grpBoxAlign.Text = LocalizedStrings.D22_Form_GrpBoxAlign_Title;
            this.lblAlign.Text = LocalizedStrings.D22_Form_SelAlignment;
            this.lblSLG.Text = LocalizedStrings.D22_Form_SelSLG;
            this.grpBoxSections.Text = LocalizedStrings.D22_Form_GrpBoxSections_Title;
            this.btnPick.Text = LocalizedStrings.D22_Form_Pick;
            this.lblStatus.Text = LocalizedStrings.D22_Form_Status;

            System.Drawing.Icon icon = new System.Drawing.Icon(Properties.Resources.PickDrawing, 16, 16);
            this.btnAlign.Image = icon.ToBitmap();

            // The dictionary must be filled before the alignment combo is filled, because the next
            // lookup uses the combo's text as a key; with no alignments the group combo is left
            // unfilled.
            GetData();
            FillControlsWithCivilData.FillCombo_Align(this.cbAlign);
            if (m_alignments.Count > 0)
            {
                FillControlsWithCivilData.FillCombo_SLGs(cbSLG, m_alignments[this.cbAlign.Text]);
            }
        }

        /// <summary>
        /// Collects alignments from every site plus siteless ones, and every sample line group of
        /// those alignments. Both dictionaries are keyed by name, so Dictionary.Add throws on a
        /// duplicate alignment name. A duplicate sample line group name keeps the last group read.
        /// </summary>
        private void GetData()
        {
            CivilDocument doc = C3DUtilities.ActiveDoc;
            tm = db.TransactionManager;
            ObjectIdCollection allAlignIds = new ObjectIdCollection();
            ObjectIdCollection alignIds;
            ObjectIdCollection siteIds = doc.GetSiteIds();
	        foreach(ObjectId siteId in siteIds)
	        {
                ts = tm.StartTransaction();
                Site st = ts.GetObject(siteId, OpenMode.ForRead) as Site;
                ts.Commit();
                alignIds = st.GetAlignmentIds();
                foreach (ObjectId alignId in alignIds)
                {
                    allAlignIds.Add(alignId);
                }
	        }

            // Siteless alignments are appended after those found in sites.
            alignIds = doc.GetSitelessAlignmentIds();
	        foreach(ObjectId alignId in alignIds)
	        {
                allAlignIds.Add(alignId);
	        }

	        foreach(ObjectId alignId in allAlignIds)
            {
                ts = tm.StartTransaction();
                Alignment al = ts.GetObject(alignId, OpenMode.ForRead) as Alignment;
                ts.Commit();
                m_alignments.Add(al.Name, al);
	        }
            foreach (KeyValuePair<string, Alignment> kvp in m_alignments)
            {
                Alignment al = kvp.Value;
                tm = C3DUtilities.WorkingDB.TransactionManager;
                ts = tm.StartTransaction();
                ObjectIdCollection SLGids = al.GetSampleLineGroupIds();
                foreach (ObjectId sid in SLGids)
                {
                    SampleLineGroup sg = ts.GetObject(sid, OpenMode.ForRead) as SampleLineGroup;
                    m_SLGs[sg.Name] = sg;
                }
                ts.Commit();
            }
        }

        /// <summary>
        /// Returns null when no group of the chosen alignment has the name shown in cbSLG; if
        /// several share that name, the last one read wins.
        /// </summary>
        private SampleLineGroup GetSelectedSLG()
        {
            SampleLineGroup found = null;
            tm = C3DUtilities.WorkingDB.TransactionManager;
            ts = tm.StartTransaction();
            foreach (ObjectId sid in m_alignments[this.cbAlign.Text].GetSampleLineGroupIds())
            {
                SampleLineGroup sg = ts.GetObject(sid, OpenMode.ForRead) as SampleLineGroup;
                if (sg.Name == this.cbSLG.Text)
                    found = sg;
            }
            ts.Commit();
            return found;
        }

        /// <summary>
        /// Lets the user pick an alignment in the drawing instead of the list; only Alignment
        /// entities themselves are accepted, not derived classes.
        /// </summary>
        private void btnAlign_Click(object sender, EventArgs e)
        {
            PromptEntityOptions opt = new PromptEntityOptions("\n" + LocalizedStrings.SelectObject);
            opt.SetRejectMessage("\n" + LocalizedStrings.SelectObjectError);
            opt.AddAllowedClass(typeof(Alignment), true);
            PromptEntityResult res = ed.GetEntity(opt);
            if (res.Status == PromptStatus.OK)
            {
                ts = tm.StartTransaction();
                Alignment objSelect = ts.GetObject(res.ObjectId, OpenMode.ForRead) as Alignment;
                ts.Commit();
                // Selecting the name raises cbAlign_SelectedIndexChanged, which also fills the
                // group combo.
                cbAlign.SelectedItem = objSelect.Name;
                FillControlsWithCivilData.FillCombo_SLGs(this.cbSLG, m_alignments[this.cbAlign.Text]);
            }
        }

        /// <summary>
        /// Object-picking loop: window or pick selection restricted by the DXF type filter to
        /// LWPOLYLINE and POLYLINE entities.
        /// </summary>
        private void SelectObjects()
        {
            TypedValue[] tvs = new TypedValue[]
                {
                    new TypedValue((int)DxfCode.Operator,"<or"),
                     new TypedValue((int)DxfCode.Start,"LWPOLYLINE"),
                     new TypedValue((int)DxfCode.Start,"POLYLINE"),
                     new TypedValue((int)DxfCode.Operator, "or>")
                };

            SelectionFilter sfilter = new SelectionFilter(tvs);
            PromptSelectionOptions prSelOpt = new PromptSelectionOptions();
            prSelOpt.MessageForAdding = "\n" + LocalizedStrings.D22_ObjectsSelectionPrompt;
            prSelOpt.Keywords.Add("Y Y", LocalizedStrings.D22_LayerKeywords);
            // The static handler only sets keywordLayer and ends the prompt; the flag is checked
            // after GetSelection returns.
            prSelOpt.KeywordInput += new SelectionTextInputEventHandler(OnKeywordInputLayer);
            PromptSelectionResult psr = ed.GetSelection(prSelOpt, sfilter);
            if (psr.Status == PromptStatus.OK)
            {
                ObjectId[] ids = psr.Value.GetObjectIds();
                foreach (ObjectId id in ids)
                {
                    // Ids already present are skipped, so picking the same polyline twice counts
                    // it once.
                    if(!selectedIds.Contains(id))
                    selectedIds.Add(id);
                    HighlightSelected();
                }
            }
            else if (psr.Status == PromptStatus.Cancel)
            {
                // Cancelling empties the whole selection, including polylines gathered in earlier
                // prompts.
                selectedIds.Clear();
                ed.Regen();
            }
            // Reset before switching so a later object prompt does not jump straight back to layer
            // mode.
            if (keywordLayer)
            {
                keywordLayer = false;
                SelectObjectsOnLayer();
            }
            else
            {
                ed.Regen();
                this.lblNumSel.Text = string.Format("{0}", selectedIds.Count);
            }
        }
        /// <summary>
        /// Each pick session starts from an empty selection.
        /// </summary>
        private void btnPick_Click(object sender, EventArgs e)
        {
            selectedIds.Clear();
            SelectObjects();
        }

        /// <summary>
        /// Layer-picking loop: one entity is picked per prompt, every polyline on its layer is
        /// added, then the method calls itself to prompt again. It ends on Cancel, on any other
        /// non-OK status, or when the object keyword switches back to SelectObjects.
        /// </summary>
        private void SelectObjectsOnLayer()
        {
            PromptSelectionOptions prSelOpt = new PromptSelectionOptions();
            prSelOpt.MessageForAdding = "\n" + LocalizedStrings.D22_LayerSelectionPrompt;
            prSelOpt.Keywords.Add("O O", LocalizedStrings.D22_ObjectKeywords);
            prSelOpt.KeywordInput += new SelectionTextInputEventHandler(OnKeywordInputObjects);
            prSelOpt.UnknownInput += new SelectionTextInputEventHandler(UnknownInputLayer);
            prSelOpt.SingleOnly = true;
            PromptSelectionResult psr = ed.GetSelection(prSelOpt);
            if (psr.Status == PromptStatus.OK)
            {
                ObjectId[] ids = psr.Value.GetObjectIds();
                tm = C3DUtilities.WorkingDB.TransactionManager;
                ts = tm.StartTransaction();
                // SingleOnly allows a single pick, so the first id is the picked entity.
                Entity ent = ts.GetObject(ids[0], OpenMode.ForRead) as Entity;
                layerName = ent.Layer;
                ts.Commit();
            }
            else if (psr.Status == PromptStatus.Cancel)
            {
                ed.Regen();
                selectedIds.Clear();
                return;
            }
            else if (keywordObject)
            {
                keywordObject = false;
                SelectObjects();
                return;
            }
            else
            {
                ed.Regen();
                this.lblNumSel.Text = string.Format("{0}", selectedIds.Count);
                return;
            }

            // layerName is cleared after use so the next round starts empty.
            if (layerName.Length > 0)
            {
                DoSelectObjectsOnLayer();
                layerName = "";
            }
            SelectObjectsOnLayer();
        }

        private static void UnknownInputLayer(object sender, SelectionTextInputEventArgs e)
        {
            string i = e.Input;
        }

        /// <summary>
        /// Selects without prompting, across the whole drawing, every POLYLINE or LWPOLYLINE on
        /// layerName; the &lt;and ... and&gt; pair combines the layer test with the nested type
        /// alternative.
        /// </summary>
        private void DoSelectObjectsOnLayer()
        {
            TypedValue[] tvs = new TypedValue[]
            {
                new TypedValue((int)DxfCode.Operator,"<and"),
                new TypedValue((int)DxfCode.LayerName,layerName),
                new TypedValue((int)DxfCode.Operator, "<or"),
                new TypedValue((int)DxfCode.Start, "POLYLINE"),
                new TypedValue((int)DxfCode.Start, "LWPOLYLINE"),
                new TypedValue((int)DxfCode.Operator, "or>"),
                new TypedValue((int)DxfCode.Operator, "and>")
            };
            SelectionFilter sfilter = new SelectionFilter(tvs);
            PromptSelectionResult psr = ed.SelectAll(sfilter);
            if (psr.Status == PromptStatus.OK)
            {
                ObjectId[] ids = psr.Value.GetObjectIds();
                foreach (ObjectId id in ids)
                {
                    if (!selectedIds.Contains(id))
                        selectedIds.Add(id);
                }
                HighlightSelected();
            }

        }

        /// <summary>
        /// When the keyword is entered, a newline is queued without echo to finish the pending
        /// selection prompt, so the caller can see the flag and switch modes.
        /// </summary>
        private static void OnKeywordInputLayer(object sender, SelectionTextInputEventArgs e)
        {
            if (e.Input == "Y")
            {
                keywordLayer = true;
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute("\n",true,false,false);
            }
        }

        private static void OnKeywordInputObjects(object sender, SelectionTextInputEventArgs e)
        {
            if (e.Input == "O")
            {
                keywordObject = true;
                Application.DocumentManager.MdiActiveDocument.SendStringToExecute("\n", true, false, false);
            }
        }
        /// <summary>
        /// These flags carry keyword choices from the static handlers back to the prompt loops.
        /// </summary>
        private static bool keywordLayer = false;
        private static bool keywordObject = false;
        /// <summary>
        /// Holds the layer of the entity last picked in SelectObjectsOnLayer until
        /// DoSelectObjectsOnLayer uses it.
        /// </summary>
        private static string layerName = "";
        
        /// <summary>
        /// Opens every selected id for read in one transaction and highlights it; each id must
        /// refer to an Entity.
        /// </summary>
        private static void HighlightSelected()
        {
            tm = C3DUtilities.WorkingDB.TransactionManager;
            ts = tm.StartTransaction();
            foreach (ObjectId id in selectedIds)
            {
                Entity ent = ts.GetObject(id, OpenMode.ForRead) as Entity;
                ent.Highlight();
            }
            ts.Commit();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Fewer than two polylines returns without creating anything.
            if (selectedIds.Count < 2)
                return;

            // Contours.Add takes COM entities, so the AcadObject wrapper of each selected polyline
            // is collected.
            AcadEntity[] acEntities = new AcadEntity[selectedIds.Count];
            tm = C3DUtilities.WorkingDB.TransactionManager;
            ts = tm.StartTransaction();
            int i;
            AcadEntity acEnt;
            for (i = 0; i < selectedIds.Count; i++)
            {
                acEnt = ts.GetObject(selectedIds[i], OpenMode.ForRead).AcadObject as AcadEntity;
                acEntities.SetValue(acEnt, i);
            }
            ts.Commit();

            // m_oAeccDb is used only between this call and ReleaseCivil3D_COM at the end.
            C3DUtilities.InitCivil3D_COM();
            AECC.AeccTinCreationData tinData = new AECC.AeccTinCreationDataClass();
            // The surface has a fixed name, uses the first surface style, and lies on layer 0.
            tinData.Name = "d22_tmpSurface";
            tinData.Style = C3DUtilities.m_oAeccDb.SurfaceStyles[0].Name;
            tinData.BaseLayer = "0";
            tinData.Layer = "0";
            AECC.AeccTinSurface surface = C3DUtilities.m_oAeccDb.Surfaces.AddTinSurface(tinData);

            try
            {
                // The selected polylines become a contour definition on the temporary surface.
                surface.Contours.Add(acEntities, "d22_tmpSurfaceContours", 15, 4, 100, 1);

                AECC.AeccSurfaces surfaces = C3DUtilities.m_oAeccDb.Surfaces;
                AECC.AeccSectionStyle sectionStyle = C3DUtilities.m_oAeccDb.SectionStyles[0];
                // The sample line group is found by the combo text among the groups of the
                // selected alignment.
                AECC.AeccSampleLineGroup sampleLineGroup = ((GetSelectedSLG()).AcadObject as AECC.AeccSampleLineGroup);
                // The new surface is fetched by name from the surfaces collection and sampled with
                // the first section style.
                AECC.AeccSampledSurface sampledSrf = sampleLineGroup.SampledSurfaces.Add(surfaces[surface.Name], sectionStyle);
                sampledSrf.Sample = true;
                sampledSrf.UpdateMode = AECC.AeccSectionStateType.aeccSectionStateDynamic;
                // Creates a section at every sample line in the group from each sampled surface,
                // the new one included.
                sampleLineGroup.CreateSectionsAtSampleLines();
            }
            catch (System.Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
                // None keeps the dialog open after the error; otherwise btnOK's DialogResult would
                // close it with OK.
                this.DialogResult = System.Windows.Forms.DialogResult.None;
            }
            // The temporary surface is deleted whether or not the block above threw.
            surface.Delete();
            C3DUtilities.ReleaseCivil3D_COM();
        }

        private void cbAlign_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Empty text, meaning no alignment chosen, would not be a dictionary key, so the
            // refill is skipped.
            if (this.cbAlign.Text != "")
            {
                FillControlsWithCivilData.FillCombo_SLGs(this.cbSLG,  this.m_alignments[this.cbAlign.Text]);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. OK and Cancel carry DialogResult values that close a modal dialog, and
        /// Help is hidden; Load replaces these texts with localized strings, except for the three
        /// bottom buttons and lblNumSel.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnAlign = new System.Windows.Forms.Button();
            this.cbAlign = new System.Windows.Forms.ComboBox();
            this.lblAlign = new System.Windows.Forms.Label();
            this.lblSLG = new System.Windows.Forms.Label();
            this.cbSLG = new System.Windows.Forms.ComboBox();
            this.lblStatus = new System.Windows.Forms.Label();
            this.grpBoxAlign = new System.Windows.Forms.GroupBox();
            this.btnPick = new System.Windows.Forms.Button();
            this.grpBoxSections = new System.Windows.Forms.GroupBox();
            this.lblNumSel = new System.Windows.Forms.Label();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            this.grpBoxAlign.SuspendLayout();
            this.grpBoxSections.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnAlign
            // 
            this.btnAlign.Anchor = System.Windows.Forms.AnchorStyles.Right;
            this.btnAlign.Location = new System.Drawing.Point(325, 40);
            this.btnAlign.Name = "btnAlign";
            this.btnAlign.Size = new System.Drawing.Size(24, 24);
            this.btnAlign.TabIndex = 5;
            this.btnAlign.UseVisualStyleBackColor = true;
            this.btnAlign.Click += new System.EventHandler(this.btnAlign_Click);
            // 
            // cbAlign
            // 
            this.cbAlign.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cbAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbAlign.FormattingEnabled = true;
            this.cbAlign.Location = new System.Drawing.Point(16, 41);
            this.cbAlign.Name = "cbAlign";
            this.cbAlign.Size = new System.Drawing.Size(301, 21);
            this.cbAlign.TabIndex = 4;
            this.cbAlign.SelectedIndexChanged += new System.EventHandler(this.cbAlign_SelectedIndexChanged);
            // 
            // lblAlign
            // 
            this.lblAlign.AutoSize = true;
            this.lblAlign.Location = new System.Drawing.Point(16, 24);
            this.lblAlign.Name = "lblAlign";
            this.lblAlign.Size = new System.Drawing.Size(88, 13);
            this.lblAlign.TabIndex = 3;
            this.lblAlign.Text = "Select alignment:";
            // 
            // lblSLG
            // 
            this.lblSLG.AutoSize = true;
            this.lblSLG.Location = new System.Drawing.Point(16, 80);
            this.lblSLG.Name = "lblSLG";
            this.lblSLG.Size = new System.Drawing.Size(134, 13);
            this.lblSLG.TabIndex = 3;
            this.lblSLG.Text = "Select a sample line group:";
            // 
            // cbSLG
            // 
            this.cbSLG.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.cbSLG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbSLG.FormattingEnabled = true;
            this.cbSLG.Location = new System.Drawing.Point(16, 97);
            this.cbSLG.Name = "cbSLG";
            this.cbSLG.Size = new System.Drawing.Size(336, 21);
            this.cbSLG.TabIndex = 4;
            // 
            // lblStatus
            // 
            this.lblStatus.AutoSize = true;
            this.lblStatus.Location = new System.Drawing.Point(24, 64);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(139, 13);
            this.lblStatus.TabIndex = 3;
            this.lblStatus.Text = "Number of objects selected:";
            // 
            // grpBoxAlign
            // 
            this.grpBoxAlign.Controls.Add(this.btnAlign);
            this.grpBoxAlign.Controls.Add(this.cbSLG);
            this.grpBoxAlign.Controls.Add(this.lblSLG);
            this.grpBoxAlign.Controls.Add(this.cbAlign);
            this.grpBoxAlign.Controls.Add(this.lblAlign);
            this.grpBoxAlign.Location = new System.Drawing.Point(8, 8);
            this.grpBoxAlign.Name = "grpBoxAlign";
            this.grpBoxAlign.Size = new System.Drawing.Size(360, 136);
            this.grpBoxAlign.TabIndex = 6;
            this.grpBoxAlign.TabStop = false;
            this.grpBoxAlign.Text = "Specifiy existing alignment data";
            // 
            // btnPick
            // 
            this.btnPick.Location = new System.Drawing.Point(24, 24);
            this.btnPick.Name = "btnPick";
            this.btnPick.Size = new System.Drawing.Size(328, 24);
            this.btnPick.TabIndex = 7;
            this.btnPick.Text = "Pick in drawing...";
            this.btnPick.UseVisualStyleBackColor = true;
            this.btnPick.Click += new System.EventHandler(this.btnPick_Click);
            // 
            // grpBoxSections
            // 
            this.grpBoxSections.Controls.Add(this.btnPick);
            this.grpBoxSections.Controls.Add(this.lblNumSel);
            this.grpBoxSections.Controls.Add(this.lblStatus);
            this.grpBoxSections.Location = new System.Drawing.Point(8, 152);
            this.grpBoxSections.Name = "grpBoxSections";
            this.grpBoxSections.Size = new System.Drawing.Size(360, 96);
            this.grpBoxSections.TabIndex = 8;
            this.grpBoxSections.TabStop = false;
            this.grpBoxSections.Text = "Specify section sampling data";
            // 
            // lblNumSel
            // 
            this.lblNumSel.AutoSize = true;
            this.lblNumSel.Location = new System.Drawing.Point(168, 64);
            this.lblNumSel.Name = "lblNumSel";
            this.lblNumSel.Size = new System.Drawing.Size(13, 13);
            this.lblNumSel.TabIndex = 3;
            this.lblNumSel.Text = "0";
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(224, 272);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(64, 24);
            this.btnOK.TabIndex = 9;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(288, 272);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(80, 24);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnHelp
            // 
            this.btnHelp.Location = new System.Drawing.Point(160, 272);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(56, 24);
            this.btnHelp.TabIndex = 9;
            this.btnHelp.Text = "Help";
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Visible = false;
            // 
            // SampleSectionsForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(377, 305);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.grpBoxSections);
            this.Controls.Add(this.grpBoxAlign);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SampleSectionsForm";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.Text = "Sample Sections from Objects";
            this.Load += new System.EventHandler(this.SampleSectionsForm_Load);
            this.grpBoxAlign.ResumeLayout(false);
            this.grpBoxAlign.PerformLayout();
            this.grpBoxSections.ResumeLayout(false);
            this.grpBoxSections.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
