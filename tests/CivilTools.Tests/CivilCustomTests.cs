/*
 * Tests that drive the CustomTools report commands from end to end. Each test opens a drawing
 * fixture and queues a Session.OnForm handler, which runs when the command shows its form. It then
 * starts the command with Session.Run. The handler sets controls by name, captures grid contents
 * or a Session.CreateReport result into locals, and closes the form so Run can return, and the
 * asserts run only after that. Session.Messages collects the messages shown while the action given
 * to it runs, so a refusal can be checked as text.
 */
using System.Linq;
using System.Windows.Forms;
using Autodesk.Civil.Custom;
using Autodesk.Civil.Custom.Controls;
using Xunit;

/// <summary>004: the report and tool commands of CustomTools, run from the host, their forms driven through their controls.</summary>
public class CivilCustomTests
{
    [Fact]
    public void COGOPointReport_opens_its_form_listing_the_drawings_point_groups()
    {
        // The fixture holds the three point groups expected below.
        Session.Open("civilcustom.txt");
        string[] groups = null;
        // Closing the form inside the handler lets Run return, so groups is filled only after the
        // Run call.
        Session.OnForm<CogoReporting>(f =>
        {
            groups = Session.Control<CheckedListBox>(f, "lstBoxPointGroups").Items.Cast<string>().ToArray();
            f.Close();
        });
        Session.Run("COGOPointReport");
        // The order is exactly as the list box holds it.
        Assert.Equal(new[] { "_All Points", "Control", "Topo" }, groups);
    }

    [Fact]
    public void COGOPointReport_reports_the_checked_groups_points_in_the_chosen_columns()
    {
        Session.Open("cogopoints.txt");
        string html = null;
        string[] gridColumns = null;
        Session.OnForm<CogoReporting>(f =>
        {
            var groups = Session.Control<CheckedListBox>(f, "lstBoxPointGroups");
            // The group is both checked and selected: checked groups go into the report, and the
            // selected one fills the grid.
            groups.SetItemChecked(1, true);
            groups.SelectedIndex = 1; // Control: points 1, 2, 6
            Session.Control<TextBox>(f, "txtDescription").Text = "GRD";
            // The description box is set before its check box, so the filter applies GRD once it
            // is enabled.
            Session.Control<CheckBox>(f, "chkDescription").Checked = true; // point 6 (BM) hidden
            var settings = Session.Control<ReportSettings>(f, "reportSettings");
            var rows = Session.Control<DataGridView>(settings, "gridProperties");
            // Row 3 of the settings grid is Northing, and its second cell is the show flag, so
            // clearing it drops Northing from the report.
            rows.Rows[3].Cells[1].Value = false; // Northing hidden
            // Makes Elevation's row current so that the move-to-top button acts on it.
            rows.CurrentCell = rows.Rows[9].Cells[2]; // Elevation to the top
            ((Button)settings.Controls.Find("btnMoveTop", true)[0]).PerformClick();
            var grid = Session.Control<DataGridView>(f, "gridViewPoints");
            // Mono's DataGridView puts a column moved by DisplayIndex one place off, so only the shown columns are compared.
            gridColumns = grid.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).Select(c => c.HeaderText).ToArray();
            html = Session.CreateReport(f);
            f.Close();
        });
        Session.Run("COGOPointReport");
        var header = new[] { "Elevation", "Point Number", "Easting", "Description" };
        // Both sides are sorted, so only which columns are visible is checked, not their order.
        Assert.Equal(header.OrderBy(h => h), gridColumns.OrderBy(h => h));
        // ReportRows parses the HTML into rows of cell texts, header first. Only points 1 and 2
        // remain, with values to three decimals and the columns in the reordered layout.
        Assert.Equal(new[] { header, new[] { "100.000", "1", "5000.000", "GRD" }, new[] { "101.000", "2", "5010.000", "GRD" } }, Session.ReportRows(html));
    }

    [Fact]
    public void COGOPointReport_filters_keep_the_points_that_pass_each_filter()
    {
        Session.Open("cogopoints.txt");
        // One entry per Filter call, with the visible point numbers while the filter is on and
        // after it is turned off again.
        var kept = new System.Collections.Generic.List<string>();
        var restored = new System.Collections.Generic.List<string>();
        string refused = null;
        Session.OnForm<CogoReporting>(f =>
        {
            var groups = Session.Control<CheckedListBox>(f, "lstBoxPointGroups");
            groups.SetItemChecked(0, true);
            groups.SelectedIndex = 0; // _All Points
            Session.Control<TabControl>(f, "tabControl1").SelectedIndex = 1;
            var grid = Session.Control<DataGridView>(f, "gridViewPoints");
            // Each call unchecks its filter before returning, so every filter is measured alone
            // against the full point list.
            void Filter(string box, string text, string check)
            {
                if (box != null) Session.Control<TextBox>(f, box).Text = text;
                Session.Control<CheckBox>(f, check).Checked = true;
                if (check == "chkArea") Session.Control<Button>(f, "btnSelectAreaObject").PerformClick();
                // Cell 0 holds the point number, and hidden rows are the ones a filter removed.
                kept.Add(string.Join(",", grid.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).Select(r => r.Cells[0].Value)));
                Session.Control<CheckBox>(f, check).Checked = false;
                restored.Add(string.Join(",", grid.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).Select(r => r.Cells[0].Value)));
            }
            Filter("txtPointName", "IP*,ep9", "chkPointName");
            Filter("txtDescription", "TREE", "chkDescription");
            // With the end box still empty the range runs from 100 up to the highest elevation,
            // which keeps 1,2,3,6,7,8,9.
            Filter("txtStartElevation", "100", "chkelevationRange"); // up to the highest, 105
            // The start box keeps its 100 from the previous call, so the range is 100 to 102 and
            // the result is 1,2,8,9.
            Filter("txtEndElevation", "102", "chkelevationRange"); // point 11 has no elevation
            Filter(null, null, "chkUserDefinedProperties");
            // The refused mask filters nothing, so its kept entry is the full list,
            // 1,2,3,4,5,11,6,7,8,9,10.
            refused = Session.Messages(() => Filter("txtPointName", "I*P*", "chkPointName")).Single(); // one * a name
            // The area button prompts for an object, which is answered by the "40" passed to Run.
            Filter(null, null, "chkArea");
            f.Close();
        });
        Session.Run("COGOPointReport", "40");
        // The entries are in the order of the Filter calls above, and each lists the grid order,
        // in which point 11 follows 5.
        Assert.Equal(new[] { "3,7,9", "4,5", "1,2,3,6,7,8,9", "1,2,8,9", "1,2,6", "1,2,3,4,5,11,6,7,8,9,10", "3,4,5" }, kept);
        Assert.StartsWith("Point Name doesn", refused);
        Assert.All(restored, r => Assert.Equal("1,2,3,4,5,11,6,7,8,9,10", r)); // unchecking a filter shows its rows again
    }

    [Fact]
    public void PointProxReport_lists_the_pairs_within_the_tolerances_zooms_to_them_and_reports_them()
    {
        Session.Open("pointprox.txt");
        var found = new System.Collections.Generic.List<string>();
        string html = null, refused = null;
        Autodesk.AutoCAD.DatabaseServices.ViewTableRecord view = null;
        Session.OnForm<PointSearch>(f =>
        {
            var grid = Session.Control<DataGridView>(f, "gridViewPoints");
            // The vertical tolerance is always 1.0 and matters only when its check box is on. The
            // recorded pairs come from all rows, visible or not.
            void Search(string tolerance, bool vertical)
            {
                Session.Control<TextBox>(f, "txtTolerance").Text = tolerance;
                Session.Control<CheckBox>(f, "chkVertTolerance").Checked = vertical;
                Session.Control<TextBox>(f, "txtVertTolerance").Text = "1.0";
                Session.Control<Button>(f, "btnDuplicatePointsSearch").PerformClick();
                found.Add(string.Join(" ", grid.Rows.Cast<DataGridViewRow>().Select(r => r.Cells[0].Value + "-" + r.Cells[1].Value)));
            }
            // At 0.1 horizontally only the pairs 1-2 and 3-4 are close enough.
            Search("0.1", false);
            Search("1.0", true); // 3-4 differ by 1.5 in elevation
            // Searching the survey database instead of the drawing finds only 1-2.
            Session.Control<RadioButton>(f, "radioSurveyDatabasePoints").Checked = true;
            Search("0.1", false);
            Session.Control<RadioButton>(f, "radioDrawingPoints").Checked = true;
            Search("1.0", false);
            // Checking the name filter hides the pairs that do not match, and unchecking it at
            // once must bring every pair back.
            Session.Control<TextBox>(f, "txtPointName").Text = "P1";
            Session.Control<CheckBox>(f, "chkPointName").Checked = true;
            Session.Control<CheckBox>(f, "chkPointName").Checked = false; // the pairs it hid come back
            found.Add(string.Join(" ", grid.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).Select(r => r.Cells[0].Value + "-" + r.Cells[1].Value)));
            grid.ClearSelection();
            // The zoom window spans x 1000 to 1100 and y 1000 to 1050, which gives center
            // (1050,1025), width 100 and height 50, as asserted below.
            grid.Rows[1].Cells[0].Selected = true; // points 1 (1000,1000) and 3 (1100,1050)
            grid.Rows[2].Cells[0].Selected = true;
            Session.Control<Button>(f, "btnZoomToPoints").PerformClick();
            view = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.GetCurrentView();
            html = Session.CreateReport(f);
            // Typing a non-number into the tolerance box raises the message at once, and searching
            // with it raises the message again.
            refused = Session.Messages(() => Session.Control<TextBox>(f, "txtTolerance").Text = "abc").Single();
            refused += "|" + Session.Messages(() => Session.Control<Button>(f, "btnDuplicatePointsSearch").PerformClick()).Single();
            f.Close();
        });
        Session.Run("PointProxReport");
        Assert.Equal(new[] { "1-2 3-4", "5-6 1-2", "1-2", "5-6 1-2 3-4", "5-6 1-2 3-4" }, found);
        Assert.Equal(new[] { 1050.0, 1025.0, 100.0, 50.0 }, new[] { view.CenterPoint.X, view.CenterPoint.Y, view.Width, view.Height });
        var rows = Session.ReportRows(html);
        Assert.Equal(new[] { "Point Number", "Closest Point Number", "Closest Point Name", "Northing", "Easting", "Elevation", "Description" }, rows[0]);
        // The first report row is pair 5-6, whose closest point P6 has no elevation, so that cell
        // is empty.
        Assert.Equal(new[] { "5", "6", "P6", "900.000", "1200.000", "", "TREE" }, rows[1]);
        Assert.Equal(new[] { "1-2", "3-4" }, rows.Skip(2).Select(r => r[0] + "-" + r[1]));
        Assert.Equal("All values must be positve numbers|All values must be positve numbers", refused);

        // Where the comma is the decimal separator, the given tolerances are read as 0,001.
        var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // The thread culture is changed for this part only and restored in the finally block so
        // that later tests are not affected.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
        string given = null;
        try
        {
            Session.OnForm<PointSearch>(f =>
            {
                Session.Control<Button>(f, "btnDuplicatePointsSearch").PerformClick();
                // Records the default tolerance text as the form shows it and the number of pairs
                // found.
                given = Session.Control<TextBox>(f, "txtTolerance").Text + " " + Session.Control<DataGridView>(f, "gridViewPoints").Rows.Count;
                f.Close();
            });
            // The search with that default gives no error message.
            Assert.Empty(Session.Messages(() => Session.Run("PointProxReport")));
        }
        finally
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;
        }
        // Asserted after the culture is restored: the default shows as 0,001 and finds no pairs.
        Assert.Equal("0,001 0", given);
    }

    [Fact]
    public void PointProxReport_refuses_a_drawing_without_survey_projects_or_COGO_points()
    {
        Session.Open("superelevation.txt");
        // Run's returned text carries the refusal, and no form is queued because none is expected
        // to open.
        Assert.Contains("No Survey Projects or COGO Points found", Session.Run("PointProxReport"));
    }
}
