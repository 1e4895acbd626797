/*
 * Drives the survey report dialogs through their controls and checks the figure lists, HTML tables
 * and ASCII files they produce. Each test queues its form steps with Session.OnForm before
 * Session.Run, because Run blocks while the command's modal dialog is open. The steps store what
 * they read in locals, and the asserts run once the dialog is closed and Run has returned. Report
 * text comes from Session.CreateReport and is split into cells by Session.ReportRows, header row
 * first.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Autodesk.Civil.Custom;
using Autodesk.Civil.Custom.Controls;
using Xunit;

/// <summary>004: the survey database reports (figures, figure nodes, survey points) and the radial stake-out report.</summary>
public class SurveyReportTests
{
    /// <summary>
    /// Reads the first cell of each row in the figure grid. The asserted lists differ after each
    /// source or filter change, so each call shows the list at that moment.
    /// </summary>
    private static string[] Figures(Form f) =>
        Session.Control<DataGridView>(f, "GridViewFigureList").Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells[0].Value).ToArray();

    /// <summary>Shows the report settings' rows of the given indexes as columns.</summary>
    private static void Show(Form f, params int[] rows)
    {
        // The grid sits inside the ReportSettings user control, so it is found in two steps.
        // Setting cell 1 to true turns a property row into a report column.
        var grid = Session.Control<DataGridView>(Session.Control<ReportSettings>(f, "reportSettings"), "gridProperties");
        foreach (int i in rows) grid.Rows[i].Cells[1].Value = true;
    }

    [Fact]
    public void SurveyFigureReport_filters_the_figures_and_lists_them_in_HTML_and_ASCII()
    {
        Session.Open("survey.txt");
        string[] db = null, dwg = null, breaklines = null, closed = null, roadSites = null, pickedSites = null, inArea = null;
        string html = null, ascii = null, database = null;
        Session.OnForm<SurveyFigureReport>(f =>
        {
            database = Session.Control<TextBox>(f, "txtSurveyDatabase").Text;
            db = Figures(f);
            // Each list is read right after a single change. The radio goes back to the database
            // before the filters, so they are tried against the database's three figures.
            Session.Control<RadioButton>(f, "rbFiguresInDwg").Checked = true;
            dwg = Figures(f);
            Session.Control<RadioButton>(f, "rbFiguresinDbase").Checked = true;
            var breakline = Session.Control<CheckBox>(f, "chkFilterBreakline");
            // Each filter is checked, read and unchecked again, so the next reading has only one
            // filter on.
            breakline.Checked = true; breaklines = Figures(f); breakline.Checked = false;
            var isClosed = Session.Control<CheckBox>(f, "chkFilterClosed");
            isClosed.Checked = true; closed = Figures(f); isClosed.Checked = false;
            Session.Control<CheckBox>(f, "chkFilterSite").Checked = true;
            Session.Control<TextBox>(f, "txtFigureSites").Text = "r*";
            roadSites = Figures(f);
            // Opens SurveyFigureFilterGenericList modally. The step queued next answers it,
            // because the driving timer keeps ticking while this step waits on the dialog.
            Session.Control<Button>(f, "btnSites").PerformClick();
            pickedSites = Figures(f);
            Session.Control<CheckBox>(f, "chkFilterSite").Checked = false;
            Session.Control<CheckBox>(f, "chkFilterArea").Checked = true;
            // Asks for an object on the command line and reads its pick from the answers that Run
            // queued.
            Session.Control<Button>(f, "btnSelectObjectToDefineArea").PerformClick();
            inArea = Figures(f);
            html = Session.CreateReport(f);
            Session.Control<CheckBox>(f, "chkOutputToAscii").Checked = true;
            // With ASCII output on, the report is read from this fixed file in the temp folder
            // instead of the file that reportSettings names.
            ascii = Session.CreateReport(f, Path.Combine(Path.GetTempPath(), "civilAsciiOutput.txt"));
            f.Close();
        });
        Session.OnForm<SurveyFigureFilterGenericList>(l =>
        {
            Session.Control<CheckedListBox>(l, "chkListItems").SetItemChecked(0, true); // Parcels (of Parcels, Road)
            Session.Control<Button>(l, "btnOK").PerformClick();
        });
        Session.Run("SurveyFigureReport", "70");
        Assert.Equal(Path.Combine(Path.GetDirectoryName(Session.Drawing("survey.txt")), "Topo"), database);
        Assert.Equal(new[] { "EP", "LOT", "FENCE" }, db);
        Assert.Equal(new[] { "EP", "LOT" }, dwg);
        Assert.Equal(new[] { "EP" }, breaklines);
        Assert.Equal(new[] { "LOT" }, closed);
        Assert.Equal(new[] { "EP", "FENCE" }, roadSites);
        Assert.Equal(new[] { "LOT" }, pickedSites);
        Assert.Equal(new[] { "EP", "LOT" }, inArea);
        Assert.Contains("Survey Project:  Topo", html);
        var rows = Session.ReportRows(html);
        Assert.Equal(new[] { "Survey Project - Figure", "Site:", "Layer:", "Nodes", "Is a breakline?", "Lotline", "Is closed below?" }, rows[0]);
        Assert.Equal(new[] { "EP", "Road", "V-EP", "2", "Yes", "No", "No" }, rows[1]);
        Assert.Equal(new[] { "LOT", "Parcels", "V-LOT", "3", "No", "Yes", "Yes" }, rows[2]);
        Assert.Equal(3, rows.Length);
        // Carriage returns are removed, so the comparison holds whichever line ending the writer
        // used.
        Assert.Equal("Survey Project - Figure,Site:,Layer:,Nodes,Is a breakline?,Lotline,Is closed below?\nEP,Road,V-EP,2,Yes,No,No\n"
            + "LOT,Parcels,V-LOT,3,No,Yes,Yes\n", ascii.Replace("\r", ""));
    }

    [Fact]
    public void SurveyFigureNodeReport_gives_each_figures_nodes_with_their_points_in_feet()
    {
        Session.Open("survey.txt");
        string html = null;
        Session.OnForm<SurveyFigures>(f =>
        {
            Session.Control<RadioButton>(f, "rbFiguresInDwg").Checked = true;
            html = Session.CreateReport(f);
            f.Close();
        });
        Session.Run("SurveyFigureNodeReport");
        // The header row comes again before each figure's nodes, and its first cell keeps a
        // trailing comma.
        var header = new[] { "Node,", "PointNumber", "PointName", "Northing", "Easting", "Elevation", "PointDescription" };
        // LOT's third node has point number 0 and an empty name and description, yet it still gets
        // its coordinates and elevation.
        Assert.Equal(new[]
        {
            header, new[] { "1", "3", "EP3", "1050.000", "1000.000", "100.50", "EP" }, new[] { "2", "4", "EP4", "1050.000", "1100.000", "101.00", "EP" },
            header, new[] { "1", "5", "LOT5", "1100.000", "1000.000", "101.50", "IP" }, new[] { "2", "6", "LOT6", "1100.000", "1100.000", "102.50", "IP" },
            new[] { "3", "0", "", "1150.000", "1050.000", "103.00", "" }
        }, Session.ReportRows(html));
        Assert.Contains("Survey Figure:  LOT", html);
    }

    [Fact]
    public void SurveyPointsReport_lists_the_projects_points_in_the_chosen_columns()
    {
        Session.Open("survey.txt");
        string html = null;
        Session.OnForm<PointReport>(f =>
        {
            Show(f, 5, 8, 9); // point name, network, point type
            html = Session.CreateReport(f);
            f.Close();
        });
        Session.Run("SurveyPointsReport");
        Assert.Equal(new[]
        {
            new[] { "Point Number", "Northing", "Easting", "Elevation", "Description", "Point Name", "Network", "Point Type" },
            new[] { "1", "1000.000", "1000.000", "100.00", "CTRL", "CP1", "Control", "Control Point" },
            new[] { "2", "1000.000", "1200.000", "102.00", "CTRL", "CP2", "Control", "Control Setup" },
            new[] { "3", "1050.000", "1000.000", "100.50", "EP", "EP3", "Shots", "Sideshot" },
            new[] { "4", "1050.000", "1100.000", "101.00", "EP", "EP4", "Shots", "Sideshot" },
            new[] { "5", "1100.000", "1000.000", "101.50", "IP", "LOT5", "Shots", "Sideshot" },
            new[] { "6", "1100.000", "1100.000", "102.50", "IP", "LOT6", "Shots", "Pass Through" }
        }, Session.ReportRows(html));

        // Where the comma is the decimal separator, the coordinates keep it.
        var culture = System.Threading.Thread.CurrentThread.CurrentCulture;
        // The culture is set on the thread that runs the command and its dialog. It is put back in
        // finally so that later tests, which run one at a time, keep theirs.
        System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
        try
        {
            // Show is not called this time, and only the first three cells of point 2's row are
            // compared.
            Session.OnForm<PointReport>(f =>
            {
                html = Session.CreateReport(f);
                f.Close();
            });
            Session.Run("SurveyPointsReport");
        }
        finally
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = culture;
        }
        Assert.Equal(new[] { "2", "1000,000", "1200,000" }, Session.ReportRows(html)[2].Take(3));
    }

    [Fact]
    public void RadialConsecutiveInvReport_gives_each_angle_type_from_the_backsight_or_the_point_before()
    {
        Session.Open("stakeout.txt");
        // One array per report. Runs 0 to 5 select angle types 0 to 5, and run 6 selects type 4
        // again with consecutive angles on.
        var angles = new string[7][];
        string[] row4 = null, backsights = null;
        Session.OnForm<RadialStakeOutReport>(f =>
        {
            // The three pick buttons take, in this order, the answers 20, 21, and Numbers with 3-5
            // that are given to Run.
            Session.Control<Button>(f, "btnPickOccupiedPoint").PerformClick();
            Session.Control<Button>(f, "btnPickBacksightPoint").PerformClick();
            Session.Control<Button>(f, "btnSelectStakePoints").PerformClick();
            Show(f, 2, 3, 5, 7, 8, 9);
            for (int i = 0; i < 7; i++)
            {
                Session.Control<ComboBox>(f, "cmbAngleType").SelectedIndex = i == 6 ? 4 : i;
                Session.Control<CheckBox>(f, "chkConsecutive").Checked = i == 6;
                // Each run writes a fresh report. Column 3 of the data rows holds the angle, and
                // rows[2] is the second stake point.
                var rows = Session.ReportRows(Session.CreateReport(f));
                angles[i] = rows.Skip(1).Select(r => r[3]).ToArray();
                if (i == 4) row4 = rows[2];
                if (i == 6) backsights = rows.Skip(1).Select(r => r[1]).ToArray();
            }
            f.Close();
        });
        Session.Run("RadialConsecutiveInvReport", "20", "21", "Numbers", "3-5");
        // All the angles follow from the same azimuths. Deflection + adds 180° (45° becomes 225°),
        // deflection - takes the azimuth from 180° (135°), and turned angle - takes it from 360°
        // (315°). In consecutive mode the point before is the backsight, so 143°07'48" less
        // 45°00'00" gives 98°07'48".
        Assert.Equal(new[] { "45°00'00\"", "143°07'48\"", "306°52'12\"" }, angles[0]); // azimuth
        Assert.Equal(new[] { "N45°00'00\"E.", "S36°52'12\"E.", "N53°07'48\"W" }, angles[1]); // bearing
        Assert.Equal(new[] { "225°00'00\"", "323°07'48\"", "126°52'12\"" }, angles[2]); // deflection +
        Assert.Equal(new[] { "135°00'00\"", "36°52'12\"", "233°07'48\"" }, angles[3]); // deflection -
        Assert.Equal(angles[0], angles[4]); // turned angle + from a backsight due north
        Assert.Equal(new[] { "315°00'00\"", "216°52'12\"", "53°07'48\"" }, angles[5]); // turned angle -
        Assert.Equal(new[] { "45°00'00\"", "98°07'48\"", "163°44'23\"" }, angles[6]); // consecutive turned angle +
        // The first stake point keeps the picked backsight, and each later one uses the stake
        // point before it.
        Assert.Equal(new[] { "2", "3", "4" }, backsights);
        Assert.Equal(new[] { "4", "2", "0°00'00\"", "143°07'48\"", "S36°52'12\"E.", "143°07'48\"", "323°07'48\"", "50.000", "50.040",
            "-2.000", "-4.00%", "297.946", "297.959" }, row4);
    }

    [Fact]
    public void RadialConsecutiveInvReport_refuses_an_invalid_point_number_or_pick()
    {
        Session.Open("stakeout.txt");
        string typed = null, picked = null;
        Session.OnForm<RadialStakeOutReport>(f =>
        {
            // Typed numbers are checked when the report is made. The report's message box makes
            // CreateReport throw, carrying the box's text.
            Session.Control<TextBox>(f, "txtOccupiedPoint").Text = "1";
            Session.Control<TextBox>(f, "txtBacksightPoint").Text = "9";
            Session.Control<TextBox>(f, "txtStakePoints").Text = "3";
            typed = Assert.Throws<InvalidOperationException>(() => Session.CreateReport(f)).Message;
            // Queued while this step is running, so the timer answers the message box that the
            // pick button shows next.
            Session.OnForm("MessageBoxForm", m =>
            {
                picked = (string)m.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(m);
                m.Close();
            });
            Session.Control<Button>(f, "btnPickBacksightPoint").PerformClick();
            f.Close();
        });
        // The empty answer is the backsight pick, which the message box then refuses.
        Session.Run("RadialConsecutiveInvReport", "");
        Assert.Equal("Message box: Point Number is not valid.", typed);
        Assert.Equal("Point selection is not valid", picked);
    }
}
