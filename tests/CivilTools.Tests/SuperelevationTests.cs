/*
 * Sets and removes superelevation critical stations by calling the plug-in's unsafe entry points
 * directly, with no command or dialog. Each helper builds an empty record on its stack, ties it to
 * an object by handle text, and passes the result straight on. The tests then read the critical
 * stations back from the host's saved drawing.
 */
using System;
using System.Linq;
using Xunit;

/// <summary>002: superelevation critical stations set and removed through the native caller's entry points.</summary>
public unsafe class SuperelevationTests
{
    /// <summary>
    /// Pins the handle string and the two slopes for the length of the call.
    /// SetSuperElevationHandle's result is passed on at once, while the record and the pinned text
    /// are still alive in this frame.
    /// </summary>
    private static int Set(string handle, double station, double inside, double outside)
    {
        var record = new CCGS_SuperElevation();
        var values = stackalloc double[] { inside, outside };
        fixed (char* text = handle)
            return Module1.SetCriticalStationSlopes(Module1.SetSuperElevationHandle(&record, text), station, 1, values);
    }

    private static int RemoveAll(string handle)
    {
        var record = new CCGS_SuperElevation();
        fixed (char* text = handle)
            return Module1.RemoveAllCriticalStations(Module1.SetSuperElevationHandle(&record, text));
    }

    [Fact]
    public void SetCriticalStationSlopes_gives_inside_and_outside_segments_their_slopes()
    {
        Session.Open("superelevation.txt");
        Assert.Equal(1, Set("20", 100, -0.02, 0.04));
        Assert.Equal(1, Set("20", 250, -0.06, 0.06));
        var saved = Session.Saved("SuperelevationCriticalStation");
        Assert.Equal(2, saved.Length);
        Assert.Contains("Station=100", saved[0]);
        // The pairs are sorted by their number as an integer before the comparison, so the check
        // holds whatever order they are saved in. Sorted as text, 256 would come before 3.
        Assert.Contains("Slopes=0:-0.02;1:-0.02;2:-0.02;3:-0.02;256:0.04;257:0.04;258:0.04;259:0.04",
            string.Join(";", saved[0].Split(' ').Where(w => w.StartsWith("Slopes=")).Select(w => string.Join(";", w.Substring(7).Split(';').OrderBy(p => int.Parse(p.Split(':')[0]))))).Insert(0, "Slopes="));
    }

    [Fact]
    public void RemoveAllCriticalStations_returns_how_many_it_removed()
    {
        Session.Open("superelevation.txt");
        Set("20", 100, -0.02, 0.04);
        Set("20", 250, -0.06, 0.06);
        Assert.Equal(2, RemoveAll("20"));
        Assert.Empty(Session.Saved("SuperelevationCriticalStation"));
        // A second call with nothing left removes nothing and returns 0.
        Assert.Equal(0, RemoveAll("20"));
    }

    [Fact]
    public void Bad_handles_throw_or_return_zero_as_the_code_says()
    {
        Session.Open("superelevation.txt");
        Assert.Throws<FormatException>(() => Set("not hex", 100, -0.02, 0.04));
        // A handle of an object that is not an alignment fails inside the transaction: 0, nothing kept.
        Assert.Equal(0, Set("10", 100, -0.02, 0.04));
        Assert.Empty(Session.Saved("SuperelevationCriticalStation"));
    }
}
