/*
 * Builds or extends a Civil 3D TIN surface from drawing linework and points, chosen by layer in
 * two grids. On load it converts splines and arcs to polylines, collects linework and point
 * entities, and fills the existing-surface and style lists; when the form is first shown it fills
 * one grid row per distinct layer/linetype and one per point layer. Import validates the grids,
 * then creates the named surface or looks up the chosen one, adds points (directly or through a
 * written .pts file) and breaklines inside a document lock and transaction, and rebuilds it. Grid
 * names can be saved to and reloaded from a semicolon-separated setup file.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Web;
using System.Windows.Forms;

using Autodesk.Civil;
using Autodesk.Civil.ApplicationServices;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AECC.Interop.Land;
using Autodesk.Civil.Custom.Utilities;
using System.IO;

namespace Autodesk.Civil.Custom
{
    public partial class SurfaceFromEntities : Form
    {
        #region Variables

        /// <summary>
        /// COM linework gathered in Load and read twice more: Shown uses it to build the distinct
        /// layer/linetype rows, and Import filters it by a checked row's layer and linetype to form
        /// each breakline set.
        /// </summary>
        List<AcadEntity> objLinework = new List<AcadEntity>();
        /// <summary>
        /// Point entities gathered in Load; Import casts each one to DBPoint, so every entry in
        /// this list is expected to be a DBPoint.
        /// </summary>
        List<Entity> objPoints = new List<Entity>();
        /// <summary>
        /// Folder of the active drawing, filled in Load; it prefixes written point file names and
        /// is the starting folder for the setup save and open dialogs.
        /// </summary>
        string defaultpath = string.Empty;

        #endregion

        #region Constructor

        /// <summary>
        /// The grids stay empty until Load fills the entity lists and Shown turns them into rows.
        /// </summary>
        public SurfaceFromEntities()
        {
            InitializeComponent();
            // Row 5 of the layout holds gBoxApply; 110 is its collapsed height and matches what
            // checkWeeding_CheckedChanged restores when weeding is cleared.
            tableLayoutPanel1.RowStyles[5].Height = 110;
        }

        #endregion

        /// <summary>
        /// If InitCivil3D returns false, nothing is collected, both lists stay empty, and Shown
        /// adds no rows.
        /// </summary>
        private void SurfaceFromEntities_Load(object sender, EventArgs e)
        {
            // Cleared here so nothing shows until Import writes progress text.
            lblprogress.Text = "";
            if (InitC3DCOM.InitCivil3D())
            {
                //-------------------------------------------------------------
                // Prepare the data - convert all arcs to polylines to cater
                // for use as breaklines.
                //-------------------------------------------------------------
                SurfaceUtilities.SplineToPolyline(1);
                // Both conversions run before linework is collected, so the selection sees the
                // drawing as the conversions left it.
                SurfaceUtilities.ConvertArcsToPolylines();

                // Get the required data
                objLinework = SelectionUtilities.SelectAllAutoCADLineworkCOM();
                // The surface and style lists below are also filled only on this successful-init
                // path.
                objPoints = SelectionUtilities.SelectAllAutoCADPoints();
                // doc.Name supplies the path split below; defaultpath starts empty, and this
                // handler is its only writer.
                Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

                // defaultpath is built from every path segment except the last, each followed by a
                // separator. "C:\Jobs\Site.dwg" gives "C:\Jobs\". A name with no separator leaves
                // it empty, so point file names become relative paths.
                string[] patharr = doc.Name.Split('\\', '/');
                // Count() - 1 leaves out the last segment, the file name.
                for (int i = 0; i < patharr.Count() - 1; i++)
                {
                    // Path.DirectorySeparatorChar is the separator appended after each kept
                    // segment.
                    defaultpath = defaultpath + patharr[i] + Path.DirectorySeparatorChar;
                }

                // Get existing TIN surfaces
                string[] tinsurfaces = SurfaceUtilities.GetTinSurfaces();
                // A null first entry is read as no TIN surfaces, and the list is left empty;
                // rbtn_Create_CheckedChanged then blocks switching to an existing surface.
                if (tinsurfaces[0] != null)
                {
                    // Each name becomes an item; because cmb_Existing is Sorted, items show in
                    // alphabetical order rather than the order returned.
                    for (int s = 0; s < tinsurfaces.Length; s++)
                    {
                        // These same items serve later as the set of taken names when Import
                        // checks a new surface name.
                        cmb_Existing.Items.Add(tinsurfaces[s]);
                    }
                    // Set to the first item
                    if (cmb_Existing.Items.Count > 0)
                    {
                        // Items[0] is the first name alphabetically, since the combo sorts its
                        // items.
                        cmb_Existing.Text = cmb_Existing.Items[0].ToString();
                    }
                }
                // Now get the surface styles
                string[] surfacestyles = SurfaceUtilities.GetSurfaceStyles();
                // Same null-first-entry rule as for the surface list; with no styles the combo
                // stays empty, and Import passes empty text as the style.
                if (surfacestyles[0] != null)
                {
                    // Styles are added in the order returned; this combo is not sorted.
                    for (int s = 0; s < surfacestyles.Length; s++)
                    {
                        // No surface is chosen by default here; the first style is preselected
                        // below.
                        cmb_SurfaceStyle.Items.Add(surfacestyles[s]);
                    }
                    // Set to the first item
                    if (cmb_SurfaceStyle.Items.Count > 0)
                    {
                        // Gives Import a style to pass even if the user never opens the list.
                        cmb_SurfaceStyle.Text = cmb_SurfaceStyle.Items[0].ToString();
                    }
                }
            }
            // rbtn_Create starts checked, so the existing-surface list starts disabled;
            // rbtn_Create_CheckedChanged enables it later.
            cmb_Existing.Enabled = false;
        }

        /// <summary>
        /// Close releases nothing itself; a surface that Import already built stays in the drawing.
        /// </summary>
        private void btn_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Linework grid columns are 0 Select, 1 Layer, 2 Linetype, 3 MappedTo, 4 BreaklineName;
        /// point grid columns are 0 AddPoints, 1 PointLayer, 2 MapTo, 3 PointDataGroup. Import, the
        /// edit checks and the setup file all address cells by these indexes.
        /// </summary>
        private void SurfaceFromEntities_Shown(object sender, EventArgs e)
        {
            // Add the distinct layers to the gridLinework
            IEnumerable<string> ents = objLinework.OrderBy(ent => ent.Layer).Select(ent => ent.Layer + "," + ent.Linetype).Distinct();
            // Layer and linetype are joined with a comma so Distinct gives one row per pair: two
            // lines on "EOP/Continuous" and one on "EOP/Dashed" give two rows.
            foreach (String iDprops in ents)
            {
                // Splitting on ',' gives back the layer in index 0 and the linetype in index 1.
                String[] tmpProps = iDprops.Split(',');
                // The check cell starts as a bool false, which the (bool) casts in Import rely on;
                // the name cells start null, which is what the "name missing" checks test for.
                Object[] row = new Object[] { false, tmpProps[0], tmpProps[1] };
                // Rows are added in layer order, since the pairs were ordered by layer before
                // Distinct.
                gridLinework.Rows.Add(row);
            }

            // Only the layer groups points, so each point layer gets a single row whatever
            // linetypes its points have.
            ents = objPoints.OrderBy(ent => ent.Layer).Select(ent => ent.Layer).Distinct();
            foreach (String point in ents)
            {
                // Only the check and layer cells are filled; the group-name cell stays null until
                // the user types a name or a setup file is loaded.
                Object[] row = new Object[] { false, point };
                // Point rows are also added in layer order.
                gridPoints.Rows.Add(row);
            }
        }

        /// <summary>
        /// Steps run in a fixed order: validate the grids, resolve the target surface, then add
        /// points, add breaklines, rebuild and commit inside one transaction. Each failed check
        /// returns before any surface is created.
        /// </summary>
        private void btn_Import_Click(object sender, EventArgs e)
        {
            // Both the new-surface path and the existing-surface lookup use this database.
            IAeccDatabase objAeccDB = InitC3DCOM.AeccDb;

            // Check the name of the new surface isn't the same
            // as an existing one.
            AeccTinSurface civSurface = null;
            // Only filled and used when a new surface is created.
            AeccTinCreationData aeccTinCreationData = new AeccTinCreationDataClass();
            // Set once any checked row passes its name check; if it is still false after both
            // grids are scanned, Import stops.
            bool bAtLeastOneRowSelected = false;

            #region Breakline and Point Options Checks

            // Check rows in gridLinework if have required data
            for (int i = 0; i < gridLinework.Rows.Count; i++)
            {
                DataGridViewRow row = gridLinework.Rows[i];
                // The name check happens only at the first checked linework row, because the loop
                // breaks there.
                if ((bool)row.Cells[0].Value == true)
                {
                    // A null name cell means the user never entered a breakline name; focus moves
                    // to that cell so it can be filled in.
                    if (row.Cells[4].Value == null)
                    {
                        MessageBox.Show(LocalizedStrings.SurfaceFromEntities_Msg_NoBreaklineName, LocalizedStrings.MsgForm_Title);
                        // Row.Cells[4] is the BreaklineName column.
                        gridLinework.CurrentCell = row.Cells[4];
                        // Leaves before any surface exists, so nothing needs undoing.
                        return;
                    }
                    // The flag is set only after the row passes the name check.
                    bAtLeastOneRowSelected = true;
                    // Later rows are not visited.
                    break;
                }
            }
            // Check rows in gridPoints if have required data
            if (!bAtLeastOneRowSelected)
            {
                // Searched only when no linework row was accepted; if a linework row was, the
                // point rows are not checked here.
                for (int i = 0; i < gridPoints.Rows.Count; i++)
                {
                    DataGridViewRow row = gridPoints.Rows[i];
                    // The first checked point row is the only one tested.
                    if ((bool)row.Cells[0].Value == true)
                    {
                        // Cell 3 is the point group name; it is needed because it names the
                        // written .pts file.
                        if (row.Cells[3].Value == null)
                        {
                            // Unlike the linework check, focus is not moved to the empty cell.
                            MessageBox.Show(LocalizedStrings.SurfaceFromEntities_Msg_NoPointDataName, LocalizedStrings.MsgForm_Title);
                            return;
                        }
                        // One checked point row with a name is enough to let Import go on.
                        bAtLeastOneRowSelected = true;
                        // The remaining point rows are skipped.
                        break;
                    }
                }
            }

            // If no rows checked ask for selection
            if (!bAtLeastOneRowSelected)
            {
                // Reached only when neither grid has a checked row.
                MessageBox.Show(LocalizedStrings.SurfaceFromEntities_Msg_NoRowsSelected, LocalizedStrings.MsgForm_Title);
                // Stops without touching the drawing.
                return;
            }

            #endregion

            #region Checking/Create New TIN Surface

            // Check if need to create a new surface or use an existing one
            if (rbtn_Create.Checked)
            {
                // Check the name isn't blank
                if (txt_Create.Text.Length == 0)
                {
                    // An empty name stops Import before anything is added.
                    MessageBox.Show(LocalizedStrings.SurfaceFromEntities_Msg_NoSurfaceName, LocalizedStrings.MsgForm_Title);
                    // No surface has been created at this point.
                    return;
                }
                // Items.Contains compares the typed text exactly, case included, against the names
                // loaded in Load or refreshed after the last import.
                if (cmb_Existing.Items.Contains(txt_Create.Text))
                {
                    // Shown with this form as owner.
                    MessageBox.Show(this, LocalizedStrings.SurfaceFromEntities_Msg_SurfaceNameExisting, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Nothing has been created yet.
                    return;
                }
                else   // Create the new surface
                {
                    // Name, description and style come from the form.
                    aeccTinCreationData.Name = txt_Create.Text;
                    aeccTinCreationData.Description = txtSurfaceDesc.Text;
                    // Both layer settings take the drawing's default TIN surface layer setting,
                    // turned into a string.
                    aeccTinCreationData.BaseLayer = objAeccDB.Settings.DrawingSettings.ObjectLayerSettings.TinSurfaceLayer.ToString();
                    // The same value as BaseLayer.
                    aeccTinCreationData.Layer = objAeccDB.Settings.DrawingSettings.ObjectLayerSettings.TinSurfaceLayer.ToString();
                    // Takes the style combo's text, the first style unless the user picked
                    // another.
                    aeccTinCreationData.Style = cmb_SurfaceStyle.Text;
                    // The surface is created here, before the document lock and transaction below
                    // are opened.
                    civSurface = objAeccDB.Surfaces.AddTinSurface(aeccTinCreationData);
                }
            }
            else
            {
                // Use the selected existing surface
                civSurface = (AeccTinSurface)objAeccDB.Surfaces[cmb_Existing.Text];
            }

            #endregion

            // get a database pointer from the document
            Database m_Database = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            // The transaction below comes from this database's manager.
            Autodesk.AutoCAD.DatabaseServices.TransactionManager em_TransactionManager = m_Database.TransactionManager;
            // The same active document, needed for its document lock.
            Document document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Autodesk.Civil.ApplicationServices.CivilDocument civilDoc = CivilApplication.ActiveDocument;
            // The document stays locked until all points, breaklines, the rebuild and the commit
            // are done.
            using (DocumentLock docloc = document.LockDocument())
            {
                // Only CivilException is caught at this level and leads to Abort; the per-row
                // catches below handle SystemException and let the loop go on.
                using (Transaction Trans = em_TransactionManager.StartTransaction())
                {
                    // Points are added before breaklines, and the rebuild comes after both.
                    try
                    {
                        #region Points

                        // Every checked point row is handled here, including rows after the first,
                        // which were not checked for a name earlier.
                        for (int i = 0; i < gridPoints.Rows.Count; i++)
                        {
                            DataGridViewRow row = gridPoints.Rows[i];
                            // The check cell holds a bool, so the cast works for rows built in
                            // Shown.
                            if ((bool)row.Cells[0].Value == true)
                            {
                                // we're going to use the layer name
                                IEnumerable<Entity> points = objPoints.Where(ent => ent.Layer == row.Cells["PointLayer"].Value.ToString());

                                // A failure on one point layer shows its message and moves on to
                                // the next row.
                                try
                                {
                                    // The progress text depends only on the radio button.
                                    if (rbtn_Create.Checked)
                                    {
                                        // Status text for a newly created surface.
                                        lblprogress.Text = "Creating TIN Surface, please wait...";
                                    }
                                    else
                                    {
                                        // Status text when adding to an existing surface.
                                        lblprogress.Text = "Appending TIN Surface, please wait...";
                                    }

                                    // we activate this here, because we want to use it on a per point layer basis.
                                    civSurface.DefinitionProperties.UseAddPoint = true;
                                    // Materialised once so the count and the loops below walk the
                                    // same filtered set.
                                    List<Entity> _poi = points.ToList();

                                    // Unchecked: points go straight to the surface. Checked: they
                                    // are written to a file, and the file is added to the surface.
                                    if (chkCreatePointFiles.Checked == false)
                                    {
                                        // Three doubles per point; two points fill
                                        // [x1,y1,z1,x2,y2,z2].
                                        double[] vertexes = new double[_poi.Count * 3];
                                        // Next free index in the vertex array; it grows by 3 for
                                        // each point.
                                        int i2 = 0;
                                        foreach (Entity ent in _poi)
                                        {
                                            // The cast assumes every entity on the layer is a
                                            // DBPoint; any other type throws and is caught below.
                                            DBPoint dbpoint = (DBPoint)ent;
                                            // Values are stored in the order X, Y, Z.
                                            vertexes[i2++] = dbpoint.Position.X;
                                            vertexes[i2++] = dbpoint.Position.Y;
                                            // After the loop i2 equals vertexes.Length.
                                            vertexes[i2++] = dbpoint.Position.Z;
                                        }

                                        // All points of this layer are added in one call.
                                        civSurface.AddPointMultiple(vertexes);
                                    }
                                    else
                                    {
                                        // Named after the group name: defaultpath "C:\Jobs\" and
                                        // group "Spot" give "C:\Jobs\Spot.pts".
                                        string point_file_name = defaultpath + row.Cells[3].Value.ToString() + ".pts";

                                        // An old file is deleted first because the open below uses
                                        // CreateNew, which throws if the file exists.
                                        if (File.Exists(point_file_name))
                                        {
                                            // Clears the way for CreateNew.
                                            File.Delete(point_file_name);
                                        }
                                        // The file is opened for writing only.
                                        using (FileStream fsPoints = File.Open(point_file_name, System.IO.FileMode.CreateNew, FileAccess.Write))
                                        {
                                            // The StreamWriter is disposed at the end of the
                                            // block, so the file is flushed and closed before
                                            // PointFiles.Add reads it.
                                            using (TextWriter twPoints = new StreamWriter(fsPoints))
                                            {
                                                // Walks the same list as the direct branch.
                                                for (int i2 = 0; i2 < _poi.Count(); i2++)
                                                {
                                                    // The same DBPoint cast as the direct branch.
                                                    DBPoint dbpoint = (DBPoint)_poi[i2];
                                                    // Written northing first: Y, then X, then Z, to
                                                    // match the "NEZ (space delimited)" format. A point
                                                    // at X=1000, Y=2000, Z=50 writes "2000 1000 50".
                                                    twPoints.WriteLine(dbpoint.Position.Y.ToString() + " " + dbpoint.Position.X.ToString() + " " + dbpoint.Position.Z.ToString());
                                                }
                                            }
                                        }

                                        // The format string must agree with the column order
                                        // written above.
                                        civSurface.PointFiles.Add(point_file_name, "NEZ (space delimited)", false, false, false);
                                    }
                                }
                                catch (SystemException ex)
                                {
                                    // The message is shown and the next point row is processed.
                                    MessageBox.Show(ex.Message, LocalizedStrings.MsgForm_Title);
                                }
                            }
                        }

                        #endregion

                        #region Breaklines

                        // Breaklines are added after all point layers.
                        for (int ii = 0; ii < gridLinework.Rows.Count; ii++)
                        {
                            DataGridViewRow row = gridLinework.Rows[ii];
                            // Every checked row is processed, each under the name in its cell 4.
                            if ((bool)row.Cells[0].Value == true)
                            {
                                // only select the layers that were checked for breakline creation
                                var tmpLinework = objLinework.Where(ent => ent.Layer == row.Cells["Layer"].Value.ToString() &&
                                                    ent.Linetype == row.Cells["Linetype"].Value.ToString());
                                // A failure on one breakline row shows its message and moves on to
                                // the next row.
                                try
                                {
                                    #region Breaklines
                                    // Add breaklines - with supplementing and weeding if checked
                                    civSurface.DefinitionProperties.UseBreaklines = true;

                                    // allow crossing breaklines
                                    civSurface.DefinitionProperties.AllowCrossingBreaklines = true;

                                    // The weeding check decides between the supplement-and-weed
                                    // call and the plain call.
                                    if (checkWeeding.Checked == true)
                                    {
                                        // The four text boxes are parsed each time a checked row
                                        // is handled; text that isn't a number throws a
                                        // FormatException, which the row's catch shows.
                                        double midOrdinateDistance = Convert.ToDouble(txtMidOrdinateDist.Text);
                                        // Parsed from the supplementing text box.
                                        double supplementingDistance = Convert.ToDouble(txtSuppDistance.Text);
                                        // Parsed from the weeding distance text box.
                                        double weedingDistance = Convert.ToDouble(txtWeedingDistance.Text);
                                        // Parsed from the weeding angle text box.
                                        double weedingAngle = Convert.ToDouble(txtWeedingAngle.Text);
                                        // Gets the filtered linework of this layer/linetype, the
                                        // breakline name from cell 4, and the four parsed values.
                                        civSurface.Breaklines.AddStandardBreaklineWithSuppAndWeed(
                                            tmpLinework.ToArray(),
                                            row.Cells[4].Value.ToString(),
                                            midOrdinateDistance,
                                            supplementingDistance,
                                            weedingDistance,
                                            weedingAngle);
                                    }
                                    else
                                    {
                                        // The plain call: linework, breakline name and the literal
                                        // 1.
                                        civSurface.Breaklines.AddStandardBreakline(
                                            tmpLinework.ToArray(),
                                            row.Cells[4].Value.ToString(),
                                            1);
                                    }
                                    #endregion
                                }
                                catch (SystemException ex)
                                {
                                    // The next linework row is processed.
                                    MessageBox.Show(ex.Message, LocalizedStrings.MsgForm_Title);
                                }
                            }
                        }

                        #endregion

                        #region Closeout

                        // Rebuild to create TIN
                        civSurface.Rebuild();

                        // write changes
                        Trans.Commit();
                        // Set after a successful commit, and cleared again when the Import button
                        // loses focus.
                        lblprogress.Text = "TIN Surface generation completed.";
                        // The list is reloaded so a surface just created shows up and later
                        // imports treat its name as taken.
                        string[] tinsurfaces = SurfaceUtilities.GetTinSurfaces();
                        // With a null first entry the old items are left in place.
                        if (tinsurfaces[0] != null)
                        {
                            // Cleared before refilling so no names are listed twice.
                            cmb_Existing.Items.Clear();
                            for (int s = 0; s < tinsurfaces.Length; s++)
                            {
                                // The combo is sorted, so the new name is placed alphabetically.
                                cmb_Existing.Items.Add(tinsurfaces[s]);
                            }
                            // Set to the first item
                            if (cmb_Existing.Items.Count > 0)
                            {
                                // Resets the selection to the first name alphabetically, not to
                                // the surface just built.
                                cmb_Existing.Text = cmb_Existing.Items[0].ToString();
                            }
                        }
                        #endregion
                    }
                    catch (CivilException ex)
                    {
                        // The message has no title, unlike the others in this form.
                        MessageBox.Show(ex.Message);
                        // Undoes the transaction's work.
                        Trans.Abort();
                    }
                    // dispose the transaction
                }
            }
        }

        /// <summary>
        /// Fires on both check and uncheck of rbtn_Create, and so covers both radio buttons.
        /// </summary>
        private void rbtn_Create_CheckedChanged(object sender, EventArgs e)
        {
            // Create mode enables the new-surface inputs and disables the existing-surface list.
            if (rbtn_Create.Checked)
            {
                txt_Create.Enabled = true;
                txtSurfaceDesc.Enabled = true;
                cmb_SurfaceStyle.Enabled = true;
                // Disabled so only the create inputs can be edited.
                cmb_Existing.Enabled = false;
            }
            else
            {
                // Existing mode is allowed only if Load or a later import found at least one TIN
                // surface.
                if (cmb_Existing.Items.Count > 0)
                {
                    txt_Create.Enabled = false;
                    txtSurfaceDesc.Enabled = false;
                    cmb_SurfaceStyle.Enabled = false;
                    // The create inputs are disabled and the list is enabled.
                    cmb_Existing.Enabled = true;
                }
                else
                {
                    // No surfaces to choose from, so the choice is reverted.
                    MessageBox.Show(LocalizedStrings.SurfacefromEntities_Msg_NoTiNSurfaces, LocalizedStrings.MsgForm_Title);
                    // Setting Checked raises this handler again, which takes the create branch and
                    // re-enables the create inputs.
                    rbtn_Create.Checked = true;
                }
            }
        }

        /// <summary>
        /// Only the BreaklineName column (4) is checked, and only when it holds a value.
        /// </summary>
        private void gridLinework_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Check the breakline names and make them unique
            if (e.ColumnIndex == 4 && gridLinework.Rows[e.RowIndex].Cells[4].Value != null)
            {
                // Names are compared trimmed: " Ridge " and "Ridge" count as the same.
                string newName = gridLinework.Rows[e.RowIndex].Cells[4].Value.ToString().Trim();
                for (int i = 0; i < gridLinework.Rows.Count; i++)
                {
                    // The edited row is never compared with itself.
                    if (i != e.RowIndex)
                    {
                        // Rows with no name yet are skipped.
                        if (gridLinework.Rows[i].Cells[4].Value != null)
                        {
                            string otherName = gridLinework.Rows[i].Cells[4].Value.ToString().Trim();
                            // Blank names never count as duplicates.
                            if (otherName != string.Empty && otherName == newName)
                            {
                                // The message is shown once for each other row with the same name;
                                // the value is kept and focus returns to the edited cell.
                                MessageBox.Show(LocalizedStrings.SurfacefromEntities_Msg_BreaklineNaming, LocalizedStrings.MsgForm_Title);
                                // Focus goes back to the edited breakline cell.
                                gridLinework.CurrentCell = gridLinework[4, e.RowIndex];
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same rule as the linework grid, applied to the group-name column (3).
        /// </summary>
        private void gridPoints_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Check the point names and make them unique
            if (e.ColumnIndex == 3 && gridPoints.Rows[e.RowIndex].Cells[e.ColumnIndex].Value != null)
            {
                // Compared trimmed, as in the linework check.
                string newName = gridPoints.Rows[e.RowIndex].Cells[3].Value.ToString().Trim();
                for (int i = 0; i < gridPoints.Rows.Count; i++)
                {
                    // The edited row is skipped.
                    if (i != e.RowIndex)
                    {
                        // Unnamed rows are ignored.
                        if (gridPoints.Rows[i].Cells[3].Value != null)
                        {
                            string otherName = gridPoints.Rows[i].Cells[3].Value.ToString().Trim();
                            // Blank names never match.
                            if (otherName != string.Empty && otherName == newName)
                            {
                                // The name is kept; focus moves back to the edited cell.
                                MessageBox.Show(LocalizedStrings.SurfacefromEntities_Msg_PointGroupNaming, LocalizedStrings.MsgForm_Title);
                                // Focus goes back to the edited group-name cell.
                                gridPoints.CurrentCell = gridPoints[3, e.RowIndex];
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Needs at least one name in either grid; check state alone is not enough to save.
        /// </summary>
        private void btn_SaveSetup_Click(object sender, EventArgs e)
        {
            // Set once any name cell in either grid is non-null.
            bool bHasData = false;
            for (int i = 0; i < gridLinework.Rows.Count; i++)
            {
                DataGridViewRow row = gridLinework.Rows[i];
                // Cell 4 is the breakline name.
                if (row.Cells[4].Value != null)
                {
                    bHasData = true;
                    break;
                }
            }
            if (!bHasData)
            {
                for (int i = 0; i < gridPoints.Rows.Count; i++)
                {
                    DataGridViewRow row = gridPoints.Rows[i];
                    // Cell 3 is the point group name.
                    if (row.Cells[3].Value != null)
                    {
                        bHasData = true;
                        break;
                    }
                }
            }
            if (!bHasData)
            {
                // Nothing is written when no grid row has a name.
                MessageBox.Show(LocalizedStrings.SurfaceFromEntities_Msg_NoGroupNames, LocalizedStrings.MsgForm_Title);
                return;
            }
            // It has data, save as a .sfm file
            string sfmFile = SaveSFMFile(defaultpath);

            // Null means the user cancelled the dialog.
            if (sfmFile == null)
            {
                return;
            }
            // Any failure opening or writing the file is swallowed, so the user gets no message.
            try
            {
                // FileMode.Create overwrites an existing file of the same name.
                using (FileStream sfmstrm = System.IO.File.Open(sfmFile, System.IO.FileMode.Create, FileAccess.Write))
                {
                    using (TextWriter sw = new StreamWriter(sfmstrm))
                    {
                        // Do the breaklines first
                        for (int i = 0; i < gridLinework.Rows.Count; i++)
                        {
                            // Each row sits in its own try: a null name cell throws on ToString
                            // and the row is skipped, as are names that trim to empty.
                            DataGridViewRow row = gridLinework.Rows[i];
                            try
                            {
                                string brklineName = row.Cells[4].Value.ToString().Trim();
                                if (brklineName != string.Empty)
                                {
                                    // Written as Breakline;layer;linetype;name;check, where the
                                    // check is a bool's text, for example
                                    // "Breakline;EOP;Continuous;EdgeOfPavement;True".
                                    sw.WriteLine("Breakline;" + row.Cells[1].Value.ToString() + ";" +
                                        row.Cells[2].Value.ToString() + ";" + brklineName + ";" +
                                        row.Cells[0].Value.ToString());
                                }
                            }
                            catch
                            {
                            }
                        }
                        // Now write out the point data
                        for (int i = 0; i < gridPoints.Rows.Count; i++)
                        {
                            // Point rows come after all breakline lines.
                            DataGridViewRow row = gridPoints.Rows[i];
                            try
                            {
                                // A null name cell throws and the row is skipped; a blank name is
                                // skipped too.
                                string pointName = row.Cells[3].Value.ToString().Trim();
                                if (pointName != string.Empty)
                                {
                                    // Written as PointData;layer;name; the point row's check state
                                    // is not saved.
                                    sw.WriteLine("PointData;" + row.Cells[1].Value.ToString() + ";" + pointName);
                                }
                            }
                            catch
                            {
                            }
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Returns the chosen path, or null on cancel, which btn_SaveSetup_Click treats as "stop".
        /// </summary>
        private string SaveSFMFile(string initialDirectory)
        {
            SaveFileDialog saveFileDialog1 = new SaveFileDialog();
            saveFileDialog1.Filter = LocalizedStrings.SurfaceFromEntities_FileSelect_Filter;
            saveFileDialog1.InitialDirectory = initialDirectory;
            saveFileDialog1.Title = LocalizedStrings.SurfaceFromEntities_FileSave_Prompt;
            // The file need not exist, since saving may create it.
            saveFileDialog1.CheckFileExists = false;
            // The dialog may add an extension to the chosen name.
            saveFileDialog1.AddExtension = true;
            if (saveFileDialog1.ShowDialog() != DialogResult.OK)
            {
                // Callers treat null as a cancelled save.
                return null;
            }
            return saveFileDialog1.FileName;
        }

        /// <summary>
        /// Returns the chosen path, or null on cancel.
        /// </summary>
        private string LoadSFMFile(string initialDirectory)
        {
            OpenFileDialog openFileDialog1 = new OpenFileDialog();
            openFileDialog1.Filter = LocalizedStrings.SurfaceFromEntities_FileSelect_Filter;
            openFileDialog1.InitialDirectory = initialDirectory;
            openFileDialog1.Title = LocalizedStrings.SurfaceFromEntities_FileOpen_Prompt;
            // Only an existing file can be picked, so the open in btn_LoadSetup_Click gets a real
            // file.
            openFileDialog1.CheckFileExists = true;
            if (openFileDialog1.ShowDialog() != DialogResult.OK)
            {
                // Callers treat null as a cancelled load.
                return null;
            }
            return openFileDialog1.FileName;
        }

        /// <summary>
        /// Applies a setup file by matching its lines to grid rows; lines with no matching row are
        /// ignored.
        /// </summary>
        private void btn_LoadSetup_Click(object sender, EventArgs e)
        {
            string sfmFile = LoadSFMFile(defaultpath);
            if (sfmFile != null)
            {
                // Opened for reading only.
                using (FileStream sfmstrm = System.IO.File.Open(sfmFile, System.IO.FileMode.Open, FileAccess.Read))
                {
                    // The reader and stream close at the end of the block.
                    using (TextReader sr = new StreamReader(sfmstrm))
                    {
                        // Clear out the existing grid
                        for (int i = 0; i < gridLinework.Rows.Count; i++)
                        {
                            DataGridViewRow row = gridLinework.Rows[i];
                            // Only linework check boxes are cleared; existing names, point names
                            // and point checks stay unless a line overwrites them.
                            row.Cells[0].Value = false;
                        }
                        // Lines are read one at a time until ReadLine returns null at end of file.
                        string sLine = sr.ReadLine();
                        while (sLine != null)
                        {
                            // Fields are split on ';', the separator btn_SaveSetup_Click writes.
                            string[] splitLine = sLine.Split(';');
                            // Any type other than "Breakline" is treated as PointData.
                            string brkType = splitLine[0].Trim();
                            if (brkType == "Breakline")
                            {
                                // The name is used as stored, without trimming.
                                string brkName = splitLine[3];
                                // Strategy: first match the Layer and Linetype, then force in the breakline name
                                for (int i = 0; i < gridLinework.Rows.Count; i++)
                                {
                                    // Matched against the trimmed layer and linetype fields of the
                                    // line.
                                    DataGridViewRow row = gridLinework.Rows[i];
                                    string grRow1 = row.Cells[1].Value.ToString();
                                    string grRow2 = row.Cells[2].Value.ToString();
                                    string lyr = splitLine[1].Trim();
                                    string ltype = splitLine[2].Trim();
                                    // Both layer and linetype must match, as in Import's filter.
                                    if (grRow1 == lyr && grRow2 == ltype)
                                    {
                                        row.Cells[4].Value = brkName;
                                        // "True" in the fifth field re-checks the row; any other
                                        // value leaves it unchecked after the clearing above.
                                        if (splitLine[4].Contains("True"))
                                        {
                                            row.Cells[0].Value = true;
                                        }
                                        // Only the first matching row is used; Shown made
                                        // layer/linetype pairs distinct.
                                        break;
                                    }
                                }
                            }
                            else
                            {
                                // Must be PointData
                                string grpName = splitLine[2];
                                // Strategy: match the layer then force the group name to that row entry
                                for (int i = 0; i < gridPoints.Rows.Count; i++)
                                {
                                    DataGridViewRow row = gridPoints.Rows[i];
                                    string r1 = row.Cells[1].Value.ToString();
                                    string lyr = splitLine[1].Trim();
                                    // Layers are distinct in the point grid, so at most one row
                                    // matches, even without a break.
                                    if (r1 == lyr)
                                    {
                                        // The point row's check box is left unchanged.
                                        row.Cells[3].Value = grpName;
                                    }
                                }
                            }
                            // Reads the next line.
                            sLine = sr.ReadLine();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Grows row 5, which holds gBoxApply, when weeding is checked and shrinks it back to the
        /// constructor's 110 when cleared.
        /// </summary>
        private void checkWeeding_CheckedChanged(object sender, EventArgs e)
        {
            if (checkWeeding.Checked)
            {
                tableLayoutPanel1.RowStyles[5].Height = 200;
            }
            else
            {
                tableLayoutPanel1.RowStyles[5].Height = 110;
            }
        }

        /// <summary>
        /// A trailing "." is skipped so an entry being typed, such as "12.", is not flagged; any
        /// other text that isn't a positive number gets a warning but is left as typed.
        /// </summary>
        private void txtWeedingDistance_TextChanged(object sender, EventArgs e)
        {
            // Validate the number entered
            if (txtWeedingDistance.Text.Trim() != string.Empty)
            {
                if (!txtWeedingDistance.Text.EndsWith("."))
                {
                    if (!CalculationUtilities.IsPositiveNumber(txtWeedingDistance.Text))
                    {
                        MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
        }

        /// <summary>
        /// On leaving, empty text gets the 15.0 default and a trailing "." gets a "0", so "12."
        /// becomes "12.0" before Import parses it.
        /// </summary>
        private void txtWeedingDistance_Leave(object sender, EventArgs e)
        {
            if (txtWeedingDistance.Text.Trim() == string.Empty)
            {
                txtWeedingDistance.Text = "15.0";
                return;
            }
            if (txtWeedingDistance.Text.EndsWith("."))
            {
                txtWeedingDistance.Text = txtWeedingDistance.Text + "0";
            }
        }

        /// <summary>
        /// Same check as the weeding distance: warns on text that isn't a positive number, but not
        /// while it ends in ".".
        /// </summary>
        private void txtWeedingAngle_TextChanged(object sender, EventArgs e)
        {
            // Validate the number entered
            if (txtWeedingAngle.Text.Trim() != string.Empty)
            {
                if (!txtWeedingAngle.Text.EndsWith("."))
                {
                    if (!CalculationUtilities.IsPositiveNumber(txtWeedingAngle.Text))
                    {
                        MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
        }

        /// <summary>
        /// Empty text gets the 4.0 default and a trailing "." is completed with "0".
        /// </summary>
        private void txtWeedingAngle_Leave(object sender, EventArgs e)
        {
            if (txtWeedingAngle.Text.Trim() == string.Empty)
            {
                txtWeedingAngle.Text = "4.0";
                return;
            }
            if (txtWeedingAngle.Text.EndsWith("."))
            {
                txtWeedingAngle.Text = txtWeedingAngle.Text + "0";
            }
        }

        /// <summary>
        /// Same check: warns on text that isn't a positive number unless it ends in ".".
        /// </summary>
        private void txtSuppDistance_TextChanged(object sender, EventArgs e)
        {
            // Validate the number entered
            if (txtSuppDistance.Text.Trim() != string.Empty)
            {
                if (!txtSuppDistance.Text.EndsWith("."))
                {
                    if (!CalculationUtilities.IsPositiveNumber(txtSuppDistance.Text))
                    {
                        MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
        }

        /// <summary>
        /// Empty text gets the 100.0 default and a trailing "." is completed with "0".
        /// </summary>
        private void txtSuppDistance_Leave(object sender, EventArgs e)
        {
            if (txtSuppDistance.Text.Trim() == string.Empty)
            {
                txtSuppDistance.Text = "100.0";
                return;
            }
            if (txtSuppDistance.Text.EndsWith("."))
            {
                txtSuppDistance.Text = txtSuppDistance.Text + "0";
            }
        }

        /// <summary>
        /// Same check: warns on text that isn't a positive number unless it ends in ".".
        /// </summary>
        private void txtMidOrdinateDist_TextChanged(object sender, EventArgs e)
        {
            // Validate the number entered
            if (txtMidOrdinateDist.Text.Trim() != string.Empty)
            {
                if (!txtMidOrdinateDist.Text.EndsWith("."))
                {
                    if (!CalculationUtilities.IsPositiveNumber(txtMidOrdinateDist.Text))
                    {
                        MessageBox.Show(LocalizedStrings.MsgForm_Err_PositveNumber, LocalizedStrings.MsgForm_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
        }

        /// <summary>
        /// Empty text gets the 1.0 default and a trailing "." is completed with "0".
        /// </summary>
        private void txtMidOrdinateDist_Leave(object sender, EventArgs e)
        {
            if (txtMidOrdinateDist.Text.Trim() == string.Empty)
            {
                txtMidOrdinateDist.Text = "1.0";
                return;
            }
            if (txtMidOrdinateDist.Text.EndsWith("."))
            {
                txtMidOrdinateDist.Text = txtMidOrdinateDist.Text + "0";
            }
        }

        /// <summary>
        /// Clears the completed or progress message once focus leaves the Import button.
        /// </summary>
        private void btn_Import_Leave(object sender, EventArgs e)
        {
            lblprogress.Text = "";
        }
    }
}
