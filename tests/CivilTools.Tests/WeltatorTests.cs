/*
 * Tests for the Weltator commands, covering breakline import, the RD5/TP5 export and section
 * sampling. Helpers queue OnForm handlers that fill a dialog and press OK, and the command then
 * consumes those handlers during Session.Run, with Run's extra arguments answering its pick
 * prompts. Results are read back as text records from Session.Saved, or from the files the export
 * writes. The static checkedModes is set by the Export handler during Run and read by the test
 * afterwards.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using C3D_WeltatorNET;
using Xunit;

/// <summary>001: the Weltator tools run from their commands, their dialogs driven through their controls.</summary>
public class WeltatorTests
{
    /// <summary>Queues the Import Breaklines dialog: surface, source (0 FL, 1 SF, 2 PL), type, factors, then OK.</summary>
    private static void Import(string surface, int source, int type, bool weed = false, bool supplement = false) =>
        Session.OnForm<ImportBreaklines>(f =>
        {
            // The surface is chosen by its name, which must match an item of the combo box.
            Session.Control<ComboBox>(f, "cbSurf").SelectedItem = surface;
            Session.Control<ComboBox>(f, "cbImport").SelectedIndex = source;
            Session.Control<ComboBox>(f, "cbType").SelectedIndex = type;
            // The weed and supplement flags switch on the weeding and supplementing factors
            // checked in the first test.
            Session.Control<CheckBox>(f, "chkBoxWF").Checked = weed;
            Session.Control<CheckBox>(f, "chkBoxDist").Checked = supplement;
            Session.Control<Button>(f, "btnOK").PerformClick();
        });

    /// <summary>
    /// Queues the feature-line filter with a layer and a name mask. The mask box is validated as
    /// leaving it would, before OK is pressed.
    /// </summary>
    private static void FeatureLines(string mask, string layer) => Session.OnForm<FLFilter>(f =>
    {
        Session.Control<ComboBox>(f, "cbLayer").SelectedItem = layer;
        Session.Control<TextBox>(f, "tbFLName").Text = mask;
        Session.Validate(Session.Control<TextBox>(f, "tbFLName"));
        Session.Control<Button>(f, "btnOK").PerformClick();
    });

    [Fact]
    public void ImportBreaklines_adds_feature_lines_figures_and_polylines_as_breaklines_of_the_chosen_type()
    {
        Session.Open("breaklines.txt");
        // Both filter dialogs are queued before the Run call, and the command shows them in turn.
        Import("EG", 0, 0, true, true);
        FeatureLines("Edge*", "FL-EDGE");
        Session.Run("ImportBreaklines");
        Import("FG", 1, 1);
        Session.OnForm<SFFilter>(f =>
        {
            // Index 1 of the breakline combo restricts the figures to breakline figures, EP1 and
            // EP2.
            Session.Control<ComboBox>(f, "cbBreakline").SelectedIndex = 1;
            Session.Control<Button>(f, "btnOK").PerformClick();
        });
        Session.Run("ImportBreaklines");
        Import("EG", 2, 2);
        Session.OnForm<PLFilter>(f =>
        {
            Session.Control<ComboBox>(f, "cbLayer").SelectedItem = "PL-TOP";
            Session.Control<Button>(f, "btnOK").PerformClick();
        });
        Session.Run("ImportBreaklines");

        var lines = Session.Saved("SurfaceBreakline");
        // One record for each of the three runs, in run order.
        Assert.Equal(3, lines.Length);
        // Standard, from Edge1 and Edge2 (30, 31) on EG (20): weeding 15 / 4 degrees drops Edge1's vertex at
        // 15,10; supplementing at 100 splits Edge1's 130-unit and Edge2's 180-unit segments in two.
        Assert.StartsWith("SurfaceBreakline 20 ", lines[0]);
        Assert.Contains("BreaklineType=Standard", lines[0]);
        Assert.Contains("Sources=30;31", lines[0]);
        Assert.Contains("MidOrdinateDistance=1 SupplementingDistance=100 WeedingDistance=15 WeedingAngle=4", lines[0]);
        // A supplemented vertex takes the mean elevation of its segment's ends. Edge1's 60 to 190
        // run from 101 to 102 gives 125,10,101.5, and Edge2's run from 104.2 to 105.8 gives
        // 100,190,105.
        Assert.Contains("Vertices=10,10,100.5;60,10,101;125,10,101.5;190,10,102;10,190,104.2;100,190,105;190,190,105.8", lines[0]);
        // Non-destructive, from the polylines on PL-TOP (40, 41) on EG; then proximity, from the breakline
        // figures EP1 and EP2 (51, 53) on FG (21).
        Assert.StartsWith("SurfaceBreakline 20 ", lines[1]);
        Assert.Contains("BreaklineType=NonDestructive", lines[1]);
        Assert.Contains("Sources=40;41", lines[1]);
        Assert.Contains("Vertices=20,50,103;180,50,103;20,150,105;100,150,105;180,150,105", lines[1]);
        Assert.StartsWith("SurfaceBreakline 21 ", lines[2]);
        Assert.Contains("BreaklineType=Proximity", lines[2]);
        Assert.Contains("Sources=51;53", lines[2]);
    }

    [Fact]
    public void A_filter_that_finds_nothing_adds_nothing()
    {
        Session.Open("breaklines.txt");
        Import("EG", 0, 0);
        // Ditch* on FL-DITCH matches lines and adds one record.
        FeatureLines("Ditch*", "FL-DITCH");
        Session.Run("ImportBreaklines");
        Import("EG", 0, 0);
        FeatureLines("NoSuchLine", "FL-DITCH");
        // A mask with no matches still completes the command but saves no second record.
        Session.Run("ImportBreaklines");
        Assert.Single(Session.Saved("SurfaceBreakline"));
    }

    [Fact]
    public void An_emptied_distance_box_gets_its_last_value_back()
    {
        Session.Open("breaklines.txt");
        string dist = null;
        Session.OnForm<ImportBreaklines>(f =>
        {
            var box = Session.Control<TextBox>(f, "tbDist");
            box.Text = "";
            // Cancel is pressed in the finally block so that the form closes and Run returns even
            // if validation throws.
            try
            {
                Session.Validate(box);
                dist = box.Text;
            }
            finally { Session.Control<Button>(f, "btnCancel").PerformClick(); }
        });
        Session.Run("ImportBreaklines");
        // Validation puts back the previous distance with its formatting, not an empty or zero
        // value.
        Assert.Equal("15.000'", dist);
    }

    // The mode buttons checked after the click on one of them.
    private static string checkedModes;

    private static void Export(string rd5, string tp5, bool vertical = false) => Session.OnForm<Rd5Tp5ExportForm>(f =>
    {
        // This button prompts for the corridor, which is answered by the handle passed to Run.
        Session.Control<Button>(f, "btnCorrSurf").PerformClick();
        Session.Control<ComboBox>(f, "cbProf").SelectedItem = "Road FG";
        Session.Control<TextBox>(f, "tbRD5").Text = rd5;
        Session.Control<TextBox>(f, "tbTP5").Text = tp5;
        Session.Validate(Session.Control<TextBox>(f, "tbRD5"));
        Session.Validate(Session.Control<TextBox>(f, "tbTP5"));
        // Vertical distance is always clicked first, so when slope is clicked after it the record
        // shows whether the two buttons exclude each other.
        Session.Control<RadioButton>(f, "radioBtnVertDist").PerformClick();
        if (!vertical) Session.Control<RadioButton>(f, "radioBtnSlope").PerformClick();
        checkedModes = string.Join(",", new[] { "radioBtnSlope", "radioBtnVertDist" }.Where(n => Session.Control<RadioButton>(f, n).Checked));
        Session.Control<Button>(f, "btnOK").PerformClick();
    });

    [Fact]
    public void Rd5Tp5Export_writes_the_alignment_profile_and_corridor_rows_and_the_tp5_files()
    {
        Session.Open("rd5.txt");
        // A fresh temporary directory keeps files from other runs out of the comparisons.
        var dir = System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName;
        Export(dir + "/road.rd5", dir, true);
        // The pick button beside the corridor combo takes the corridor (handle 90).
        Session.Run("Rd5Tp5Export", "90");
        // Each section of the RD5 file starts with its two-letter tag followed by 50 plus signs.
        var plus = new string('+', 50);
        Assert.Equal(new[]
        {
            "HR" + plus, "HL,90.00000,100.000", "HC,90.000000,200.000,157.080,L", "HL,-1,100.000",
            "VR" + plus, "VG,0.000,0.020", "VC,140.000,0.020,-0.015",
            "XR" + plus, "RT,0,.000,Typical", "RT,1,50.000,Wide",
            "XL" + plus, "LT,0,.000,Typical", "LT,1,50.000,Wide",
        }, System.IO.File.ReadAllLines(dir + "/road.rd5"));
        // The Top links of the daylight subassemblies: 3-D length and vertical distance.
        Assert.Equal(new[] { "TH,2,2.000,4.000", "TS,4.472,2.000,1,DaylightR" }, System.IO.File.ReadAllLines(dir + "/Typical_Right.tp5.txt"));
        // In vertical mode a TS row gives the 3-D length and the rise: 3.162 is √(1² + 3²) for a
        // rise of 1 over a run of 3.
        Assert.Equal(new[] { "TH,1,3,6", "TS,3.162,1.000,1,DaylightL" }, System.IO.File.ReadAllLines(dir + "/Typical_Left.tp5.txt"));
        Assert.Equal(new[] { "TH,1,2.000,4.000", "TS,6.708,3.000,1,DaylightR" }, System.IO.File.ReadAllLines(dir + "/Wide_Right.tp5.txt"));
        Assert.Equal(new[] { "TH,1,3,6", "TS,3.162,1.000,1,DaylightL" }, System.IO.File.ReadAllLines(dir + "/Wide_Left.tp5.txt"));
        Assert.Equal("radioBtnVertDist", checkedModes);

        // In slope mode each link gives its rise over run, whichever side it falls to.
        Export(dir + "/road.rd5", dir);
        // The same directory is reused, so these reads see the files rewritten in slope mode.
        Session.Run("Rd5Tp5Export", "90");
        Assert.Equal("radioBtnSlope", checkedModes);
        // 4.472 is √(2² + 4²), a rise of 2 over a run of 4, so slope mode gives 2/4 = 0.500.
        Assert.Equal("TS,4.472,0.500,0,DaylightR", System.IO.File.ReadAllLines(dir + "/Typical_Right.tp5.txt")[1]);
        // For the left link, the rise of 1 over a run of 3 gives 0.333.
        Assert.Equal("TS,3.162,0.333,0,DaylightL", System.IO.File.ReadAllLines(dir + "/Typical_Left.tp5.txt")[1]);

        // Ramp has a profile named "Road FG" too: the form opens and exports the profile of Road.
        var drawing = System.IO.Path.GetTempFileName();
        // The appended profile belongs to the alignment with id 61, with elevations 50 to 60,
        // which are not expected in the output.
        System.IO.File.WriteAllText(drawing, System.IO.File.ReadAllText(Session.Drawing("rd5.txt")) +
            "Profile 72 Name=\"Road FG\" AlignmentId=61\nProfilePVI 72 Station=0 Elevation=50\nProfilePVI 72 Station=100 Elevation=60\n");
        Session.Open(drawing);
        Export(dir + "/twice.rd5", dir, true);
        Session.Run("Rd5Tp5Export", "90");
        System.IO.File.Delete(drawing);
        // Skipping the five horizontal and section lines leaves the vertical rows, which are the
        // same as Road's profile in the first export.
        Assert.Equal(new[] { "VG,0.000,0.020", "VC,140.000,0.020,-0.015" }, System.IO.File.ReadAllLines(dir + "/twice.rd5").Skip(5).Take(2));
    }

    [Fact]
    public void Rd5Tp5Export_with_an_empty_path_or_a_corridor_off_the_alignment_shows_its_message()
    {
        Session.Open("rd5.txt");
        var shown = "";
        // A leftover file would make the final check meaningless, so it is removed first.
        System.IO.File.Delete(".rd5");
        // The empty path is checked by the message and by no ".rd5" file being written.
        Export("", "/tmp");
        Session.OnForm("MessageBoxForm", f =>
        {
            // The message form is matched by its type name, and its text is read from the string
            // fields it holds.
            shown = string.Join("|", f.GetType().GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Select(x => x.GetValue(f)).OfType<string>());
            f.Close();
        });
        Session.Run("Rd5Tp5Export");
        Assert.Contains("Select an alignment, a profile and a corridor", shown);
        Assert.False(System.IO.File.Exists(".rd5"));

        // The corridor has no baseline on the alignment Ramp.
        shown = "";
        Session.OnForm<Rd5Tp5ExportForm>(f =>
        {
            // Ramp and Ramp FG are valid choices, but the corridor has no baseline on Ramp, so OK
            // is refused.
            Session.Control<ComboBox>(f, "cbAlign").SelectedItem = "Ramp";
            Session.Control<ComboBox>(f, "cbProf").SelectedItem = "Ramp FG";
            Session.Control<TextBox>(f, "tbRD5").Text = System.IO.Path.GetTempFileName();
            Session.Control<Button>(f, "btnOK").PerformClick();
        });
        Session.OnForm("MessageBoxForm", f =>
        {
            shown = Session.MessageText(f);
            f.Close();
        });
        Session.Run("Rd5Tp5Export");
        Assert.Contains("Select an alignment, a profile and a corridor", shown);
    }

    private static void SampleSections() => Session.OnForm<SampleSectionsForm>(f =>
    {
        // The pick button starts the polyline prompts, which are answered by the picks given to
        // Run.
        Session.Control<Button>(f, "btnPick").PerformClick();
        Session.Control<Button>(f, "btnOK").PerformClick();
    });

    [Theory]
    [InlineData("40 41 42", "")]
    [InlineData("Y", "", "41", "", "")]
    public void SampleSections_samples_the_polylines_at_each_sample_line_and_deletes_the_surface(params string[] picks)
    {
        Session.Open("sections.txt");
        SampleSections();
        Session.Run("SampleSections", picks);
        var sections = Session.Saved("Section");
        Assert.Equal(3, sections.Length);
        // Across the contours at offsets -30, 0 and 30, and the triangle edges between them.
        Assert.All(sections, s => Assert.Equal("Section 70 SurfaceName=d22_tmpSurface Points=-30,100;-15,101;0,102;15,101.5;30,101", s));
        // The temporary surface made for sampling is gone once the command ends.
        Assert.Empty(Session.Saved("TinSurface"));
    }

    [Fact]
    public void SampleSections_samples_the_group_of_the_chosen_alignment_where_another_has_a_group_of_that_name()
    {
        var drawing = System.IO.Path.GetTempFileName();
        // Adds a second alignment with its own sample line group SLG1, so the group name alone
        // does not pick the group.
        System.IO.File.WriteAllText(drawing, System.IO.File.ReadAllText(Session.Drawing("sections.txt")) +
            "Alignment 80 Name=Side\nAlignmentLine 80 StartPoint=0,400 EndPoint=300,400\nSampleLineGroup 90 Name=SLG1 AlignmentId=80\n" +
            "SampleLine 90 Name=SL-100 Station=100 LeftWidth=40 RightWidth=40\n");
        Session.Open(drawing);
        SampleSections();
        Session.Run("SampleSections", "40 41 42", "");
        System.IO.File.Delete(drawing);
        // All three records carry the same 70 as in the fixture without the added group.
        Assert.Equal(new[] { "70", "70", "70" }, Session.Saved("Section").Select(s => s.Split(' ')[1]));
    }

    [Fact]
    public void SampleSections_with_fewer_than_two_polylines_does_nothing()
    {
        Session.Open("sections.txt");
        SampleSections();
        // A single polyline is too few to sample, so no section is saved.
        Session.Run("SampleSections", "40", "");
        Assert.Empty(Session.Saved("Section"));
    }
}
