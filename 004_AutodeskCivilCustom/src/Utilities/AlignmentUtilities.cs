using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Interop.Common;


using Autodesk.Civil;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.ApplicationServices.Roadway;
using Autodesk.Civil.ApplicationServices.Roadway.Settings;
using Autodesk.Civil.Land;
using Autodesk.Civil.Land.DatabaseServices;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// The utilities class of a static functions for Alignments
    /// </summary>
    public static class AlignmentUtilities
    {
        /// <summary>
        /// Get all valid alignment names in the drawing.
        /// </summary>
        static internal string[] GetAlignments()
        {
            // Returned array is sorted by name; when no alignment can be read it holds one null
            // entry, never zero entries, so callers see length 1 either way.
            string[] alignments = null;
            List<string> cAliList = new List<string>();
            CivilDocument civilDoc = CivilApplication.ActiveDocument;
            Database db = HostApplicationServices.WorkingDatabase;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument; 
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite,
                null, null, true))
            {
                //database and transaction manager
                Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    // Any failure while listing is swallowed, so a partial list gathered before
                    // the failure is still returned.
                    try
                    {
                        ObjectIdCollection aliIds = civilDoc.GetAlignmentIds(); //get a collection of alignment ObjectIds

                        foreach (ObjectId aliId in aliIds)
                        {
                            //open the alignment and read its name.
                            Alignment align = (Alignment)trans.GetObject(aliId, OpenMode.ForRead);
                            cAliList.Add(align.Name.ToString());
                        }//foreach
                    }
                    catch
                    {
                    }
                    // Commit runs even after a swallowed exception; the transaction only reads
                    // names here.
                    trans.Commit();

                }//using
                tm.Dispose();
            }

            if (cAliList.Count > 0)
            {
                // Default string ordering, so the names appear sorted for display.
                cAliList.Sort();
                alignments = new string[cAliList.Count()];
                cAliList.CopyTo(alignments, 0);
            }
            else
            {
                //empty alignment
                alignments = new string[1];
            }
            return alignments;
        }//GetAlignments

        /// <summary>
        /// Function to select an Alignment 
        /// </summary>
        internal static Alignment SelectAlignment()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            Database db = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;

            Alignment align = null;
            // Plain write lock; the prompt below runs inside it and the transaction.
            using (doc.LockDocument())
            {
                //database and transaction manager
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        PromptEntityOptions promptEntOpts = new PromptEntityOptions("\nSelect Alignment: ");
                        promptEntOpts.SetRejectMessage("\nThe object selected was not a Civil 3D alignment.");
                        // Passing false rejects derived classes, so only exact Alignment entities
                        // are accepted.
                        promptEntOpts.AddAllowedClass(typeof(Autodesk.Civil.Land.DatabaseServices.Alignment), false);
                        PromptEntityResult result = ed.GetEntity(promptEntOpts);
                        // A cancelled or failed pick leaves align null, and null is returned.
                        if (result.Status != PromptStatus.OK)
                            ed.WriteMessage("\nAn alignment was not selected.");
                        else
                            align = (Autodesk.Civil.Land.DatabaseServices.Alignment)trans.GetObject(result.ObjectId, OpenMode.ForRead, false);
                        trans.Commit();
                    }
                    catch (Autodesk.AutoCAD.Runtime.Exception e)
                    {
                        trans.Abort();
                        ed.WriteMessage("\n" + e.Message.ToString());
                    }
                }
            }
            return align;
        }//SelectAlignment

        /// <summary>
        /// Check to make sure the text typed in the textbox is a valid station number.
        /// </summary>
        internal static bool AlignStationValid(string value, Alignment align)
        {
            // A station counts as valid only strictly inside the alignment; the start and end
            // stations themselves are rejected.
            bool ret = true;
            try
            {
                // Only "+" is stripped, so "1+50.00" becomes "150.00" and parses as 150; other
                // delimiters make the text fail to parse.
                value = value.Replace("+", "").Trim();
                double stationVal = Convert.ToDouble(value);
                // Example: for stations 0 to 1000, 0 and 1000 give false, 0.01 and 999.99 give
                // true.
                if (stationVal <= align.StartingStation || stationVal >= align.EndingStation)
                {
                    ret = false;
                }
            }
            catch
            {
                // Null text, null alignment and unparsable text all end here as false.
                ret = false;
            }
            return ret;
        }//AlignStationValid

        /// <summary>
        /// Function to Pick a point on an alignment and return the station value
        /// </summary>
        /// <returns>double</returns>
        internal static double PickPointOnAlignment(Alignment align)
        {
            // Returns 0.0 if nothing throws; -1 signals a failed pick, so callers must tell -1
            // apart from a real station.
            double retVal = 0.0;
            Database db = HostApplicationServices.WorkingDatabase;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = doc.Editor;
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite,
                "GeneralFunctions", "PickPointOnAlignment", true))
            {

                //database and transaction manager
                Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        //select a point on the alignment with station labels and offset if the pick was not on the alignment.
                        PromptPointResult pPtRes;
                        pPtRes = ed.GetPoint("\n" + Autodesk.Civil.Custom.LocalizedStrings.GeneralFunctions_Prompt_SelectPointAlignment + " " + align.Name);
                        // The prompt status is not checked, so a cancelled pick uses whatever
                        // Value holds.
                        Point3d pPt = pPtRes.Value;
                        double dStation = 0.0; double dOffset = 0.0;
                        // StationOffset throws when the point projects outside the alignment,
                        // which leads to the message and -1 below.
                        align.StationOffset(pPt.X, pPt.Y, ref dStation, ref dOffset);
                        retVal = dStation;

                    }
                    catch
                    {
                        MessageBox.Show(Autodesk.Civil.Custom.LocalizedStrings.GeneralFunctions_Msg_SelectPointNotOnAlignment, "Custom Report Message", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        retVal = -1;
                    }
                }
            }
            return retVal;
        }//PickPointOnAlignment


        /// <summary>
        /// Get alignment object reference by alignment name
        /// </summary>
        internal static Autodesk.Civil.Land.DatabaseServices.Alignment RetrieveAlignmentObjectFromName(string alignmentName)
        {
            // If the name is not found, or reading an alignment fails before a match, null is
            // returned.
            Autodesk.Civil.Land.DatabaseServices.Alignment align = null;

            CivilDocument civilDoc = CivilApplication.ActiveDocument;
            Database db = HostApplicationServices.WorkingDatabase;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite,
                null, null, true))
            {

                //database and transaction manager
                Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        ObjectIdCollection aliIds = civilDoc.GetAlignmentIds(); //get a collection of alignment ObjectIds

                        foreach (ObjectId aliId in aliIds)
                        {
                            //open the alignment and compare its name.
                            Autodesk.Civil.Land.DatabaseServices.Alignment candidate = (Autodesk.Civil.Land.DatabaseServices.Alignment)trans.GetObject(aliId, OpenMode.ForRead);
                            // Exact, case-sensitive match; the first alignment with that name
                            // wins.
                            if (alignmentName == candidate.Name) { align = candidate; break; }
                        }//foreach
                    }
                    catch (System.Exception e)
                    {
                        doc.Editor.WriteMessage("\n" + e.Message);
                    }
                    trans.Commit();

                }//using
                tm.Dispose();
            }
            return align;
        }//RetrieveAlignmentObjectFromName


        /// <summary>
        /// this function takes in a formatted station value such as 1+00.00
        /// and removes the + character and returns the raw station value
        /// </summary>
        public static double GetRawStation(string equaStation, Autodesk.AECC.Interop.Land.IAeccSettingsStation settingsStation)
        {
            string sRawStaCharLess = null;

            //Create an instance of the DB
            Autodesk.AECC.Interop.Land.IAeccDatabase aeccDatabase = InitC3DCOM.AeccDb;
            // Falls back to the drawing's ambient alignment station settings when none are passed.
            if (settingsStation == null)
            {
                settingsStation = aeccDatabase.Settings.AlignmentSettings.AmbientSettings.StationSettings;
            }

            string sStaDelimiter = null;

            sStaDelimiter = "+";


            switch(settingsStation.StationDelimiterCharacter.Value)
            {
                case Autodesk.AECC.Interop.Land.AeccStationDelimiterCharacterType.AeccPlusSign:
                    sStaDelimiter = "+";
                    break;
                case Autodesk.AECC.Interop.Land.AeccStationDelimiterCharacterType.AeccMinusSign:
                    sStaDelimiter = "-";
                    break;
                case Autodesk.AECC.Interop.Land.AeccStationDelimiterCharacterType.AeccPlusSignWithSpaces:
                    sStaDelimiter = " + ";
                    break;
                case Autodesk.AECC.Interop.Land.AeccStationDelimiterCharacterType.AeccUnderscore:
                    sStaDelimiter = "_";
                    break;
                case Autodesk.AECC.Interop.Land.AeccStationDelimiterCharacterType.AeccSpace:
                    sStaDelimiter = " ";
                    break;
                default:
                    sStaDelimiter = "+";
                    break;
            }

            // Example: with a "+" delimiter, "12+34.56" becomes "1234.56", which gives 1234.56.
            sRawStaCharLess = equaStation.Replace(sStaDelimiter, "");
            // Parses with the current culture and throws on text it cannot parse; nothing here
            // catches it.
            return Convert.ToDouble(sRawStaCharLess);
        }//GetRawStation

        /// <summary>
        /// Function to determine whether a point is on a give Alignment
        /// </summary>
        internal static bool PointOnAlignment(Autodesk.Civil.Land.DatabaseServices.Alignment align,
            Autodesk.AECC.Interop.Land.AeccPoint pt, double StartStation, double EndStation, out double Station)
        {
            //used to determine point is on alignment
            bool onAlignment = false;

            //point to be checked
            double station = 0; double offset = 0;
            double Northing = pt.Northing; double Easting = pt.Easting;
            // Station is set before the range test, so callers get the projected station even when
            // the result is false; StationOffset exceptions reach the caller.
            align.StationOffset(Easting, Northing, ref station, ref offset); Station = station;
            // The offset must round to zero at the drawing's distance precision; the overload with a
            // tolerance accepts a larger offset.
            if ((station >= StartStation) && (station <= EndStation) && (FormattingUtilities.RoundStation(offset) == 0))
            {
                onAlignment = true;
            }
            return onAlignment;
        }//PointOnAlignment

        /// <summary>
        /// Function to determine whether a point is on a give Alignment
        /// </summary>
        /// <param name="Tolerance">Accepted Tolerance either in feet or meters in offset</param>
        internal static bool PointOnAlignment(Autodesk.Civil.Land.DatabaseServices.Alignment align,
            Autodesk.AECC.Interop.Land.AeccPoint pt, double StartStation, double EndStation, out double Station, double Tolerance)
        {
            //used to determine point is on alignment
            bool onAlignment = false;
            //point to be checked
            
            double station = 0; double offset = 0;
            double Northing = pt.Northing; double Easting = pt.Easting;
            // -99999 is left in Station when StationOffset throws.
            Station = -99999;
            try
            {

                align.StationOffset(Easting, Northing, ref station, ref offset);
                // The range test uses the rounded station so points at the range edges pass; on
                // success the unrounded station is handed back instead.
                Station = FormattingUtilities.RoundStation(station);
                // Example: Tolerance 0.01 accepts offsets from -0.01 to 0.01 on either side.
                if ((Station >= StartStation) && (Station <= EndStation) && (Math.Abs(offset) <= Tolerance))
                {
                    onAlignment = true;
                    Station = station;
                }            
            }
            catch
            {  }
            return onAlignment;
        }//PointOnAlignment 
    }
}
