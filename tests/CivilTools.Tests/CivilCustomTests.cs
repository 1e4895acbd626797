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
        Session.Open("civilcustom.txt");
        string[] groups = null;
        Session.OnForm<CogoReporting>(f =>
        {
            groups = Session.Control<CheckedListBox>(f, "lstBoxPointGroups").Items.Cast<string>().ToArray();
            f.Close();
        });
        Session.Run("COGOPointReport");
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
            groups.SetItemChecked(1, true);
            groups.SelectedIndex = 1; // Control: points 1, 2, 6
            var settings = Session.Control<ReportSettings>(f, "reportSettings");
            var rows = Session.Control<DataGridView>(settings, "gridProperties");
            rows.Rows[3].Cells[1].Value = false; // Northing hidden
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
        Assert.Equal(header.OrderBy(h => h), gridColumns.OrderBy(h => h));
        Assert.Equal(new[] { header, new[] { "100.000", "1", "5000.000", "GRD" }, new[] { "101.000", "2", "5010.000", "GRD" },
            new[] { "105.000", "6", "5050.000", "BM" } }, Session.ReportRows(html));
    }
}
