/*
 * Runs the import and export commands against sample drawings and checks the files, saved records
 * and messages they produce. ConvertDAT and the tests queue a handler for each window a command
 * will show, then call Session.Run. These windows are the forms, the ViewDataTable views, message
 * boxes through OnMessageBox and file dialogs through OnFileDialog, queued in the order the
 * command shows them. Values captured inside handlers, in locals or in the static viewed array,
 * are read only after Run returns. Saved drawing records come from Session.Saved and are checked
 * as text with Contains and regular expressions. Temporary files and directories are deleted at
 * the end of each test.
 */
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Autodesk.Civil.Custom;
using Xunit;

/// <summary>004: the import and export tools of CustomTools (ImportRawData, ImportTopoFromDGN, ExportLayoutToDGN), run from the host.</summary>
public class CivilCustomImportTests
{
    /// <summary>The first cells of the rows the DAT and FBK views showed.</summary>
    private static string[][] viewed = new string[2][];

    /// <summary>
    /// Runs ImportRawData on a DAT file with the given settings set on the form, and returns the FBK written by OK;
    /// the setting "view" first opens the DAT and the FBK views.
    /// </summary>
    private static string[] ConvertDAT(string dat, params string[] settings)
    {
        // Every conversion starts from the same drawing. GetTempFileName creates the file empty,
        // and it becomes the FBK the form writes on OK.
        Session.Open("civilcustom.txt");
        var fbk = Path.GetTempFileName();
        Session.OnForm<ConvertStarNetDATtoFBK>(f =>
        {
            Session.Control<Button>(f, "btnDATFileLocation").PerformClick();
            Session.Control<Button>(f, "btnFBKFileLocation").PerformClick();
            // Each setting names a radio button; checking it picks that option of its group. The
            // pseudo-setting view is skipped here.
            foreach (var rb in settings.Where(x => x != "view")) Session.Control<RadioButton>(f, rb).Checked = true;
            // The view buttons are clicked before OK, so the two ViewDataTable windows queued
            // below show the DAT table and then the FBK table.
            if (settings.Contains("view")) foreach (var b in new[] { "btnViewDATDataTable", "btnViewFBKDataTable" }) Session.Control<Button>(f, b).PerformClick();
            Session.Control<Button>(f, "btnOK").PerformClick();
        });
        for (int i = 0; i < 2 && settings.Contains("view"); i++)
        {
            // The copy n is needed because a for loop shares a single i. By the time a handler
            // runs, i is 2, and viewed[i] would throw.
            var n = i;
            Session.OnForm<ViewDataTable>(v =>
            {
                // IsNewRow skips the grid's empty entry row, and the null check keeps a blank
                // first cell as null instead of throwing.
                viewed[n] = Session.Control<DataGridView>(v, "dgvDataTable").Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[0].Value?.ToString()).ToArray();
                v.Close();
            });
        }
        Session.Run("ImportRawData", dat, fbk);
        // The file is read and deleted only after Run, once OK has written it.
        var lines = File.ReadAllLines(fbk);
        File.Delete(fbk);
        return lines;
    }

    /// <summary>Queues the closing of the next message box; returns a function giving its text.</summary>
    private static System.Func<string> OnMessageBox()
    {
        // shown stays empty if no message box appears, so a Contains assertion on it then fails.
        var shown = "";
        Session.OnForm("MessageBoxForm", f =>
        {
            // The box's text is found through reflection: every non-public instance string field
            // is joined with |. Callers therefore check with Contains rather than equality.
            shown = string.Join("|", f.GetType().GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Select(x => x.GetValue(f)).OfType<string>());
            f.Close();
        });
        // The function must be called after Session.Run, when the handler has filled shown.
        return () => shown;
    }

    [Fact]
    public void ImportRawData_writes_the_field_book_of_a_StarNet_file()
    {
        Assert.Equal(new[]
        {
            "UNITS USFOOT DMS", "SCALE FACTOR 1.0000",
            "NEZ 1 5000.00 5000.00 100.00 CP1", "NEZ 2 5000.00 5500.00 101.50 CP2",
            "LAT LONG 9 45.30155 -122.4010 0 GPS9", "MOD ELEV 9 95.00",
            "STN 1 5.10", "PRISM 5.20", "BS 2", "AD VA 3 90.0000 250.00 90.3000 IRON PIN", "AD VA 10 45.1530 80.25 91.0500 TREE",
            "! traverse",
            "STN 1 5.10 STA1", "PRISM 5.20", "BS 2", "AD VA 4 270.0000 300.00 90.0000 STA4",
            "STN 4 5.10 STA4", "PRISM 5.20", "BS 1", "AD VA 5 180.0000 200.00 89.4500 STA5", "AD VA 11 12.3000 55.10 90.1000 HYDRANT",
            "STN 5 5.10 STA5", "BS 4", "! Traverse ended at 5",
        }, ConvertDAT(Session.Drawing("starnet.dat"), "view"));
        // The DAT view has eleven rows, listed by first cell. The FBK view holds one row per
        // written line: 2+2+2+5+1+4+5+3 = 24.
        Assert.Equal(new[] { "C", "C", "P", "M", "SS", "#", "TB", "T", "T", "SS", "TE" }, viewed[0]);
        Assert.Equal(24, viewed[1].Length);
    }

    [Fact]
    public void ImportRawData_conversion_follows_the_settings()
    {
        // From-At-To: M 1-2-3 is occupied at 2 with backsight 1; 2D: no heights, no PRISM, no elevations; East-North swapped.
        var fbk = ConvertDAT(Session.Drawing("starnet.dat"), "rbFromAtTo", "rb2D", "rbEastNorth");
        // NEZ 2 5000.00 5500.00 101.50 becomes NE 2 5500.00 5000.00, with the coordinates swapped
        // and the elevation dropped. The LAT LONG height 0 goes as well.
        Assert.Equal(new[] { "NE 2 5500.00 5000.00 CP2", "LAT LONG 9 45.30155 -122.4010 GPS9", "STN 2", "BS 1", "AD 3 90.0000 250.00 IRON PIN", "AD 10 45.1530 80.25 TREE" },
            fbk.Skip(3).Take(6));
        // The last two lines before the closing line show STN 5 without its 5.10 height.
        Assert.Equal(new[] { "STN 5 STA5", "BS 4" }, fbk.Skip(fbk.Length - 3).Take(2));
        Assert.DoesNotContain(fbk, l => l.StartsWith("PRISM") || l.StartsWith("MOD ELEV") || l.Contains("HYDRANT"));
        // Horizontal distance and elevation difference: the vertical value passes unchanged.
        Assert.Contains("AD VD 3 90.0000 250.00 90-30-00 IRON PIN", ConvertDAT(Session.Drawing("starnet.dat"), "rbHorizDistElevDiff"));
        // An empty DAT file is refused.
        var empty = Path.GetTempFileName();
        // Handlers are queued in the order the windows are expected: this form taking the empty
        // DAT and pressing OK, the refusal box, then the form again, which is closed.
        Session.OnForm<ConvertStarNetDATtoFBK>(f => { Session.Control<Button>(f, "btnDATFileLocation").PerformClick(); Session.Control<Button>(f, "btnOK").PerformClick(); });
        var shown = OnMessageBox();
        Session.OnForm<ConvertStarNetDATtoFBK>(f => f.Close());
        // GetTempFileName created this file with no bytes, and that empty file is what the form
        // refuses.
        Session.Run("ImportRawData", empty);
        Assert.Contains("DAT File is invalid", shown());
        File.Delete(empty);
    }

    /// <summary>Ticks a grid row by its layer and gives it a name in the given column.</summary>
    private static void Tick(DataGridView grid, string layer, int nameColumn, string name)
    {
        // First throws if no row has the layer in column 1, so a misspelt layer fails the test at
        // once.
        var row = grid.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells[1].Value == layer);
        // Column 0 is the tick box. The callers pass column 3 for the name in the points grid and
        // column 4 in the linework grid.
        row.Cells[0].Value = true;
        row.Cells[nameColumn].Value = name;
    }

    /// <summary>Queues answering the next file dialog (Mono's) with a path.</summary>
    private static void OnFileDialog(string path) => Session.OnForm("DialogForm", d =>
    {
        Session.Settle();
        // The exact-type check skips ComboBox subclasses, and the DropDown style picks the
        // editable file name box rather than a fixed list.
        d.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
        // The button reads Save or Open depending on the dialog, so either text is accepted.
        d.Controls.OfType<Button>().First(b => b.Text == "Save" || b.Text == "Open").PerformClick();
    });

    /// <summary>The elevation of a TIN surface of the active drawing at a point.</summary>
    private static double Elevation(string surface, double x, double y)
    {
        var db = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
        // The transaction is disposed on return. The surface is found by name among the TinSurface
        // objects, and First throws if none matches.
        using (var tr = db.TransactionManager.StartTransaction())
            return Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.GetSurfaceIds().Cast<Autodesk.AutoCAD.DatabaseServices.ObjectId>()
                .Select(id => tr.GetObject(id, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)).OfType<Autodesk.Civil.Land.DatabaseServices.TinSurface>()
                .First(s => s.Name == surface).FindElevationAtXY(x, y);
    }

    [Fact]
    public void ImportTopoFromDGN_builds_and_extends_a_TIN_surface_from_points_and_linework()
    {
        // A fresh directory holds the copied drawing. Spots.pts is written beside it, so the file
        // can be read and the whole directory removed.
        var dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName;
        File.Copy(Session.Drawing("topo.txt"), Path.Combine(dir, "topo.txt"));
        Session.Open(Path.Combine(dir, "topo.txt"));
        string lines = null, points = null;
        Session.OnForm<SurfaceFromEntities>(f =>
        {
            var gridLinework = Session.Control<DataGridView>(f, "gridLinework");
            var gridPoints = Session.Control<DataGridView>(f, "gridPoints");
            // The grids are read before any change is made, giving the linework layers DITCH EDGE
            // RIDGE and the point layers GROUND SPOTS in that order.
            lines = string.Join(" ", gridLinework.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[1].Value));
            points = string.Join(" ", gridPoints.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[1].Value));
            // A new surface from both point layers and all the linework.
            Tick(gridPoints, "SPOTS", 3, "Spots");
            Tick(gridPoints, "GROUND", 3, "Ground");
            foreach (var layer in new[] { "EDGE", "RIDGE", "DITCH" }) Tick(gridLinework, layer, 4, layer.ToLower());
            Session.Control<TextBox>(f, "txt_Create").Text = "TOPO";
            Session.Control<TextBox>(f, "txtSurfaceDesc").Text = "From DGN";
            Session.Control<ComboBox>(f, "cmb_SurfaceStyle").Text = "Standard";
            Session.Control<CheckBox>(f, "checkWeeding").Checked = true;
            Session.Control<TextBox>(f, "txtSuppDistance").Text = "50";
            // The first import creates TOPO from the GROUND and SPOTS points and the three
            // linework layers, with weeding on and a supplementing distance of 50.
            Session.Control<Button>(f, "btn_Import").PerformClick();
            // Then the SPOTS points into the existing surface EG, through a point file.
            foreach (DataGridViewRow r in gridLinework.Rows) r.Cells[0].Value = false;
            gridPoints.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells[1].Value == "GROUND").Cells[0].Value = false;
            Session.Control<RadioButton>(f, "rbtn_Existing").Checked = true;
            Session.Control<ComboBox>(f, "cmb_Existing").Text = "EG";
            // The point file takes its name from the SPOTS row's name, Spots, and is checked below
            // as Spots.pts.
            Session.Control<CheckBox>(f, "chkCreatePointFiles").Checked = true;
            Session.Control<Button>(f, "btn_Import").PerformClick();
            f.Close();
        });
        Session.Run("ImportTopoFromDGN");
        Assert.Equal("DITCH EDGE RIDGE", lines);
        Assert.Equal("GROUND SPOTS", points);
        // Saved gives the drawing's records as text lines, and each record is picked out by its
        // Name or Description.
        var saved = Session.Saved();
        var topo = saved.First(l => l.Contains("Name=TOPO"));
        // TOPO's points list the two GROUND points first, then the three SPOTS points that define
        // the plane used for the elevation check.
        Assert.Contains("Points=200,0,108;200,150,112;0,0,100;100,0,110;0,100,120 ", topo);
        Assert.Contains("StyleName=Standard Description=\"From DGN\" Name=TOPO", topo);
        // The breaklines: the line and polyline on EDGE, the 3D polyline, the arc made a polyline by PEDIT.
        Assert.Equal(new[] { "Sources=44 ditch", "Sources=40;41 edge", "Sources=42 ridge" },
            saved.Where(l => l.StartsWith("SurfaceBreakline " + topo.Split(' ')[1])).Select(l => Regex.Match(l, "Sources=\\S+").Value + " " + Regex.Match(l, "Description=(\\w+)").Groups[1].Value));
        // Weeded and supplemented: segments of 100 get a vertex half way.
        Assert.Contains("Vertices=300,0,104;300,50,105;300,100,106;320,0,105;320,50,105;320,100,105;340,120,105", saved.First(l => l.Contains("Description=edge")));
        // The weeding distance 15 and angle 4 are saved although the form set only the
        // supplementing distance.
        Assert.Contains("SupplementingDistance=50 WeedingDistance=15 WeedingAngle=4", saved.First(l => l.Contains("Description=edge")));
        // The arc (radius 20) in chords within the mid-ordinate distance of 1: five of them.
        var ditch = Regex.Match(saved.First(l => l.Contains("Description=ditch")), "Vertices=(\\S+)").Groups[1].Value.Split(';').Select(p => p.Split(',').Select(double.Parse).ToArray()).ToList();
        // Six vertices make five chords, and each vertex must lie 20 from the centre 300,200 to
        // six decimals.
        Assert.Equal(6, ditch.Count);
        Assert.All(ditch, p => Assert.Equal(20, System.Math.Sqrt((p[0] - 300) * (p[0] - 300) + (p[1] - 200) * (p[1] - 200)), 6));
        Assert.Equal(106, Elevation("TOPO", 20, 20), 6); // 100 + 0.1 x + 0.2 y on the triangle of the SPOTS points
        // The point file: northing, easting, elevation; read back into EG with X and Y in place.
        Assert.Equal(new[] { "0 0 100", "0 100 110", "100 0 120" }, File.ReadAllLines(Path.Combine(dir, "Spots.pts")));
        // EG keeps its four rectangle points and gains the three SPOTS points after them, back in
        // X, Y order.
        Assert.Contains("Points=-50,-50,90;450,-50,90;450,250,90;-50,250,90;0,0,100;100,0,110;0,100,120 ", saved.First(l => l.Contains("Name=EG")));
        Directory.Delete(dir, true);
    }

    [Fact]
    public void ImportTopoFromDGN_setup_files_and_refusals()
    {
        // The setup file gets a .txt name in the temp folder, and both file dialogs are answered
        // with it.
        var setup = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".txt");
        Session.Open("topo.txt");
        string[] loaded = null;
        string current = null;
        Session.OnForm<SurfaceFromEntities>(f =>
        {
            var gridLinework = Session.Control<DataGridView>(f, "gridLinework");
            var gridPoints = Session.Control<DataGridView>(f, "gridPoints");
            // rows lists the linework rows and then the point rows, which is the order of the
            // loaded strings asserted below.
            var rows = gridLinework.Rows.Cast<DataGridViewRow>().Concat(gridPoints.Rows.Cast<DataGridViewRow>()).ToList();
            Tick(gridLinework, "EDGE", 4, "edge");
            gridLinework.Rows.Cast<DataGridViewRow>().First(r => (string)r.Cells[1].Value == "RIDGE").Cells[4].Value = "ridge";
            Tick(gridPoints, "SPOTS", 3, "Spots");
            // Only EDGE and SPOTS are ticked. RIDGE has a name but no tick, and DITCH and GROUND
            // have neither.
            Session.Control<Button>(f, "btn_SaveSetup").PerformClick();
            // Loading ticks only the rows saved ticked, and gives back the names.
            foreach (var r in rows) { r.Cells[0].Value = true; r.Cells[r.Cells.Count - 1].Value = null; }
            Session.Control<Button>(f, "btn_LoadSetup").PerformClick();
            loaded = rows.Select(r => r.Cells[1].Value + ":" + r.Cells[0].Value + ":" + r.Cells[r.Cells.Count - 1].Value).ToArray();
            // A ticked breakline row without a name, then a new surface named as an existing one.
            foreach (var r in rows) r.Cells[0].Value = false;
            // DITCH is ticked with no name, so the import is refused and the current cell moves to
            // DITCH's name cell, column 4.
            Tick(gridLinework, "DITCH", 4, null);
            Session.Control<Button>(f, "btn_Import").PerformClick();
            current = gridLinework.CurrentCell.OwningRow.Cells[1].Value + ":" + gridLinework.CurrentCell.ColumnIndex;
            Tick(gridLinework, "DITCH", 4, "ditch");
            // A new surface named EG, the name of the drawing's existing surface, is refused too.
            Session.Control<TextBox>(f, "txt_Create").Text = "EG";
            Session.Control<Button>(f, "btn_Import").PerformClick();
            f.Close();
        });
        // The queue is two dialogs with the same path, one for the save and one for the load, then
        // the two refusal boxes, in that order.
        OnFileDialog(setup);
        OnFileDialog(setup);
        var noName = OnMessageBox();
        var existing = OnMessageBox();
        Session.Run("ImportTopoFromDGN");
        // Rows without a name are not written. Breakline rows carry their tick as True or False,
        // and point rows carry no tick.
        Assert.Equal(new[] { "Breakline;EDGE;ByLayer;edge;True", "Breakline;RIDGE;ByLayer;ridge;False", "PointData;SPOTS;Spots" }, File.ReadAllLines(setup));
        // DITCH is absent from the file and comes back unticked. GROUND, also absent, keeps the
        // tick set before loading. RIDGE is unticked with its name restored.
        Assert.Equal(new[] { "DITCH:False:", "EDGE:True:edge", "RIDGE:False:ridge", "GROUND:True:", "SPOTS:True:Spots" }, loaded);
        Assert.Contains("Breakline name can’t be empty", noName());
        Assert.Equal("DITCH:4", current);
        Assert.Contains("Surface name already exists!", existing());
        // Neither refused import added a surface: the drawing still holds a single TinSurface
        // record.
        Assert.Single(Session.Saved("TinSurface"));
        File.Delete(setup);
    }

    [Fact]
    public void ExportLayoutToDGN_writes_the_chosen_layouts_entities()
    {
        var dgn = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".dgn");
        Session.Open("layouts.txt");
        string[] layouts = null;
        Session.OnForm<LayoutToDGN>(f =>
        {
            var cmbLayout = Session.Control<ComboBox>(f, "cmbLayout");
            layouts = cmbLayout.Items.Cast<string>().ToArray();
            cmbLayout.SelectedItem = "*Paper_Space";
            Session.Control<TextBox>(f, "txtDGNFile").Text = dgn;
            f.Controls.OfType<Button>().First(b => b.Name == "btnExport").PerformClick();
        });
        // Run returns the command's output, which includes the count of exported entities.
        var output = Session.Run("ExportLayoutToDGN");
        Assert.Equal(new[] { "*Model_Space", "*Paper_Space", "*Paper_Space0" }, layouts);
        Assert.Contains("2 entities exported", output);
        var lines = File.ReadAllLines(dgn);
        Assert.StartsWith("# DGN V8 export (stand-in) of ", lines[0]);
        // Only the first two words of each line after the header are compared: the entity type and
        // a number.
        Assert.Equal(new[] { "Line 20", "Polyline 21" }, lines.Skip(1).Select(l => string.Join(" ", l.Split(' ').Take(2))));
        File.Delete(dgn);
    }

    [Fact]
    public void ExportLayoutToDGN_refuses_no_file_and_shows_an_exception()
    {
        Session.Open("layouts.txt");
        Session.OnForm<LayoutToDGN>(f =>
        {
            // A single space counts as no file name.
            Session.Control<TextBox>(f, "txtDGNFile").Text = " ";
            f.Controls.OfType<Button>().First(b => b.Name == "btnExport").PerformClick();
            f.Close();
        });
        var noFile = OnMessageBox();
        Session.Run("ExportLayoutToDGN");
        Assert.Contains("Enter the DGN file name.", noFile());
        // With no drawing active the form cannot list layouts: the command shows the exception.
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument = null;
        // Queued after the first Run, this handler takes only the second command's box.
        var exception = OnMessageBox();
        Session.Run("ExportLayoutToDGN");
        Assert.Contains("Object reference not set", exception());
    }
}
