using System;

namespace Autodesk.Civil.Custom.Utilities
{
	class ReportUtilities
	{
		#region Public properties
		/// <summary>
		/// Each topic constant holds its own name as its value. OpenHelp passes it as the topic to
		/// look up in the configured help file.
		/// </summary>
		public const string IDH_AECC_REPORTS_CREATE_PI_STATION_REPORT = "IDH_AECC_REPORTS_CREATE_PI_STATION_REPORT";
		// For Alignments Reports
		public const string IDH_AECC_REPORTS_CREATE_INCREMENTAL_STATIONING_REPORT_ALIGNMENTS = "IDH_AECC_REPORTS_CREATE_INCREMENTAL_STATIONING_REPORT_ALIGNMENTS";
		public const string IDH_AECC_REPORTS_CREATE_STAKEOUT_ALIGNMENT_REPORT = "IDH_AECC_REPORTS_CREATE_STAKEOUT_ALIGNMENT_REPORT";

		// For Profiles Reports
		public const string IDH_AECC_REPORTS_CREATE_PVI_STATION_AND_CURVE_REPORT = "IDH_AECC_REPORTS_CREATE_PVI_STATION_AND_CURVE_REPORT";
		public const string IDH_AECC_REPORTS_CREATE_INCREMENTAL_STATIONING_REPORT_PROFILES = "IDH_AECC_REPORTS_CREATE_INCREMENTAL_STATIONING_REPORT_PROFILES";
		public const string IDH_AECC_REPORTS_CREATE_VERTICAL_CURVE_REPORT = "IDH_AECC_REPORTS_CREATE_VERTICAL_CURVE_REPORT";
		public const string IDH_AECC_REPORTS_CREATE_SLOPE_GRADE_REPORT = "IDH_AECC_REPORTS_CREATE_SLOPE_GRADE_REPORT";

		// For Corridor Reports
		public const string IDH_AECC_REPORTS_CREATE_SECTION_DESIGN_REPORT = "IDH_AECC_REPORTS_CREATE_SECTION_DESIGN_REPORT";

        // For Parcel Tables
        public const string IDH_AECC_REPORTS_CREATE_PARCEL_VOLUMES_REPORT = "IDH_AECC_REPORTS_CREATE_PARCEL_VOLUMES_REPORT";
        public const string IDH_AECC_REPORTS_CREATE_PARCEL_MAPCHECK_REPORT = "IDH_AECC_REPORTS_CREATE_PARCEL_MAPCHECK_REPORT";

        // For Survey Reports
        public const string IDH_AECC_REPORTS_CREATE_STATION_OFFSET_TO_POINTS_REPORT = "IDH_AECC_REPORTS_CREATE_STATION_OFFSET_TO_POINTS_REPORT";
		public const string IDH_AECC_REPORTS_CREATE_HEC_RAS_REPORT = "IDH_AECC_REPORTS_CREATE_HEC_RAS_REPORT";
		public const string IDH_AECC_REPORTS_CREATE_ALIGNMENT_DESIGN_CRITERIA_VERIFICATION = "IDH_AECC_REPORTS_CREATE_ALIGNMENT_DESIGN_CRITERIA_VERIFICATION";
		public const string IDH_AECC_REPORTS_CREATE_PROFILE_DESIGN_CRITERIA_VERIFICATION = "IDH_AECC_REPORTS_CREATE_PROFILE_DESIGN_CRITERIA_VERIFICATION";

		#endregion Public properties

        #region Private properties

        /// <summary>
        /// Casts the application's COM object to the interop type so its Preferences can be read.
        /// </summary>
        public static Autodesk.AutoCAD.Interop.AcadApplication AcadApp
        {
            get
            {
                return (Autodesk.AutoCAD.Interop.AcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication;
            }
        }
        #endregion Private properties

        #region Public Methods
        /// <summary>
        /// Reads the help file path from the running application's preferences. Any exception is
        /// swallowed, so a failure to find or open help never reaches the caller and simply shows
        /// nothing.
        /// </summary>
        public static void OpenHelp(string topic)
        {
            try
            {
                string helpFile = null;
                helpFile = AcadApp.Preferences.Files.HelpFilePath;
                Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(helpFile, topic);
            }
            catch (Exception)
            {
                // Not Able to Open Help File
            }
        }

		/// <summary>
		/// This Function Displays the given message in a message box
		/// </summary>
		/// <param name="msg">Text to be Displayed in the message box</param>
		/// <returns>Nothing</returns>
		public static void ACADMsgBox(string msg, string title)
		{
			// Only null falls back to the localized default title; an empty string is shown as
			// given.
			if (title == null)
			{
				title = LocalizedStrings.ReportUtilities_Msg_Title;
			}
            System.Windows.Forms.MessageBox.Show(msg, title, System.Windows.Forms.MessageBoxButtons.OK,
                                                    System.Windows.Forms.MessageBoxIcon.Asterisk);
		}
		#endregion Public Methods

        #region Command Related

        public static void OpenFileByDefaultBrowser(string fileName)
        {
            // Try opening the HTML file
            try
            {
                // Process.Start with a file name opens it with whatever program the shell
                // associates with it; where the shell has none (Linux), xdg-open opens it with the
                // desktop's browser. Any failure is shown, with the file's path, in an untitled
                // message box and is not rethrown.
                if (Environment.OSVersion.Platform == PlatformID.Unix)
                    System.Diagnostics.Process.Start("xdg-open", "\"" + fileName + "\"");
                else
                    System.Diagnostics.Process.Start(fileName);
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message + Environment.NewLine + fileName);
            }
        }
        #endregion Command Related
	}
}
