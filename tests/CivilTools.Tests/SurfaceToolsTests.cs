using System;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Civil.Custom.Utilities;
using Xunit;

/// <summary>004: the surface tools of CustomTools (quick cross sections, high and low points), run from the host.</summary>
public class SurfaceToolsTests
{
    /// <summary>The section view styles dialog, answered with its first styles.</summary>
    private static void AcceptStyles() => Session.OnForm<SelectSectionViewStyles>(f => Session.Control<Button>(f, "ButtonOK").PerformClick());

    [Fact]
    public void QuickCrossSection_draws_sections_of_the_surface_until_the_pause_then_erases_them()
    {
        Session.Open("terrain.txt");
        string[] shown = null;
        AcceptStyles();
        Session.Run("QuickCrossSection", "20", "3p", "10,40", "110,40", "60,60", "200,0", (Func<string>)(() => { shown = Session.Saved(); return ""; }));
        Assert.Single(shown, l => l.StartsWith("SectionView "));
        // Across 10,40 - 110,40 from its middle: the plane's triangle at 10,40, the pit and the peak.
        var section = shown.Single(l => l.StartsWith("Section ")).Split(new[] { "Points=" }, StringSplitOptions.None)[1].Split(';')
            .Select(p => p.Split(',').Select(v => Math.Round(double.Parse(v, CultureInfo.InvariantCulture), 3)).ToArray()).ToList();
        Assert.Contains(section, p => p[0] == -50 && p[1] == 99.333);
        Assert.Contains(section, p => p[0] == -30 && p[1] == 96);
        Assert.Contains(section, p => p[0] == 0 && p[1] == 110);
        Assert.DoesNotContain(Session.Saved(), l => l.StartsWith("Alignment ") || l.StartsWith("SampleLineGroup ") || l.StartsWith("SectionView ") || l.StartsWith("Polyline 41"));

        // Every 10 along a 35-unit path: stations 0, 10, 20 and 30.
        AcceptStyles();
        Session.Run("QuickCrossSection", "20", "Multiple", "20,10", "20,45", "", "10", "15", "15", "200,0", (Func<string>)(() => { shown = Session.Saved(); return ""; }));
        Assert.Equal(4, shown.Count(l => l.StartsWith("SectionView ")));

        Assert.DoesNotContain("error", Session.Run("QuickCrossSection", "20", "3p", "*Cancel*"));
    }

    /// <summary>The locations of the saved points in a point group.</summary>
    private static string[] Group(string[] saved, string name)
    {
        var numbers = saved.Single(l => l.StartsWith("PointGroup ") && l.Contains("\"" + name + "\"")).Split(new[] { "IncludeNumbers=" }, StringSplitOptions.None)[1]
            .Trim('"').Split(new[] { ", " }, StringSplitOptions.None);
        return saved.Where(l => l.StartsWith("PointEntity ") && numbers.Any(n => l.Contains("PointNumber=" + n + " ")))
            .Select(l => l.Split(new[] { "Location=" }, StringSplitOptions.None)[1].Split(' ')[0]).ToArray();
    }

    [Fact]
    public void SurfaceHighLowPoints_puts_points_at_the_pits_and_peaks_inside_the_boundary_into_two_groups()
    {
        Session.Open("terrain.txt");
        Session.Run("SurfaceHighLowPoints", "20", "40");
        var saved = Session.Saved();
        Assert.Equal(new[] { "30,40,96" }, Group(saved, "Low Points"));
        Assert.Equal(new[] { "60,40,110" }, Group(saved, "High Points"));
        Assert.DoesNotContain(saved, l => l.Contains("temp") || l.StartsWith("Polyline3d ") || l.StartsWith("TinVolumeSurface "));

        // Without a boundary, the surface's extents: the pit outside polyline 40 too.
        Session.Open("terrain.txt");
        Session.Run("SurfaceHighLowPoints", "20", "None");
        Assert.Equal(new[] { "30,40,96", "100,60,97" }, Group(Session.Saved(), "Low Points"));
    }
}
