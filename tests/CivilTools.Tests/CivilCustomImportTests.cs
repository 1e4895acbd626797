using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Civil.Custom;
using Xunit;

/// <summary>004: the import and export tools of CustomTools (ImportRawData, ImportTopoFromDGN, ExportLayoutToDGN), run from the host.</summary>
public class CivilCustomImportTests
{
    /// <summary>Runs ImportRawData on a DAT file with the given settings set on the form, and returns the FBK written by OK.</summary>
    private static string[] ConvertDAT(string dat, params string[] settings)
    {
        Session.Open("civilcustom.txt");
        var fbk = Path.GetTempFileName();
        Session.OnForm<ConvertStarNetDATtoFBK>(f =>
        {
            Session.Control<Button>(f, "btnDATFileLocation").PerformClick();
            Session.Control<Button>(f, "btnFBKFileLocation").PerformClick();
            foreach (var rb in settings) Session.Control<RadioButton>(f, rb).Checked = true;
            Session.Control<Button>(f, "btnOK").PerformClick();
        });
        Session.Run("ImportRawData", dat, fbk);
        var lines = File.ReadAllLines(fbk);
        File.Delete(fbk);
        return lines;
    }

    /// <summary>Queues the closing of the next message box; returns a function giving its text.</summary>
    private static System.Func<string> OnMessageBox()
    {
        var shown = "";
        Session.OnForm("MessageBoxForm", f =>
        {
            shown = string.Join("|", f.GetType().GetFields(System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Select(x => x.GetValue(f)).OfType<string>());
            f.Close();
        });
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
        }, ConvertDAT(Session.Drawing("starnet.dat")));
    }

    [Fact]
    public void ImportRawData_conversion_follows_the_settings()
    {
        // From-At-To: M 1-2-3 is occupied at 2 with backsight 1; 2D: no heights, no PRISM, no elevations; East-North swapped.
        var fbk = ConvertDAT(Session.Drawing("starnet.dat"), "rbFromAtTo", "rb2D", "rbEastNorth");
        Assert.Equal(new[] { "NE 2 5500.00 5000.00 CP2", "LAT LONG 9 45.30155 -122.4010 GPS9", "STN 2", "BS 1", "AD 3 90.0000 250.00 IRON PIN", "AD 10 45.1530 80.25 TREE" },
            fbk.Skip(3).Take(6));
        Assert.Equal(new[] { "STN 5 STA5", "BS 4" }, fbk.Skip(fbk.Length - 3).Take(2));
        Assert.DoesNotContain(fbk, l => l.StartsWith("PRISM") || l.StartsWith("MOD ELEV") || l.Contains("HYDRANT"));
        // Horizontal distance and elevation difference: the vertical value passes unchanged.
        Assert.Contains("AD VD 3 90.0000 250.00 90-30-00 IRON PIN", ConvertDAT(Session.Drawing("starnet.dat"), "rbHorizDistElevDiff"));
        // An empty DAT file is refused.
        var empty = Path.GetTempFileName();
        Session.OnForm<ConvertStarNetDATtoFBK>(f => { Session.Control<Button>(f, "btnDATFileLocation").PerformClick(); Session.Control<Button>(f, "btnOK").PerformClick(); });
        var shown = OnMessageBox();
        Session.OnForm<ConvertStarNetDATtoFBK>(f => f.Close());
        Session.Run("ImportRawData", empty);
        Assert.Contains("DAT File is invalid", shown());
        File.Delete(empty);
    }
}
