/*
 * Lists the finished-grade (FG) profiles of the drawing's alignments, lets the user choose which
 * to report and narrow each one's station range, and writes an HTML table of their vertical
 * curves, checked against minimum K values, which then opens in the browser. Load opens a
 * transaction and keeps it in a field until the form closes, so the Profile and Alignment objects
 * held by each ProfileItem stay readable during grid edits and report runs. Grid edits find their
 * item by profile name: the Include check sets whether it is reported, and the station cells set
 * its current range. The ReportSettings control chooses the report's columns and their order, and
 * both the header and the curve rows read that choice from a single dictionary, so their cells
 * line up.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;


#region AutoCAD


    #region Autodesk Civil DB API

using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.Land.DatabaseServices;

    #endregion

    #region AutoCAD

    #region AutoCAD Core

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

#endregion

#endregion

#endregion

#region Custom

using Autodesk.Civil.Custom.Utilities;

#endregion

namespace Autodesk.Civil.Custom
{
    public partial class ProfileReport : Form
    {
        /// <summary>
        /// One item per FG profile found on Load, in the same order as the grid rows after sorting;
        /// btnDone_Click sets it to null just before the form closes.
        /// </summary>
        private List<ProfileItem> profileItems = new List<ProfileItem>();

        /// <summary>
        /// The transaction the items' profiles and alignments are open in: started on Load, ended when the
        /// form closes, so the items can be read until then.
        /// </summary>
        private Transaction tr;

        /// <summary>
        /// Each key is the long localized name that WriteCurveInfo compares against, and each
        /// header is the text shown in the report, e.g. key Profile_AlgebraicDifference with header
        /// Profile_AD. The order of these calls is the initial column order, and every column
        /// starts shown.
        /// </summary>
        public ProfileReport()
        {
            InitializeComponent();
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_PVIStation, LocalizedStrings.Profile_PVIStation, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_DesignSpeed, LocalizedStrings.Profile_DesignSpeed, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_GradeIn, LocalizedStrings.Profile_GradeIn, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_GradeOut, LocalizedStrings.Profile_GradeOut, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_AlgebraicDifference, LocalizedStrings.Profile_AD, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_CurveType, LocalizedStrings.Profile_Type, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_CurveLength, LocalizedStrings.Profile_Length, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_KValue, LocalizedStrings.Profile_K, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_MinHSDKValue, LocalizedStrings.Profile_MinHSDK, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_MinPSDKValue, LocalizedStrings.Profile_MinPSDK, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_MinSSDKValue, LocalizedStrings.Profile_MinSSDK, true);
            reportSettings.AddPropertyRow(LocalizedStrings.Profile_ViolationStatus, LocalizedStrings.Profile_Violation, true);
        }

        private void ProfileReport_Load(object sender, EventArgs e)
        {
            CivilDocument cDoc = CivilApplication.ActiveDocument;
            Database db = HostApplicationServices.WorkingDatabase;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

            // The lock covers only the scan below and is released in the finally block, but the
            // transaction started inside it stays open after that.
            DocumentLock docLock = doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            try
            {
                // Not wrapped in a using block, because the objects read through it are kept in
                // profileItems; ProfileReport_FormClosed disposes it.
                tr = db.TransactionManager.StartTransaction();
                {
                    try
                    {
                        // Get the alignment ids
                        ObjectIdCollection alignmentIds = cDoc.GetAlignmentIds();

                        foreach (ObjectId alignmentId in alignmentIds)
                        {
                            // Get the alignment object
                            Alignment alignmentObj = (Alignment)tr.GetObject(alignmentId, OpenMode.ForRead);

                            // Get the profile ids
                            ObjectIdCollection profileIds = alignmentObj.GetProfileIds();

                            foreach (ObjectId profileId in profileIds)
                            {
                                Profile profileObj = (Profile)tr.GetObject(profileId, OpenMode.ForRead);
                                // Each profile is opened for read before its type is checked, so
                                // non-FG profiles are also read through the transaction.
                                if (profileObj.ProfileType != ProfileType.FG)
                                {
                                    // Only present the final profiles
                                    continue;
                                }

                                ProfileItem profileItem = new ProfileItem();
                                profileItem.Include = true;
                                profileItem.Name = profileObj.Name;
                                profileItem.ProfileObj = profileObj;
                                profileItem.AlignmentName = alignmentObj.Name;
                                profileItem.AlignmentObj = alignmentObj;
                                // The range kept is the overlap of the profile and its alignment.
                                // For example, a profile from 0 to 1200 on an alignment from 100
                                // to 1000 gives 100 to 1000. Initial values are fixed here, while
                                // Current values start equal to them and change only when a
                                // station cell is edited.
                                if (profileItem.ProfileObj.StartingStation < profileItem.AlignmentObj.StartingStation)
                                {
                                    profileItem.InitialStartingStation = profileItem.AlignmentObj.StartingStation;
                                    profileItem.CurrentStartingStation = profileItem.InitialStartingStation;
                                }
                                else
                                {
                                    profileItem.InitialStartingStation = profileItem.ProfileObj.StartingStation;
                                    profileItem.CurrentStartingStation = profileItem.InitialStartingStation;
                                }
                                if (profileItem.ProfileObj.EndingStation > profileItem.AlignmentObj.EndingStation)
                                {
                                    profileItem.InitialEndingStation = profileItem.AlignmentObj.EndingStation;
                                    profileItem.CurrentEndingStation = profileItem.InitialEndingStation;
                                }
                                else
                                {
                                    profileItem.InitialEndingStation = profileItem.ProfileObj.EndingStation;
                                    profileItem.CurrentEndingStation = profileItem.InitialEndingStation;
                                }
                                // Include starts true, so a profile is reported unless the user
                                // unchecks it.
                                profileItems.Add(profileItem);

                            }

                        }
                    }
                    catch
                    {

                    }
                }
            }
            finally
            {
                if (docLock != null)
                {
                    docLock.Dispose();
                }
            }

            // Runs after the lock is released; if no FG profile was found, the grid stays empty.
            PopulateProfileGridView();
        }
        
        private void PopulateProfileGridView()
        {
            // Uses ProfileItem's own comparison, so the grid rows and the report follow that
            // order.
            profileItems.Sort();
            string initialStartingStationEquationString;
            string initialEndingStationEquationString;

            // Mono's DataGridView raises CellValueChanged while Rows.Add fills a row (.NET does not),
            // so the handler is off while the rows are added.
            GridViewProfiles.CellValueChanged -= GridViewProfiles_CellValueChanged;
            foreach (ProfileItem item in profileItems)
            {
                // Shown with station equations applied, in the same form that the station edit
                // handler writes back.
                initialStartingStationEquationString = item.AlignmentObj.GetStationStringWithEquations(item.InitialStartingStation);
                initialEndingStationEquationString = item.AlignmentObj.GetStationStringWithEquations(item.InitialEndingStation);

                GridViewProfiles.Rows.Add(
                    item.Include,
                    item.Name,
                    item.ProfileObj.Description,
                    initialStartingStationEquationString,
                    initialEndingStationEquationString,
                    item.AlignmentName
                    );
            }
            GridViewProfiles.CellValueChanged += GridViewProfiles_CellValueChanged;
        }

        /// <summary>
        /// Commits a dirty cell at once, so a click on an Include check box reaches
        /// CellValueChanged right away instead of only when the cell loses focus.
        /// </summary>
        private void GridViewProfiles_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (GridViewProfiles.IsCurrentCellDirty)
            {
                GridViewProfiles.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }

        }
        /// <summary>
        /// Also raised when the station handler writes a cell back; for any column other than
        /// Include it only repaints.
        /// </summary>
        private void GridViewProfiles_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (GridViewProfiles.Columns[e.ColumnIndex].Name == "Include")
            {
                // The row is matched to its ProfileItem by profile name, and List.Find returns the
                // first item with that name.
                DataGridViewCheckBoxCell selected = (DataGridViewCheckBoxCell)GridViewProfiles.Rows[e.RowIndex].Cells["Include"];
                DataGridViewTextBoxCell profileNameCell = (DataGridViewTextBoxCell)GridViewProfiles.Rows[e.RowIndex].Cells["ProfileName"];
                ProfileItem profileItem;
                profileItem = profileItems.Find(item => item.Name == profileNameCell.Value.ToString());

                // The committed check value decides whether WriteReport includes this profile.
                if ((bool)(selected).Value == false)
                {
                    profileItem.Include = false;
                }
                else
                {
                    profileItem.Include = true;
                }
            }
            GridViewProfiles.Invalidate();
        }

        /// <summary>
        /// Raised after any cell edit, including the Include check; only the two station columns
        /// are handled, so the item lookup runs even when nothing changes.
        /// </summary>
        private void GridViewProfiles_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            DataGridViewTextBoxCell profileNameCell = (DataGridViewTextBoxCell)GridViewProfiles.Rows[e.RowIndex].Cells["ProfileName"];
            ProfileItem profileItem;
            profileItem = profileItems.Find(item => item.Name == profileNameCell.Value.ToString());
            DataGridViewColumn column;
            column = GridViewProfiles.Columns[e.ColumnIndex];

            DataGridViewTextBoxCell stationCell;
            StationStringToRaw sts;

            switch (column.Name.ToString())
            {
                case ("StartingStation"):
                    stationCell = (DataGridViewTextBoxCell)GridViewProfiles.Rows[e.RowIndex].Cells["StartingStation"];
                    // The typed text is read together with the alignment and the item's initial
                    // range, not its current one.
                    sts = new StationStringToRaw(stationCell.Value.ToString(), profileItem.AlignmentObj, profileItem.InitialStartingStation, profileItem.InitialEndingStation);

                    // -999999 is the marker for an entry that was not accepted: only another value
                    // updates the current start, and the cell is then rewritten as EquatedStation.
                    if (sts.RawStation != -999999)
                    {
                        profileItem.CurrentStartingStation = sts.RawStation;
                        stationCell.Value = sts.EquatedStation;
                    }
                    else
                    {
                        // A rejected entry is replaced by the last accepted start station, so the
                        // cell never keeps text that differs from CurrentStartingStation.
                        stationCell.Value = profileItem.AlignmentObj.GetStationStringWithEquations(profileItem.CurrentStartingStation);
                    }

                    break;

                case ("EndingStation"):
                    stationCell = (DataGridViewTextBoxCell)GridViewProfiles.Rows[e.RowIndex].Cells["EndingStation"];
                    // Gets the same initial range as the start cell, not the current start
                    // station, and no check here compares the new end with CurrentStartingStation.
                    sts = new StationStringToRaw(stationCell.Value.ToString(), profileItem.AlignmentObj, profileItem.InitialStartingStation, profileItem.InitialEndingStation);

                    if (sts.RawStation != -999999)
                    {
                        profileItem.CurrentEndingStation = sts.RawStation;
                        stationCell.Value = sts.EquatedStation;
                    }
                    else
                    {
                        // As with the start cell, a rejected entry is replaced by the last
                        // accepted end station.
                        stationCell.Value = profileItem.AlignmentObj.GetStationStringWithEquations(profileItem.CurrentEndingStation);
                    }                    

                    break;
                default:
                    break;
            }            
        }

        /// <summary>
        /// The transaction is not ended here; closing the form raises FormClosed, which disposes
        /// it.
        /// </summary>
        private void btnDone_Click(object sender, EventArgs e)
        {
            profileItems = null;
            this.Close();
        }

        /// <summary>
        /// Runs for every kind of close, whether by Done or by the window's close box, so the
        /// transaction opened on Load is always disposed here.
        /// </summary>
        private void ProfileReport_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Nothing is changed in the profiles and alignments, so the transaction ends without Commit.
            tr.Dispose();
        }

        private void btnCreateReport_Click(object sender, EventArgs e)
        {
            WriteReport();
        }

        /// <summary>
        /// Used for curve length, K and the minimum K values. The ambient distance settings of the
        /// drawing's profile settings are read through COM on every call, so each value follows the
        /// current unit, precision, rounding and sign settings.
        /// </summary>
        private string FormatDistSettings(double distance)
        {
            Autodesk.AECC.Interop.Land.AeccSettingsDistance settingsDist = (Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccDb.Settings.ProfileSettings.AmbientSettings.DistanceSettings as Autodesk.AECC.Interop.Land.AeccSettingsDistance);

            return FormattingUtilities.FormatDistance(distance, settingsDist.Unit.Value, settingsDist.Precision.Value, settingsDist.Rounding.Value, settingsDist.Sign.Value, false);
        }

        /// <summary>
        /// Used for grade in, grade out and algebraic difference, formatted with the ambient
        /// grade/slope settings of the profile settings, which are read again on each call.
        /// </summary>
        private string FormatGradeSettings(double grade)
        {
            Autodesk.AECC.Interop.Land.AeccSettingsGradeSlope settingsGrade = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccDb.Settings.ProfileSettings.AmbientSettings.GradeSlopeSettings;
            return FormattingUtilities.FormatGrade(grade, settingsGrade.Format.Value, settingsGrade.Precision.Value, settingsGrade.Rounding.Value, settingsGrade.Sign.Value);
        }

        /// <summary>
        /// Each run writes to the same path, taken from the parent form's type name, e.g.
        /// ProfileReport.html in the temporary folder. It then opens that path, so the browser
        /// shows the latest run.
        /// </summary>
        private void WriteReport()
        {
            HTMLReportWriter writer = new HTMLReportWriter(reportSettings.TempHTMLFile);
            writer.HtmlBegin();
            writer.RenderHeader(LocalizedStrings.ProfileVerticalCurveCriteria_Html_Title);
            writer.BodyBegin();
            writer.RenderH(LocalizedStrings.ProfileVerticalCurveCriteria_Html_Title, 1, "center");
            writer.RenderUserSetting();
            writer.RenderDateInfo();
            writer.RenderBr();
            writer.RenderLine(LocalizedStrings.Profile_CriteriaAbbreviations, false);
            // Profiles are written in list order, and unchecked ones are skipped.
            foreach (ProfileItem profileItem in profileItems)
            {
                if (profileItem.Include)
                {
                    AppendReport(profileItem, writer);
                }
            }
            writer.BodyEnd();
            writer.HtmlEnd();
            // Opens the file whose path was passed to the writer above, in the default browser.
            reportSettings.GenerateReport();
        }

        /// <summary>
        /// Writes one section per profile: a rule, the name, the current station range and a table
        /// with a header row and one row per qualifying vertical curve.
        /// </summary>
        private void AppendReport(ProfileItem profileItem, HTMLReportWriter writer)
        {
            if (profileItem == null)
            {
                return;
            }

            // With fewer than two PVIs nothing is written for the profile, not even its name.
            if (profileItem.ProfileObj.PVIs.Count < 2)
            {
                return;
            }

            if (writer == null)
            {
                return;
            }

            writer.RenderHr();

            // Render Profile Name
            writer.RenderLine(LocalizedStrings.Profile_Name + ":  " + profileItem.Name, false);

            // Render Station Range
            string startingStationEquationString = profileItem.AlignmentObj.GetStationStringWithEquations(profileItem.CurrentStartingStation);
            // Uses the current range, so stations edited in the grid appear in the report.
            string endingStationEquationString = profileItem.AlignmentObj.GetStationStringWithEquations(profileItem.CurrentEndingStation);
            writer.RenderLine(
                String.Format(LocalizedStrings.Alignment_Html_Station_Range, 
                startingStationEquationString, endingStationEquationString), 
                false);
            writer.RenderBr();

            // Render table
            writer.TableBegin("1", "100%");

            // Find settings to print
            Dictionary<string, string> settings = reportSettings.GetReportSettings();

            // Check if a min k value is specified
            bool checkHSD = false;
            bool checkPSD = false;
            bool checkSSD = false;

            // Table header
            writer.TrBegin();
            // The dictionary is read once per profile. Because GetReportSettings calls EndEdit
            // first, a header still being edited in the settings grid is included.
            foreach (KeyValuePair<string, string> setting in settings)
            {
                writer.RenderTd(setting.Value, true, "center");
                // Each flag is true only when its minimum-K column is shown, and WriteCurveInfo
                // uses these flags to decide whether the violation status is computed.
                if (setting.Key == LocalizedStrings.Profile_MinHSDKValue)
                    checkHSD = true;
                else if (setting.Key == LocalizedStrings.Profile_MinPSDKValue)
                    checkPSD = true;
                else if (setting.Key == LocalizedStrings.Profile_MinSSDKValue)
                    checkSSD = true;
            }
            writer.TrEnd();

            // Vertical Curve table values
            for (int i = 1; i <= profileItem.ProfileObj.PVIs.Count - 2; i++)
            {
                // The loop skips the first and last PVIs: with 5 PVIs it visits indexes 1, 2 and
                // 3, and with exactly 2 it visits none, leaving a table with only its header row.
                ProfilePVI pviObj;
                pviObj = profileItem.ProfileObj.PVIs[i];

                // Only PVIs that carry a vertical curve and lie inside the current range, ends
                // included, produce a row.
                if (pviObj.PVIType != ProfilePVIType.VC ||
                    pviObj.Station < profileItem.CurrentStartingStation ||
                    pviObj.Station > profileItem.CurrentEndingStation)
                {
                    continue;
                }

                ProfileCurveItem profileCurveItem = new ProfileCurveItem(pviObj.VerticalCurve as ProfileParabolaSymmetric);

                // A curve is either crest or sag, so these two checks write each curve at most
                // once, and only when its type's check box is checked.
                if (profileCurveItem.CurveType == VerticalCurveType.Crest && chkCrestCurve.Checked)
                {
                    WriteCurveInfo(profileCurveItem, profileItem.AlignmentObj, writer, settings, checkHSD, checkPSD, checkSSD);
                }

                if (profileCurveItem.CurveType == VerticalCurveType.Sag && chkSagCurve.Checked)
                {
                    WriteCurveInfo(profileCurveItem, profileItem.AlignmentObj, writer, settings, checkHSD, checkPSD, checkSSD);
                }                
            }
            writer.TableEnd();
            writer.RenderBr();
        }

        /// <summary>
        /// Writes one row with one cell per key, in the dictionary's order, so each cell sits under
        /// the header cell of the same key.
        /// </summary>
        private void WriteCurveInfo(ProfileCurveItem profileCurveItem, Alignment alignment, HTMLReportWriter writer, Dictionary<string, string> settings, bool checkHSD, bool checkPSD, bool checkSSD)
        {
            writer.TrBegin();
            foreach (string key in settings.Keys)
            {
                bool violation; 
                string value;
                // The flag is passed as RenderTd's second argument, the same argument the header
                // cells get as true.
                violation = false;

                // PVIStation
                if (key == LocalizedStrings.Profile_PVIStation)
                {
                    // PVI station with station equations applied, like the station range above the
                    // table.
                    value = alignment.GetStationStringWithEquations(profileCurveItem.CurveObj.PVIStation);
                }
                // DesignSpeed
                else if (key == LocalizedStrings.Profile_DesignSpeed)
                {
                    // The design speed is written with plain ToString, without any ambient format.
                    value = profileCurveItem.CurveObj.HighestDesignSpeed.ToString();
                }
                // GradeIn
                else if (key == LocalizedStrings.Profile_GradeIn)
                {
                    value = FormatGradeSettings(profileCurveItem.CurveObj.GradeIn);
                }
                // GradeOut
                else if (key == LocalizedStrings.Profile_GradeOut)
                {
                    value = FormatGradeSettings(profileCurveItem.CurveObj.GradeOut);
                }
                // AD
                else if (key == LocalizedStrings.Profile_AlgebraicDifference)
                {
                    // The algebraic difference is the curve's GradeChange, formatted as a grade.
                    value = FormatGradeSettings(profileCurveItem.CurveObj.GradeChange);
                }
                // CurveType
                else if (key == LocalizedStrings.Profile_CurveType)
                {
                    value = profileCurveItem.CurveObj.CurveType.ToString();
                }
                // Length
                else if (key == LocalizedStrings.Profile_CurveLength)
                {
                    value = FormatDistSettings(profileCurveItem.CurveObj.Length);
                }                
                // K value
                else if (key == LocalizedStrings.Profile_KValue)
                {
                    value = FormatDistSettings(profileCurveItem.CurveObj.K);
                }
                // MinHSDK value
                else if (key == LocalizedStrings.Profile_MinHSDKValue)
                {
                    // The HSD minimum is filled only for sag curves; on crest curves the cell is
                    // left empty.
                    if (profileCurveItem.CurveObj.CurveType == VerticalCurveType.Sag)
                    {
                        value = FormatDistSettings(profileCurveItem.CurveObj.MinimumKValueHSD);
                        // Only violation code 2 marks the cell.
                        if (profileCurveItem.ViolationHSD == 2)
                        {
                            violation = true;
                        } 
                    }
                    else
                    {
                        value = "";
                    }

                }
                // MinPSDK value
                else if (key == LocalizedStrings.Profile_MinPSDKValue)
                {
                    // The PSD minimum, like the SSD minimum below, is filled only for crest
                    // curves; on sag curves the cell is left empty.
                    if (profileCurveItem.CurveObj.CurveType == VerticalCurveType.Crest)
                    {
                        value = FormatDistSettings(profileCurveItem.CurveObj.MinimumKValuePSD);
                        if (profileCurveItem.ViolationPSD == 2)
                        {
                            violation = true;
                        }
                    }
                    else
                    {
                        value = "";
                    }

                }
                // MinSSDK value
                else if (key == LocalizedStrings.Profile_MinSSDKValue)
                {
                    if (profileCurveItem.CurveObj.CurveType == VerticalCurveType.Crest)
                    {
                        value = FormatDistSettings(profileCurveItem.CurveObj.MinimumKValueSSD);
                        if (profileCurveItem.ViolationSSD == 2)
                        {
                            violation = true;
                        }
                    }
                    else
                    {
                        value = "";
                    }
                }
                // Violation
                else if (key == LocalizedStrings.Profile_ViolationStatus)
                {
                    // The status stays empty unless a shown minimum-K column applies to this curve
                    // type.
                    value = "";
                    // Sag curves use only HSD, and only when its column is shown; any curve that
                    // is not sag takes the crest path below.
                    if (profileCurveItem.CurveType == VerticalCurveType.Sag)
                    {
                        if (checkHSD)
                        {
                            // Codes map as follows: 0 gives the no-criteria text, 1 gives No, 2
                            // gives Yes and marks the cell, and any other value gives an empty
                            // cell.
                            switch (profileCurveItem.ViolationHSD)
                            {
                                case (0):
                                    value = LocalizedStrings.Profile_NoCriteriaSpecified;
                                    break;
                                case (1):
                                    value = LocalizedStrings.ReportFormat_No;
                                    break;
                                case (2):
                                    value = LocalizedStrings.ReportFormat_Yes;
                                    violation = true;
                                    break;
                                default:
                                    value = "";
                                    break;
                            }
                        }
                    }
                    else
                    {
                        if (checkPSD)
                        {
                            switch (profileCurveItem.ViolationPSD)
                            {
                                case (0):
                                    value = LocalizedStrings.Profile_NoCriteriaSpecified;
                                    break;
                                case (1):
                                    value = LocalizedStrings.ReportFormat_No;
                                    break;
                                case (2):
                                    value = LocalizedStrings.ReportFormat_Yes;
                                    violation = true;
                                    break;
                                default:
                                    value = "";
                                    break;
                            }
                        }
                        // A crest shows a single status. The PSD result stands unless it is empty,
                        // has no criteria, or SSD is violated; then SSD is evaluated instead, when
                        // its column is kept.
                        if (checkSSD && (String.Equals(value, "") || String.Equals(value, LocalizedStrings.Profile_NoCriteriaSpecified) || profileCurveItem.ViolationSSD == 2))
                        {
                            // Worked case: for a crest curve with PSD code 1 and SSD code 2, the
                            // status is first No and is then replaced by the SSD result Yes, with
                            // the cell marked. With PSD 2 and SSD 1, the condition is false and
                            // the status stays Yes.
                            value = "";
                            if (checkSSD)
                            {
                                switch (profileCurveItem.ViolationSSD)
                                {
                                    case (0):
                                        value = LocalizedStrings.Profile_NoCriteriaSpecified;
                                        break;
                                    case (1):
                                        value = LocalizedStrings.ReportFormat_No;
                                        break;
                                    case (2):
                                        value = LocalizedStrings.ReportFormat_Yes;
                                        violation = true;
                                        break;
                                    default:
                                        value = "";
                                        break;
                                }
                            }
                        }

                    }
                }
                // other key
                else
                {
                    // Renders an empty cell for a key without a branch, so the row still has one
                    // cell per header.
                    value = "";
                }

                writer.RenderTd(value, violation, "center");

            }
            // Ends the row started above; AppendReport closes the table after the last curve.
            writer.TrEnd();
        }

    }
}
