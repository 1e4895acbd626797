/*
 * Drives three report commands through their forms and checks the HTML each one writes against
 * values worked out by hand. Each test opens a sample drawing with Session.Open and queues a
 * handler with Session.OnForm. The handler sets the form's controls and captures reports, messages
 * and cell values into locals. Session.Run then runs the command together with that handler, and
 * the assertions read the locals only after Run returns. Edit types into grid cells so that the
 * form's own cell validation runs. Two tests write a temporary copy of a drawing with a setting
 * line in front of it to change the station delimiter.
 */
using System.Linq;
using System.Windows.Forms;
using Autodesk.Civil.Custom;
using Autodesk.Civil.Custom.Controls;
using Xunit;

/// <summary>004: the reports on alignments, profiles and corridors, with values worked out by hand in their sample drawings.</summary>
public class CivilCustomAlignmentTests
{
    /// <summary>Types a value into a grid cell as the user does, ending the edit.</summary>
    private static void Edit(DataGridView grid, int row, string column, string text)
    {
        // BeginEdit needs a current cell, and EditingControl exists only between BeginEdit and
        // EndEdit. EndEdit commits the text and runs the grid's validation, which is where a
        // refused station raises its message.
        grid.CurrentCell = grid.Rows[row].Cells[column];
        grid.BeginEdit(true);
        grid.EditingControl.Text = text;
        grid.EndEdit();
    }

    [Fact]
    public void AlignPointsReport_lists_the_points_within_the_tolerance_and_station_range_by_station()
    {
        Session.Open("alignpoints.txt");
        string all = null, narrowed = null, reverted = null, file = null;
        string[] refused = null;
        Session.OnForm<HorizontalAlignmentReport>(f =>
        {
            var grid = Session.Control<DataGridView>(f, "GridViewAlignmentList");
            Session.Control<Button>(f, "btnSelectFromDrawing").PerformClick(); // picks Route
            Session.Control<TextBox>(f, "txtTolerance").Text = "5";
            var settings = Session.Control<ReportSettings>(f, "reportSettings");
            Session.Control<DataGridView>(settings, "gridProperties").Rows[6].Cells[1].Value = true; // Grid Northing
            // With no station range set, tolerance 5 keeps points 1, 3, 4 and 6 of Route, listed
            // in point-number order. Grid Northing repeats Northing in every row.
            all = Session.CreateReport(f);
            file = settings.TempHTMLFile;
            // 9+00 is refused with exactly one message, and the cell falls back to its previous
            // value, 10+00.00.
            refused = Session.Messages(() => Edit(grid, 0, "StartingStation", "9+00")).ToArray();
            reverted = (string)grid.Rows[0].Cells["StartingStation"].Value;
            // Narrowing to 21+00 through 23+00 keeps point 6 at 21+52.36 and point 3 at 21+78.54.
            // It drops point 1 at 10+50.00 and point 4 at 24+07.08.
            Edit(grid, 0, "StartingStation", "21+00");
            Edit(grid, 0, "EndingStation", "23+00");
            narrowed = Session.CreateReport(f);
            f.Close();
        });
        // The queued handler runs while this command shows its form, so every local is set once
        // Run returns.
        Session.Run("AlignPointsReport", "20");
        var header = new[] { "Station", "Point Number", "Northing", "Easting", "Grid Northing", "Elevation", "Description" };
        string[] p3 = { "21+78.54", "3", "5030.704", "5269.297", "5030.704", "100.300", "CL" }, p6 = { "21+52.36", "6", "5009.500", "5252.250", "5009.500", "100.600", "CL" };
        Assert.Equal(new[] { header, new[] { "10+50.00", "1", "5003.000", "5050.000", "5003.000", "100.100", "EP" }, p3,
            new[] { "24+07.08", "4", "5250.000", "5296.000", "5250.000", "100.400", "EP" }, p6 }, Session.ReportRows(all));
        Assert.Contains("Alignment Name:  Route", all);
        Assert.Equal("HorizontalAlignmentReport.html", System.IO.Path.GetFileName(file));
        Assert.Equal(LocalizedStrings.HorizontalAlignmentReport_Msg_NotValidStation, refused.Single());
        Assert.Equal("10+00.00", reverted);
        Assert.Equal(new[] { header, p3, p6 }, Session.ReportRows(narrowed));
        Assert.Contains("Stations 21+00.00 to 23+00.00", narrowed);
    }

    [Fact]
    public void AlignPointsReport_takes_a_station_typed_with_the_drawings_pipe_delimiter()
    {
        var drawing = System.IO.Path.GetTempFileName();
        // Prepending the setting line to a copy makes the station delimiter a pipe without
        // changing the sample drawing.
        System.IO.File.WriteAllText(drawing, "SettingsAmbient 1 StationDelimiter=aeccCharacterPipe\n" + System.IO.File.ReadAllText(Session.Drawing("alignpoints.txt")));
        Session.Open(drawing);
        string[] refused = null;
        string typed = null;
        Session.OnForm<HorizontalAlignmentReport>(f =>
        {
            var grid = Session.Control<DataGridView>(f, "GridViewAlignmentList");
            Session.Control<Button>(f, "btnSelectFromDrawing").PerformClick(); // picks Route
            // With the pipe delimiter, 21|00 is accepted without any message and stored formatted
            // as 21|00.00.
            refused = Session.Messages(() => Edit(grid, 0, "StartingStation", "21|00")).ToArray();
            typed = (string)grid.Rows[0].Cells["StartingStation"].Value;
            f.Close();
        });
        Session.Run("AlignPointsReport", "20");
        // The temporary drawing is removed only after the command has finished with it.
        System.IO.File.Delete(drawing);
        Assert.Empty(refused);
        Assert.Equal("21|00.00", typed);
    }

    [Fact]
    public void ProfGeomReport_gives_each_vertical_curves_K_and_its_sight_distance_violations()
    {
        Session.Open("profgeom.txt");
        string all = null, sagOnly = null;
        string[] profiles = null;
        Session.OnForm<ProfileReport>(f =>
        {
            // The profile names are read before any report, so they show what the form loaded for
            // the drawing: one profile.
            profiles = Session.Control<DataGridView>(f, "GridViewProfiles").Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["ProfileName"].Value).ToArray();
            all = Session.CreateReport(f);
            // Unchecking the crest box leaves only the sag curve at 6+00.00 in the second report.
            Session.Control<CheckBox>(f, "chkCrestCurve").Checked = false;
            sagOnly = Session.CreateReport(f);
            f.Close();
        });
        Session.Run("ProfGeomReport");
        Assert.Equal(new[] { "Highway FG" }, profiles);
        // The third grade column is grade out minus grade in, for example 1.00% - (-2.00%) =
        // 3.00%. K is length over that value, 150 / 3 = 50.000. The last column is Yes here
        // because 50 is below the minimum 64.
        var sag = new[] { "6+00.00", "40", "-2.00%", "1.00%", "3.00%", "Sag", "150.000", "50.000", "64.000", "", "", "Yes" };
        // The crest rows follow the same rule: 200 / 4 = 50 is not below 44, so No; 240 / 3 = 80
        // is below 90, so Yes.
        Assert.Equal(new[] {
            new[] { "3+00.00", "40", "2.00%", "-2.00%", "-4.00%", "Crest", "200.000", "50.000", "", "-1.000", "44.000", "No" }, sag,
            new[] { "9+00.00", "40", "1.00%", "-2.00%", "-3.00%", "Crest", "240.000", "80.000", "", "-1.000", "90.000", "Yes" } },
            Session.ReportRows(all).Skip(1));
        Assert.Contains("<b>64.000</b>", all); // the violated minimum K is marked
        Assert.Equal(new[] { sag }, Session.ReportRows(sagOnly).Skip(1));
    }

    [Fact]
    public void CorridorPointsReport_gives_the_checked_codes_points_in_the_station_range_to_the_reference_alignment()
    {
        Session.Open("corridorpoints.txt");
        string onMain = null, onRamp = null;
        string[] codes = null, none = null;
        Session.OnForm<BridgeDeckSurfaceGeometry>(f =>
        {
            var list = Session.Control<CheckedListBox>(f, "chkListPointCodes");
            Session.Control<Button>(f, "btnSelectCorridor").PerformClick(); // picks Deck: baseline Main, also the reference
            codes = list.Items.Cast<string>().ToArray();
            // No code is checked yet, so Create Report shows exactly one message instead of a
            // report.
            none = Session.Messages(() => Session.Control<Button>(f, "btnCreateReport").PerformClick()).ToArray();
            list.SetItemChecked(list.Items.IndexOf("ETW"), true);
            onMain = Session.CreateReport(f);
            var start = Session.Control<TextBox>(f, "txtStartStation");
            // Moving focus from the start box to the end box makes the form take the typed 10+50.
            // That drops the 0+50.00 rows from the Ramp report.
            start.Text = "10+50";
            start.Focus();
            Session.Control<TextBox>(f, "txtEndStation").Focus();
            Session.Control<ComboBox>(f, "cmbAlignmentAssocColumnDisplay").SelectedItem = "Ramp";
            onRamp = Session.CreateReport(f);
            f.Close();
        });
        Session.Run("CorridorPointsReport", "30");
        Assert.Equal(new[] { "EPS", "ETW" }, codes);
        Assert.Equal(LocalizedStrings.BridgeDeckSurfaceGeometry_Msg_NoPointCodesSelected, none.Single());
        Assert.Equal(new[] {
            new[] { "Station", "Offset", "Northing", "Easting", "Elevation", "PointCode" },
            new[] { "0+50.00", "-3.600", "1003.600", "1050.000", "50.928", "ETW" },
            new[] { "0+50.00", "3.600", "996.400", "1050.000", "50.928", "ETW" },
            new[] { "11+00.00", "3.600", "972.357", "1194.159", "53.553", "ETW" },
            new[] { "11+00.00", "-3.600", "978.676", "1197.611", "53.553", "ETW" },
            new[] { "12+00.00", "-3.600", "910.006", "1271.323", "52.928", "ETW" },
            new[] { "12+00.00", "3.600", "906.115", "1265.265", "52.928", "ETW" } }, Session.ReportRows(onMain));
        // Measured against Ramp, the four points at Main 11+00 and 12+00 get Ramp stations and
        // offsets but keep their northing, easting and elevation. For example, 972.357, 1194.159
        // goes from 11+00.00 offset 3.600 to 1+94.16 offset 37.643. Rows come in Ramp station
        // order.
        Assert.Equal(new[] {
            new[] { "1+94.16", "37.643", "972.357", "1194.159", "53.553", "ETW" },
            new[] { "1+97.61", "31.324", "978.676", "1197.611", "53.553", "ETW" },
            new[] { "2+65.26", "103.885", "906.115", "1265.265", "52.928", "ETW" },
            new[] { "2+71.32", "99.994", "910.006", "1271.323", "52.928", "ETW" } }, Session.ReportRows(onRamp).Skip(1));
        Assert.Contains("Ramp</p>", onRamp);
    }

    [Fact]
    public void CorridorPointsReport_gives_the_stations_with_the_drawings_pipe_delimiter_and_the_reference_alignments_equations()
    {
        // Ramp's equation shows raw 1+94.16 as 4+00.00, which is also Ramp's raw ending station.
        var drawing = System.IO.Path.GetTempFileName();
        // With RawStationBack=100 and StationAhead=305.841, a raw station s beyond 100 shows as
        // 305.841 + (s - 100). Raw 197.611 gives 403.452, shown as 4|03.45, and raw 271.323 gives
        // 477.164, shown as 4|77.16.
        System.IO.File.WriteAllText(drawing, "SettingsAmbient 1 StationDelimiter=aeccCharacterPipe\n" + System.IO.File.ReadAllText(Session.Drawing("corridorpoints.txt"))
            + "StationEquation 22 RawStationBack=100 StationBack=100 StationAhead=305.841 EquationType=Increasing\n");
        Session.Open(drawing);
        string onMain = null, onRamp = null;
        Session.OnForm<BridgeDeckSurfaceGeometry>(f =>
        {
            var list = Session.Control<CheckedListBox>(f, "chkListPointCodes");
            Session.Control<Button>(f, "btnSelectCorridor").PerformClick(); // picks Deck: baseline Main, also the reference
            list.SetItemChecked(list.Items.IndexOf("ETW"), true);
            onMain = Session.CreateReport(f);
            Session.Control<ComboBox>(f, "cmbAlignmentAssocColumnDisplay").SelectedItem = "Ramp";
            onRamp = Session.CreateReport(f);
            f.Close();
        });
        Session.Run("CorridorPointsReport", "30");
        System.IO.File.Delete(drawing);
        // Main's own stations keep their values and only change delimiter.
        Assert.Equal(new[] { "0|50.00", "0|50.00", "11|00.00", "11|00.00", "12|00.00", "12|00.00" }, Session.ReportRows(onMain).Skip(1).Select(r => r[0]));
        // The Ramp rows at 0|50.00 lie before raw 100 and pass unchanged. The start station is not
        // narrowed here, so they stay in the report.
        Assert.Equal(new[] { "0|50.00", "0|50.00", "4|00.00", "4|03.45", "4|71.11", "4|77.16" }, Session.ReportRows(onRamp).Skip(1).Select(r => r[0]));
    }
}
