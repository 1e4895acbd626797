/*
 * Builds a stakeout dialog in code and turns its inputs into an HTML table with one row per stake
 * point. The occupied and backsight boxes hold point numbers, either picked in the drawing or
 * typed. The stake list is a comma list filled from a command-line selection. Create Report
 * resolves every number to a COGO point and stops with an error if any is missing. It then writes
 * the table to the report settings' temporary HTML file before calling GenerateReport on the
 * settings control, matching each row's cells to that control's property rows by key and
 * formatting values with the drawing's ambient settings.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Autodesk.AECC.Interop.Land;
using Autodesk.Civil.Custom.Controls;
using Autodesk.Civil.Custom.Utilities;
using Autodesk.Civil.Land.DatabaseServices;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Radial stakeout from an occupied COGO point with a backsight point: for each point to stake, in
    /// the order listed, the backsight, the angle of the chosen type, bearing, azimuths, distances,
    /// elevation difference and slope, and the distances summed point to point, written as an HTML
    /// report. With consecutive angles each point is turned from the point staked before it.
    /// </summary>
    public class RadialStakeOutReport : Form
    {
        #region Class level variables/constants

        /// <summary>
        /// The controls are created here and placed by the constructor; the three text boxes hold
        /// point numbers, not names, which is what PointFromText and GetPointNumbersFromTextList
        /// read back.
        /// </summary>
        private readonly TextBox txtOccupiedPoint = new TextBox();
        private readonly Button btnPickOccupiedPoint = new Button();
        private readonly TextBox txtBacksightPoint = new TextBox();
        private readonly Button btnPickBacksightPoint = new Button();
        private readonly TextBox txtStakePoints = new TextBox();
        private readonly Button btnSelectStakePoints = new Button();
        private readonly ComboBox cmbAngleType = new ComboBox();
        private readonly CheckBox chkConsecutive = new CheckBox();
        private readonly Panel panelPoints = new Panel();
        private readonly ReportSettings reportSettings = new ReportSettings();
        private readonly Button btnCreateReport = new Button();
        private readonly Button btnDone = new Button();

        #endregion

        #region Constructor

        public RadialStakeOutReport()
        {
            // The resource manager supplies the stake-points label and the texts of the checkbox
            // and the two bottom buttons; the other texts come from LocalizedStrings.
            ComponentResourceManager resources = new ComponentResourceManager(typeof(RadialStakeOutReport));
            Text = LocalizedStrings.RadialStakeoutReport_Html_Title;
            Name = "RadialStakeOutReport";
            ClientSize = new Size(440, 470);
            StartPosition = FormStartPosition.CenterScreen;
            // One 16-pixel bitmap from the pick icon resource is shared by the three pick buttons.
            Bitmap pick = new Icon(LocalizedStrings.generic_pick_object, 16, 16).ToBitmap();

            // y is the top of the next row, and AddField and the checkbox each add 30, so rows
            // start at 10, 40, 70, 100 (angle type) and 130 (checkbox), leaving y at 160.
            int y = 10;
            AddField(LocalizedStrings.RadialStakeoutReport_Prompt_SelectOccupiedPoint, txtOccupiedPoint, "txtOccupiedPoint", btnPickOccupiedPoint, "btnPickOccupiedPoint", pick, ref y);
            AddField(LocalizedStrings.RadialStakeoutReport_Prompt_SelectBacksightPoint, txtBacksightPoint, "txtBacksightPoint", btnPickBacksightPoint, "btnPickBacksightPoint", pick, ref y);
            AddField(resources.GetString("lblStakePoints.Text"), txtStakePoints, "txtStakePoints", btnSelectStakePoints, "btnSelectStakePoints", pick, ref y);
            new ToolTip().SetToolTip(txtStakePoints, LocalizedStrings.RadialStakeOutReport_ToolTip_AngleTextBox);
            btnPickOccupiedPoint.Click += new EventHandler(btnPickOccupiedPoint_Click);
            btnPickBacksightPoint.Click += new EventHandler(btnPickBacksightPoint_Click);
            btnSelectStakePoints.Click += new EventHandler(btnSelectStakePoints_Click);

            cmbAngleType.DropDownStyle = ComboBoxStyle.DropDownList;
            // StakeAngle switches on SelectedIndex, so this order must hold: 0 azimuth, 1 bearing,
            // 2 and 3 deflection plus and minus, 4 and 5 turned angle plus and minus.
            cmbAngleType.Items.AddRange(new object[]
            {
                LocalizedStrings.RadialStakeoutReport_AngleType_Azimuth, LocalizedStrings.RadialStakeoutReport_AngleType_Bearing,
                LocalizedStrings.RadialStakeoutReport_AngleType_DeflectionPlus, LocalizedStrings.RadialStakeoutReport_AngleType_DeflectionMinus,
                LocalizedStrings.RadialStakeoutReport_AngleType_TurnedAnglePlus, LocalizedStrings.RadialStakeoutReport_AngleType_TurnedAngleMinus
            });
            // Turned angle plus is the default choice.
            cmbAngleType.SelectedIndex = 4;
            // No button is passed, so this row gets only its label and the drop-down.
            AddField(LocalizedStrings.RadialStakeoutReport_Html_Angle, cmbAngleType, "cmbAngleType", null, null, null, ref y);
            chkConsecutive.Name = "chkConsecutive";
            // The checkbox sits in the input column at x 195, under the angle type.
            chkConsecutive.SetBounds(195, y, 235, 22);
            resources.ApplyResources(chkConsecutive, "chkConsecutive");
            panelPoints.Controls.Add(chkConsecutive);
            y += 30;
            panelPoints.Name = "panelPoints";
            // The panel is exactly as tall as its rows, 160 pixels here.
            panelPoints.SetBounds(0, 0, 440, y);

            reportSettings.Name = "reportSettings";
            // The settings control fills the gap to the buttons: 470 - 160 - 45 = 265 pixels high,
            // ending at 425, ten pixels above the buttons at 435.
            reportSettings.SetBounds(10, y, 420, 470 - y - 45);
            // Each row pairs a key with a header: the key is the Property_* string that
            // WriteReport compares to pick a cell's value, and the header is the HTML column
            // title; a new row also needs a branch in WriteReport, or its cells stay empty.
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_Angle, LocalizedStrings.RadialStakeoutReport_Html_Angle, true);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_Bearing, LocalizedStrings.RadialStakeoutReport_Html_Bearing, true);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_NorthAzimuth, LocalizedStrings.RadialStakeoutReport_Html_NorthAzimuth, false);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_SouthAzimuth, LocalizedStrings.RadialStakeoutReport_Html_SouthAzimuth, false);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_Distance, LocalizedStrings.RadialStakeoutReport_Html_Distance, true);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_SlopeDistance, LocalizedStrings.RadialStakeoutReport_Html_SlopeDistance, false);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_ElevationDifference, LocalizedStrings.RadialStakeoutReport_Html_ElevationDifference, true);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_Slope, LocalizedStrings.RadialStakeoutReport_Html_Slope, false);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_CummulativeHorizontalDistance, LocalizedStrings.RadialStakeoutReport_Html_CummulativeDistance, false);
            reportSettings.AddPropertyRow(LocalizedStrings.RadialStakeoutReport_Property_CummulativeSlopeDistance, LocalizedStrings.RadialStakeoutReport_Html_CummulativeSlopeDistance, false);

            btnCreateReport.Name = "btnCreateReport";
            btnCreateReport.SetBounds(240, 435, 100, 25);
            resources.ApplyResources(btnCreateReport, "btnCreateReport");
            btnCreateReport.Click += new EventHandler(btnCreateReport_Click);
            btnDone.Name = "btnDone";
            btnDone.SetBounds(350, 435, 80, 25);
            resources.ApplyResources(btnDone, "btnDone");
            // Done closes the form as Cancel, and CancelButton maps Escape to it as well.
            btnDone.DialogResult = DialogResult.Cancel;
            Controls.AddRange(new Control[] { panelPoints, reportSettings, btnCreateReport, btnDone });
            CancelButton = btnDone;
        }

        /// <summary>
        /// A labelled input row of the points panel, with a pick button at its end when one is given.
        /// </summary>
        private void AddField(string label, Control control, string name, Button button, string buttonName, Image image, ref int y)
        {
            // The label sits 3 pixels lower to line up with the 22-pixel input; inputs start at x
            // 195 and pick buttons at x 402, one pixel higher and two pixels taller than the
            // input.
            panelPoints.Controls.Add(new Label { Text = label, AutoSize = false, Location = new Point(10, y + 3), Size = new Size(180, 20) });
            control.Name = name;
            control.SetBounds(195, y, 200, 22);
            panelPoints.Controls.Add(control);
            if (button != null)
            {
                button.Name = buttonName;
                button.Image = image;
                button.SetBounds(402, y - 1, 28, 24);
                panelPoints.Controls.Add(button);
            }
            // Advancing y through ref lets the caller stack rows 30 pixels apart without tracking
            // positions.
            y += 30;
        }

        #endregion

        #region Button Events

        private void btnPickOccupiedPoint_Click(object sender, EventArgs e)
        {
            PickPoint(txtOccupiedPoint, LocalizedStrings.RadialStakeoutReport_Prompt_SelectOccupiedPoint);
        }

        private void btnPickBacksightPoint_Click(object sender, EventArgs e)
        {
            PickPoint(txtBacksightPoint, LocalizedStrings.RadialStakeoutReport_Prompt_SelectBacksightPoint);
        }

        /// <summary>
        /// The points to stake, chosen on the command line (all, numbers, names, group or selection);
        /// nothing chosen leaves the list as it was.
        /// </summary>
        private void btnSelectStakePoints_Click(object sender, EventArgs e)
        {
            List<string> pointNames;
            // The selection returns numbers directly and any chosen names separately through
            // pointNames.
            List<int> pointNumbers = SelectionUtilities.SelectCOGOPoints(out pointNames);
            // Names are turned into numbers by scanning every point of the document; a name whose
            // point number is already in the list adds nothing.
            foreach (AeccPoint point in InitC3DCOM.AeccDoc.Points)
            {
                if (pointNames.Contains(point.Name) && !pointNumbers.Contains(point.Number))
                {
                    pointNumbers.Add(point.Number);
                }
            }
            if (pointNumbers.Count > 0)
            {
                // Example: gathered numbers 12, 15 and 7 give "12,15,7"; numbers from the
                // selection come before those found by name.
                txtStakePoints.Text = string.Join(",", pointNumbers.ConvertAll(n => n.ToString()).ToArray());
            }
        }

        private void btnCreateReport_Click(object sender, EventArgs e)
        {
            // Each box is parsed as an integer; text that is not a whole number yields null and
            // ends in the error below.
            AeccPoint occupied = PointFromText(txtOccupiedPoint.Text);
            AeccPoint backsight = PointFromText(txtBacksightPoint.Text);
            List<AeccPoint> stakePoints = new List<AeccPoint>();
            // One unknown number empties the list and stops the loop, so the whole report is
            // refused rather than written without that point.
            foreach (int number in PointUtilities.GetPointNumbersFromTextList(txtStakePoints.Text))
            {
                AeccPoint point = PointUtilities.GetPointObjectByNumber(number);
                if (point == null)
                {
                    stakePoints.Clear();
                    break;
                }
                stakePoints.Add(point);
            }
            // All three failures show the same message.
            if (occupied == null || backsight == null || stakePoints.Count == 0)
            {
                MessageBox.Show(LocalizedStrings.RadialStakeOutReport_Msg_NotValidPointNumber, LocalizedStrings.RadialStakeoutReport_Msg_MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The HTML is written to the settings' temporary file first; GenerateReport is called
            // only once the file is complete.
            WriteReport(occupied, backsight, stakePoints);
            reportSettings.GenerateReport();
        }

        #endregion

        #region Methods

        /// <summary>
        /// Picks a COGO point in the drawing and puts its number in the box.
        /// </summary>
        private static void PickPoint(TextBox box, string prompt)
        {
            // The type filter and the as-cast leave point null when nothing is picked or the pick
            // is not a point entity, and the box then keeps its old text.
            PointEntity point = SelectionUtilities.SelectObject("\n" + prompt + ": ", "PointEntity") as PointEntity;
            if (point == null)
            {
                MessageBox.Show(LocalizedStrings.RadialStakeOutReport_Msg_PointObjectNotSelected, LocalizedStrings.RadialStakeoutReport_Msg_MessageBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The number, not the name, is stored, because PointFromText reads the box back as an
            // integer.
            box.Text = point.PointNumber.ToString();
        }

        private static AeccPoint PointFromText(string text)
        {
            int number;
            // Surrounding spaces are trimmed; an empty box or text such as 12a gives null without
            // a lookup.
            return int.TryParse(text.Trim(), out number) ? PointUtilities.GetPointObjectByNumber(number) : null;
        }

        /// <summary>
        /// North azimuth in degrees (clockwise from north) from one point to another.
        /// </summary>
        private static double Azimuth(AeccPoint from, AeccPoint to)
        {
            // Atan2 takes the easting difference first, so 0 is north and angles grow clockwise.
            // Example: a target due west gives Atan2(-1, 0) = -90, which the next line turns into
            // 270. Coincident points give 0.
            double azimuth = Math.Atan2(to.Easting - from.Easting, to.Northing - from.Northing) * 180 / Math.PI;
            // Adding 360 to negatives keeps every azimuth in [0, 360).
            return azimuth < 0 ? azimuth + 360 : azimuth;
        }

        /// <summary>
        /// The bearing of a north azimuth in the drawing's direction settings.
        /// </summary>
        private static string Bearing(double azimuth)
        {
            AeccSettingsDirection direction = InitC3DCOM.AeccDb.Settings.DrawingSettings.AmbientSettings.DirectionSettings;
            // The azimuth goes back to radians for the formatter; unit, precision, rounding,
            // format, direction and capitalization come from the drawing's ambient direction
            // settings, read on each call.
            return FormattingUtilities.FormatDirection(azimuth * Math.PI / 180, direction.Unit.Value, direction.Precision.Value, direction.Rounding.Value,
                direction.Format.Value, direction.Direction.Value, direction.Capitalization.Value, AeccSignType.aeccNoPlusSign,
                AeccMeasurementType.aeccAzimuth, AeccBearingQuadrantType.aeccQuadrantNE);
        }

        private static string Angle(double degrees)
        {
            return GeneralFunctions.ConvertAngleToCurrentCivil3DSettings(degrees);
        }

        /// <summary>
        /// The angle of the chosen type at the occupied point: azimuth or bearing of the target, the
        /// turned angle from the backsight (clockwise +, counter-clockwise -) or the deflection from the
        /// backsight line produced (clockwise +, counter-clockwise -).
        /// </summary>
        private string StakeAngle(double backsightAzimuth, double azimuth)
        {
            // Both azimuths lie in [0, 360), so adding 360 before the modulo keeps turned in [0,
            // 360) as the clockwise angle from backsight to target. Example: backsight 350 and
            // target 20 give turned 30.
            double turned = (azimuth - backsightAzimuth + 360) % 360;
            // With turned 30, case 2 gives deflection plus 210 (clockwise from the backsight line
            // produced), case 3 gives (540 - 30) % 360 = 150, case 4 gives 30, and the default
            // (turned angle minus) gives 330; its outer modulo keeps a turned of 0 at 0 instead of
            // 360.
            switch (cmbAngleType.SelectedIndex)
            {
                case 0: return Angle(azimuth);
                case 1: return Bearing(azimuth);
                case 2: return Angle((turned + 180) % 360);
                case 3: return Angle((540 - turned) % 360);
                case 4: return Angle(turned);
                default: return Angle((360 - turned) % 360);
            }
        }

        private void WriteReport(AeccPoint occupied, AeccPoint backsight, List<AeccPoint> stakePoints)
        {
            // The writer targets the settings' temporary file; its Begin calls nest in HTML order
            // and are closed in reverse at the end.
            HTMLReportWriter writer = new HTMLReportWriter(reportSettings.TempHTMLFile);
            writer.HtmlBegin();
            writer.RenderHeader(LocalizedStrings.RadialStakeoutReport_Html_Title);
            writer.BodyBegin();
            // The title fills the format with the visible text of the chosen angle type.
            writer.RenderH(string.Format(LocalizedStrings.RadialStakeoutReport_Html_TitleConsecutive, cmbAngleType.Text), 1, "center");
            writer.RenderUserSetting();
            writer.RenderDateInfo();
            writer.RenderBr();
            // Header cells come from Values and row cells from Keys of this same dictionary, which
            // enumerate in matching order, so each header sits over its cells.
            Dictionary<string, string> columns = reportSettings.GetReportSettings();
            writer.TableBegin("1", "100%");
            writer.TrBegin();
            // Three fixed columns come before the selected ones: stake point, backsight point and
            // backsight angle.
            writer.RenderTd(LocalizedStrings.RadialStakeoutReport_Html_BasePointNumber, true, "center");
            writer.RenderTd(LocalizedStrings.RadialStakeoutReport_Html_BackSightPointNumber, true, "center");
            writer.RenderTd(LocalizedStrings.RadialStakeoutReport_Html_BacksightAngle, true, "center");
            foreach (string header in columns.Values)
            {
                writer.RenderTd(header, true, "center");
            }
            writer.TrEnd();

            // Grade settings are read once, for the slope cell of every row.
            AeccSettingsGradeSlope grade = InitC3DCOM.AeccDb.Settings.DrawingSettings.AmbientSettings.GradeSlopeSettings;
            double cumulativeDistance = 0, cumulativeSlopeDistance = 0;
            // previous starts at the occupied point, so the first leg runs from there and the
            // totals follow the path from the occupied point through each stake point in turn.
            // Example: occupied (0,0,0) with stake points (3,4,0) and (3,10,0) gives cumulative
            // distances 5 and 11, while the radial distance to the second point is about 10.44.
            AeccPoint previous = occupied;
            foreach (AeccPoint point in stakePoints)
            {
                // Consecutive angles turn from the point staked before; the first from the backsight.
                AeccPoint backsightPoint = chkConsecutive.Checked && previous != occupied ? previous : backsight;
                // The backsight azimuth is recomputed for each row because the backsight point can
                // change from row to row.
                double backsightAzimuth = Azimuth(occupied, backsightPoint);
                double azimuth = Azimuth(occupied, point);
                // Distance and elevation difference are radial, from the occupied point; the leg
                // values below are measured from the previous point.
                double distance = CalculationUtilities.Distance2D(occupied.Easting, occupied.Northing, point.Easting, point.Northing);
                double elevationDifference = point.Elevation - occupied.Elevation;
                double legDistance = CalculationUtilities.Distance2D(previous.Easting, previous.Northing, point.Easting, point.Northing);
                double legRise = point.Elevation - previous.Elevation;
                cumulativeDistance += legDistance;
                // The slope total adds each leg's 3D length, not a slope taken from the horizontal
                // total.
                cumulativeSlopeDistance += Math.Sqrt(legDistance * legDistance + legRise * legRise);
                // previous moves on only after the backsight choice and the legs have used it.
                previous = point;

                writer.TrBegin();
                writer.RenderTd(point.Number.ToString(), false, "center");
                writer.RenderTd(backsightPoint.Number.ToString(), false, "center");
                // The backsight angle is the azimuth to the backsight point in angle format,
                // whatever angle type is chosen.
                writer.RenderTd(Angle(backsightAzimuth), false, "center");
                foreach (string key in columns.Keys)
                {
                    // A key with no branch below leaves an empty cell, which still keeps the row
                    // aligned with the headers.
                    string value = "";
                    // South azimuth is north plus 180, wrapped, so 270 gives 90. Slope distance
                    // combines radial distance and elevation difference, so 3 and 4 give 5. Slope
                    // is elevation difference over horizontal distance, formatted by the grade
                    // settings, and is left empty when the stake point lies horizontally on the
                    // occupied point, where the division would be by zero.
                    if (key == LocalizedStrings.RadialStakeoutReport_Property_Angle) value = StakeAngle(backsightAzimuth, azimuth);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_Bearing) value = Bearing(azimuth);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_NorthAzimuth) value = Angle(azimuth);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_SouthAzimuth) value = Angle((azimuth + 180) % 360);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_Distance) value = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(distance);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_SlopeDistance) value = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(Math.Sqrt(distance * distance + elevationDifference * elevationDifference));
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_ElevationDifference) value = FormattingUtilities.ConvertElevationToCurrentAmbientSetting(elevationDifference);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_Slope) value = distance == 0 ? "" : FormattingUtilities.FormatGrade(elevationDifference / distance, grade.Format.Value, grade.Precision.Value, grade.Rounding.Value, grade.Sign.Value);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_CummulativeHorizontalDistance) value = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(cumulativeDistance);
                    else if (key == LocalizedStrings.RadialStakeoutReport_Property_CummulativeSlopeDistance) value = GeneralFunctions.ConvertDistancetoCurrentAmbientSetting(cumulativeSlopeDistance);
                    writer.RenderTd(value, false, "center");
                }
                writer.TrEnd();
            }
            // Closing in reverse order of opening completes the file before btnCreateReport_Click
            // calls GenerateReport.
            writer.TableEnd();
            writer.BodyEnd();
            writer.HtmlEnd();
        }

        #endregion
    }
}
