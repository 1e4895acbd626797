/*
 * Converts a DataTable of DAT rows, each led by a data code, into a new FBK DataTable with the
 * same column count. The whole conversion runs in the constructor and the result is left in
 * FBKDataTable. Output starts with a UNITS row and a SCALE FACTOR row. Each non-blank DAT row is
 * then dispatched by its code to a Convert_ method that appends rows through AddRow. The occupied
 * station, backsight, station descriptor and heights live in properties that one row sets and
 * later rows read, so TB, T and TE rows depend on their order in the table. SS rows are not
 * converted in place; Convert_SS pulls them in after the M, T or TE setup they match.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// The constructor is the only entry point; callers read FBKDataTable afterwards. The other
    /// properties are left holding whatever the last converted row set.
    /// </summary>
    public class ConvertStarNetCodes
    {
        #region Private Properties

        /// <summary>
        /// Position of RowCurrentDAT in the DAT table; Convert_TB and Convert_T start their
        /// look-ahead at the row after it.
        /// </summary>
        internal int DATRowIndexCurrent { get; set; }
        internal DataTable FBKDataTable { get; set; }
        internal DataTable DATDataTable { get; set; }
        /// <summary>
        /// The DAT row being converted, read by every Convert_ method except Convert_SS, which
        /// works on the rows it scans.
        /// </summary>
        internal DataRow RowCurrentDAT { get; set; }
        /// <summary>
        /// The row most recently appended by AddRow.
        /// </summary>
        internal DataRow RowCurrentFBK { get; set; }
        /// <summary>
        /// Occupied station name, written into STN rows and compared by Convert_SS. It is set by M,
        /// TB and T rows and keeps its value until one of them changes it.
        /// </summary>
        internal string StationCurrent { get; set; }
        /// <summary>
        /// Backsight name, written into BS rows and matched with StationCurrent by Convert_SS.
        /// </summary>
        internal string BacksightCurrent { get; set; }
        /// <summary>
        /// Descriptor written into T and TE STN rows. It comes from the T row that TB looks ahead
        /// to, or from the target row of the previous T.
        /// </summary>
        internal string StationDescriptorCurrent { get; set; }
        internal List<string> FBKRowContents { get; set; }
        /// <summary>
        /// SS rows already emitted, compared by reference, so a sideshot that matches several
        /// setups is written once, after the first.
        /// </summary>
        internal List<DataRow> SideshotsWritten { get; set; }
        /// <summary>
        /// Both heights start as "0". SetInstrumentAndTargetHeight replaces them from a "hi/ht"
        /// cell, and they persist until another row carries one.
        /// </summary>
        internal string HeightInstrument { get; set; }
        internal string HeightTarget { get; set; }
        internal StarNetAdjustmentType AdjustmentType { get; set; }
        internal StarNetCoordinateOrder CoordinateOrder { get; set; }
        internal StarNetAngleDataStationOrder AngleDataStationOrder { get; set; }
        internal StarNetDistVertDataType DistVertDataType { get; set; }
        internal StarNetLinearUnit LinearUnit { get; set; }
        internal StarNetAngularUnit AngularUnit { get; set; }
        /// <summary>
        /// Passed through as text into the SCALE FACTOR row; it is never parsed.
        /// </summary>
        internal string ScaleFactor { get; set; }

        #endregion

        #region Constructor

        /// <summary>
        /// Row arrays are sized to the DAT column count and written at fixed indexes. With ThreeD
        /// the table needs at least six columns, and otherwise five, or the array writes throw.
        /// </summary>
        internal ConvertStarNetCodes(DataTable _DATDataTable, StarNetAdjustmentType adjustmentType, StarNetCoordinateOrder coordinateOrder, StarNetAngleDataStationOrder angleDataStationOrder, StarNetDistVertDataType distVertDataType, StarNetLinearUnit linearUnit, StarNetAngularUnit angularUnit, string scaleFactor)
        {
            this.FBKDataTable = new DataTable("FBK");
            this.DATDataTable = _DATDataTable;
            this.FBKRowContents = new List<string>();
            this.SideshotsWritten = new List<DataRow>();
            this.AdjustmentType = adjustmentType;
            this.CoordinateOrder = coordinateOrder;
            this.AngleDataStationOrder = angleDataStationOrder;
            this.DistVertDataType = distVertDataType;
            this.LinearUnit = linearUnit;
            this.AngularUnit = angularUnit;
            this.ScaleFactor = scaleFactor;
            this.HeightInstrument = "0";
            this.HeightTarget = "0";
            // Adds unnamed columns until both tables match, so every row array built to the DAT
            // width fits ItemArray.
            while (this.FBKDataTable.Columns.Count < this.DATDataTable.Columns.Count)
            {
                this.FBKDataTable.Columns.Add();
            }
            #region Set FBK Units

            // The units row and then the scale factor row are appended before any converted row,
            // so they always open the FBK table.
            this.SetFBKUnits();

            #endregion Set FBK Units
            #region Set Scale Factor
            this.SetScaleFactor();
            #endregion Set Scale Factor
            #region Start looping through DAT file

            foreach (DataRow dr in this.DATDataTable.Rows)
            {
                this.RowCurrentDAT = dr;
                // IndexOf is a linear search on every row; the index is kept for the look-ahead in
                // TB and T.
                this.DATRowIndexCurrent = this.DATDataTable.Rows.IndexOf(this.RowCurrentDAT);
                // Empty or whitespace codes are skipped. A DBNull cell also converts to an empty
                // string here, so it is skipped too.
                if (this.RowCurrentDAT[0].ToString().Trim() != "")
                {
                    this.ConvertRow();
                }
            }

            #endregion Start looping through DAT file
        }

        #endregion

        #region Convert Row Functions

        private void ConvertRow()
        {
            // The code is matched untrimmed and case-sensitively, so " C" or "c" passes the blank
            // check above but falls to the default branch.
            switch (this.RowCurrentDAT[0].ToString())
            {
                case "#":
                    this.Convert_Comment();
                    break;
                case "C":
                    this.Convert_C();
                    break;
                case "M":
                    this.Convert_M();
                    break;
                case "P":
                    this.Convert_P();
                    break;
                // Convert_SS, which M, T and TE call, writes these rows so the sideshots follow the
                // setup they belong to.
                case "SS":
                    // Handled outside of this loop
                    break;
                case "TB":
                    this.Convert_TB();
                    break;
                case "T":
                    this.Convert_T();
                    break;
                case "TE":
                    this.Convert_TE();
                    break;
                default:
                    // Not yet supported
                    object[] unsupportedCommentRow = new object[this.DATDataTable.Columns.Count];
                    // An unknown code produces an FBK comment row naming it rather than stopping
                    // the conversion.
                    unsupportedCommentRow[0] = "!";
                    unsupportedCommentRow[1] = "DAT data code " + this.RowCurrentDAT[0].ToString() + " is unsupported";
                    AddRow(unsupportedCommentRow);
                    break;
            }
        }

        /// <summary>
        /// Copies the DAT comment's remaining cells unchanged after a "!" code.
        /// </summary>
        private void Convert_Comment()
        {
            object[] commentRow = new object[this.DATDataTable.Columns.Count];
            commentRow[0] = "!";
            for (int i = 1; i <= this.DATDataTable.Columns.Count - 1; i++)
            {
                if (this.RowCurrentDAT[i] == null)
                {
                    break;
                }
                commentRow[i] = this.RowCurrentDAT[i];
            }
            AddRow(commentRow);
        }

        /// <summary>
        /// Writes one coordinate row: NEZ with an elevation in 3D, or NE without one, followed by
        /// the descriptor.
        /// </summary>
        private void Convert_C()
        {
            #region Create FBK row

            object[] FBKRow_Coordinate = new object[this.DATDataTable.Columns.Count];
            #region Set data code
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                FBKRow_Coordinate[0] = "NEZ";
            }
            else
            {
                FBKRow_Coordinate[0] = "NE";
            }
            #endregion Set data code
            #region Set station name
            FBKRow_Coordinate[1] = this.RowCurrentDAT[1];
            #endregion Set station name
            // FBK always receives north before east. NorthEast copies cells 2 and 3 as they are,
            // and any other order swaps them; for example, "C P1 500 200" becomes "NE P1 200 500".
            switch (this.CoordinateOrder)
            {
                case StarNetCoordinateOrder.NorthEast:
                    FBKRow_Coordinate[2] = this.RowCurrentDAT[2];
                    FBKRow_Coordinate[3] = this.RowCurrentDAT[3];
                    break;
                default:
                    FBKRow_Coordinate[2] = this.RowCurrentDAT[3];
                    FBKRow_Coordinate[3] = this.RowCurrentDAT[2];
                    break;
            }
            int descriptorIndex;
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                #region Set Elevation cell
                FBKRow_Coordinate[4] = this.RowCurrentDAT[4];
                #endregion Set Elevation cell
                descriptorIndex = 5;
            }
            else
            {
                descriptorIndex = 4;
            }
            #region Set descriptor
            // The descriptor follows the last coordinate: cell 5 when an elevation is present,
            // otherwise cell 4.
            FBKRow_Coordinate[descriptorIndex] = this.FindDescriptor(this.RowCurrentDAT);
            #endregion Set descriptor
            AddRow(FBKRow_Coordinate);

            #endregion Create FBK row
        }

        private void Convert_M()
        {
            // M   1560   (AngleDataMGDStationOrder)2.444927   346.429298   -1.26
            object[] FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            // Cell 1 holds three names joined by '-'. For "A-B-C", AtFromTo gives station A and
            // backsight B, FromAtTo gives station B and backsight A, and C is always the
            // foresight. Fewer than three names makes index 2 below throw.
            string[] angleDataStationSplit = SplitAngleDataStationOrder(this.RowCurrentDAT[1].ToString());
            switch (this.AngleDataStationOrder)
            {
                case StarNetAngleDataStationOrder.AtFromTo:
                    this.StationCurrent = angleDataStationSplit[0];
                    this.BacksightCurrent = angleDataStationSplit[1];
                    break;
                default:
                    this.StationCurrent = angleDataStationSplit[1];
                    this.BacksightCurrent = angleDataStationSplit[0];
                    break;
            }
            // Set Instrument and eventual Target Height
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                // Takes the heights only if this row has a "hi/ht" cell; otherwise the previous
                // heights stay.
                this.SetInstrumentAndTargetHeight(this.RowCurrentDAT);
            }
            #region Create STN row
            FBKRow_AngleDistance[0] = "STN";
            FBKRow_AngleDistance[1] = this.StationCurrent;
            int descriptorIndex = 2;
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                FBKRow_AngleDistance[2] = this.HeightInstrument;
                descriptorIndex = 3;
            }
            AddRow(FBKRow_AngleDistance);
            #endregion STN row
            #region Create PRISM Row
            // Writes a PRISM row in 3D only, carrying the current target height.
            AddPrismHeightRow();
            #endregion Create PRISM Row
            #region Create BS row
            FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = "BS";
            FBKRow_AngleDistance[1] = this.BacksightCurrent;
            AddRow(FBKRow_AngleDistance);
            #endregion Create BS row
            #region Create Observation Row
            FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            // The observation row holds the code, the foresight name, the converted horizontal
            // angle, the distance copied as text, and then the zenith angle or vertical distance.
            FBKRow_AngleDistance[0] = this.GetFBKAngleDistanceCode();
            FBKRow_AngleDistance[1] = angleDataStationSplit[2];
            FBKRow_AngleDistance[2] = this.ConvertDATAngleToFBKAngle(this.RowCurrentDAT[2].ToString());
            FBKRow_AngleDistance[3] = this.RowCurrentDAT[3];
            string zenithAngleOrVertDist = this.GetZenithAngleOrVertDist(this.RowCurrentDAT[4].ToString(), out descriptorIndex);
            FBKRow_AngleDistance[4] = zenithAngleOrVertDist;
            // In 2D GetZenithAngleOrVertDist returns null with index 4, so the descriptor is
            // written into cell 4 over that null.
            FBKRow_AngleDistance[descriptorIndex] = this.FindDescriptor(this.RowCurrentDAT);
            AddRow(FBKRow_AngleDistance);
            #endregion Create Observation Row
            // The sideshots taken from this setup follow it.
            Convert_SS();
        }

        private void Convert_P()
        {
            object[] FBKRow_Coordinate = new object[this.DATDataTable.Columns.Count];

            // Both latitude and longitude pass through the same dash-to-dotted conversion as
            // horizontal angles.
            FBKRow_Coordinate[0] = "LAT LONG";
            FBKRow_Coordinate[1] = this.RowCurrentDAT[1];
            FBKRow_Coordinate[2] = this.ConvertDATAngleToFBKAngle(this.RowCurrentDAT[2].ToString());
            FBKRow_Coordinate[3] = this.ConvertDATAngleToFBKAngle(this.RowCurrentDAT[3].ToString());
            
            int descriptorIndex;
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                // In 3D cell 4 is written as "0", and the elevation from DAT cell 4 goes into a
                // separate MOD ELEV row for the same point after this one.
                FBKRow_Coordinate[4] = "0";
                descriptorIndex = 5;
            }
            else
            {
                descriptorIndex = 4;
            }
            FBKRow_Coordinate[descriptorIndex] = this.FindDescriptor(this.RowCurrentDAT);
            AddRow(FBKRow_Coordinate);

            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                FBKRow_Coordinate = new object[this.DATDataTable.Columns.Count];

                FBKRow_Coordinate[0] = "MOD ELEV";
                FBKRow_Coordinate[1] = this.RowCurrentDAT[1];
                FBKRow_Coordinate[2] = this.RowCurrentDAT[4];
                AddRow(FBKRow_Coordinate);
            }
        }

        /// <summary>
        /// Relies on StationCurrent and BacksightCurrent still describing the setup just written,
        /// so callers must run it before moving that state on.
        /// </summary>
        private void Convert_SS()
        {
            string[] angleDataStationSplit;
            int descriptorIndex;
            object[] FBKRow_AngleDistance;
            // Scans the whole DAT table on every call, so an SS row is matched wherever it sits in
            // the file; it is written after the first setup it matches only.
            foreach (DataRow dr in this.DATDataTable.Rows)
            {
                if (dr[0].ToString() == "SS" && !this.SideshotsWritten.Contains(dr))
                {
                    angleDataStationSplit = SplitAngleDataStationOrder(dr[1].ToString());
                    // Only AtFromTo and FromAtTo are tested, so for any other station order no SS
                    // row matches.
                    if ((angleDataStationSplit[0] == this.StationCurrent && angleDataStationSplit[1] == this.BacksightCurrent && this.AngleDataStationOrder == StarNetAngleDataStationOrder.AtFromTo)
                        ||
                         (angleDataStationSplit[0] == this.BacksightCurrent && angleDataStationSplit[1] == this.StationCurrent && this.AngleDataStationOrder == StarNetAngleDataStationOrder.FromAtTo))
                    {
                        // Create PRISM row if necessary
                        if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
                        {
                            // A PRISM row is emitted only when the sideshot has its own "hi/ht"
                            // cell. Its heights then stay in effect for later rows.
                            if (this.SetInstrumentAndTargetHeight(dr))
                            {
                                this.AddPrismHeightRow();
                            }
                        }
                        FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
                        // Built like the setup's observation row, with the foresight, angle,
                        // distance and descriptor taken from the SS row.
                        FBKRow_AngleDistance[0] = this.GetFBKAngleDistanceCode();
                        FBKRow_AngleDistance[1] = angleDataStationSplit[2];
                        FBKRow_AngleDistance[2] = this.ConvertDATAngleToFBKAngle(dr[2].ToString());
                        FBKRow_AngleDistance[3] = dr[3];
                        FBKRow_AngleDistance[4] = this.GetZenithAngleOrVertDist(dr[4].ToString(), out descriptorIndex);
                        FBKRow_AngleDistance[descriptorIndex] = this.FindDescriptor(dr);
                        AddRow(FBKRow_AngleDistance);
                        // Recorded so that later setups with the same station and backsight skip
                        // this row.
                        this.SideshotsWritten.Add(dr);
                    }
                }
            }
        }

        /// <summary>
        /// TB writes no rows. It looks ahead to the first following T row for the occupied station,
        /// its descriptor and, in 3D, its heights, and makes the TB point the backsight. With no T row after it,
        /// the station stays as it was.
        /// </summary>
        private void Convert_TB()
        {
            // Stops at the first T row only; TE and other codes between are passed over.
            for (int i = this.DATRowIndexCurrent + 1; i <= this.DATDataTable.Rows.Count - 1; i++)
            {
                if (this.DATDataTable.Rows[i][0].ToString() == "T")
                {
                    this.StationCurrent = this.DATDataTable.Rows[i][1].ToString();
                    this.StationDescriptorCurrent = FindDescriptor(this.DATDataTable.Rows[i]);
                    if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
                    {
                        this.SetInstrumentAndTargetHeight(this.DATDataTable.Rows[i]);
                    }
                    break;
                }
            }
            this.BacksightCurrent = this.RowCurrentDAT[1].ToString();
        }

        /// <summary>
        /// Writes the setup at the current station, then an observation to the point named by the
        /// next T or TE row, then advances along the traverse. For TB A, T B, T C and TE D: TB sets
        /// station B and backsight A. T B writes STN B, BS A and an observation to C, then moves to
        /// station C with backsight B. T C writes STN C, BS B and an observation to D.
        /// </summary>
        private void Convert_T()
        {
            int descriptorIndex;
            DataRow nextTargetDataRow = null;
            #region Create STN row
            object[] FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = "STN";
            FBKRow_AngleDistance[1] = this.StationCurrent;
            descriptorIndex = 2;
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                FBKRow_AngleDistance[2] = this.HeightInstrument;
                descriptorIndex = 3;
            }
            FBKRow_AngleDistance[descriptorIndex] = this.StationDescriptorCurrent;
            AddRow(FBKRow_AngleDistance);
            #endregion Create STN row
            #region Create PRISM Row
            AddPrismHeightRow();
            #endregion Create PRISM Row
            #region Create BS row
            FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = "BS";
            FBKRow_AngleDistance[1] = this.BacksightCurrent;
            AddRow(FBKRow_AngleDistance);
            #endregion Create BS row
            #region Create Observation Row

            FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = this.GetFBKAngleDistanceCode();
            // A T row must be followed by a T or TE row, which supplies both the foresight name
            // and the descriptor below.
            for (int i = this.DATRowIndexCurrent + 1; i <= this.DATDataTable.Rows.Count - 1; i++)
            {
                if (this.DATDataTable.Rows[i][0].ToString() == "T" || this.DATDataTable.Rows[i][0].ToString() == "TE")
                {
                    nextTargetDataRow = this.DATDataTable.Rows[i];
                    FBKRow_AngleDistance[1] = nextTargetDataRow[1].ToString();
                    break;
                }
            }
            // Angle, distance and vertical value come from this T row; only the name and
            // descriptor come from the target row.
            FBKRow_AngleDistance[2] = this.ConvertDATAngleToFBKAngle(this.RowCurrentDAT[2].ToString());
            FBKRow_AngleDistance[3] = this.RowCurrentDAT[3];
            string zenithAngleOrVertDist = this.GetZenithAngleOrVertDist(this.RowCurrentDAT[4].ToString(), out descriptorIndex);
            FBKRow_AngleDistance[4] = zenithAngleOrVertDist;
            FBKRow_AngleDistance[descriptorIndex] = this.FindDescriptor(nextTargetDataRow);
            AddRow(FBKRow_AngleDistance);

            #endregion Create Observation Row
            #region Set Station and instrument height
            // Must run before the state changes below, since Convert_SS matches on the setup just
            // written.
            Convert_SS();
            #endregion Set Station and instrument height
            #region Set BackSight
            // The foresight becomes the next occupied station and this T point the next backsight.
            // The target row's "hi/ht" cell, if any, sets the heights for that setup.
            this.SetInstrumentAndTargetHeight(nextTargetDataRow);
            this.StationCurrent = FBKRow_AngleDistance[1].ToString();
            this.StationDescriptorCurrent = FindDescriptor(nextTargetDataRow);
            this.BacksightCurrent = this.RowCurrentDAT[1].ToString();
            #endregion Set BackSight
        }

        /// <summary>
        /// Writes STN and BS for the final setup with no PRISM or observation row, then a comment
        /// naming the end point and any matching sideshots.
        /// </summary>
        private void Convert_TE()
        {
            #region Create STN row
            object[] FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = "STN";
            FBKRow_AngleDistance[1] = this.StationCurrent;
            // In 3D the instrument height comes first, as in Convert_T.
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                FBKRow_AngleDistance[2] = this.HeightInstrument;
            }
            FBKRow_AngleDistance[this.AdjustmentType == StarNetAdjustmentType.ThreeD ? 3 : 2] = this.StationDescriptorCurrent;
            AddRow(FBKRow_AngleDistance);
            #endregion Create STN Row
            #region Create BS row
            FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = "BS";
            FBKRow_AngleDistance[1] = this.BacksightCurrent;
            AddRow(FBKRow_AngleDistance);
            #endregion Create BS row
            #region Create Comment Row
            FBKRow_AngleDistance = new object[this.DATDataTable.Columns.Count];
            FBKRow_AngleDistance[0] = "!";
            FBKRow_AngleDistance[1] = "Traverse ended at";
            FBKRow_AngleDistance[2] = this.RowCurrentDAT[1];
            AddRow(FBKRow_AngleDistance);
            #endregion Create Comment Row
            #region Set Station and instrument height
            Convert_SS();
            #endregion Set Station and instrument height
        }

        #endregion

        /// <summary>
        /// Every FBK row is appended here, so rows appear in the order the conversion steps call
        /// it.
        /// </summary>
        private void AddRow(object[] rowArray)
        {
            this.RowCurrentFBK = this.FBKDataTable.NewRow();
            this.RowCurrentFBK.ItemArray = rowArray;
            this.FBKDataTable.Rows.Add(this.RowCurrentFBK);
        }

        /// <summary>
        /// FeetUS maps to USFOOT, FeetInt to FOOT, and any other linear unit to METER. The angular
        /// field is DMS for every unit choice.
        /// </summary>
        private void SetFBKUnits()
        {
            #region Create Units row
            object[] FBKRow_Units = new object[this.DATDataTable.Columns.Count];
            FBKRow_Units[0] = "UNITS";
            switch (this.LinearUnit)
            {
                case StarNetLinearUnit.FeetUS:
                    FBKRow_Units[1] = "USFOOT";
                    break;
                case StarNetLinearUnit.FeetInt:
                    FBKRow_Units[1] = "FOOT";
                    break;
                default:
                    FBKRow_Units[1] = "METER";
                    break;
            }

            FBKRow_Units[2] = "DMS";
            AddRow(FBKRow_Units);
            #endregion Create Units row
        }

        private void SetScaleFactor()
        {
            #region Create Scale factor row
            object[] FBKRow_Scale = new object[this.DATDataTable.Columns.Count];
            FBKRow_Scale[0] = "SCALE FACTOR";
            FBKRow_Scale[1] = this.ScaleFactor;
            AddRow(FBKRow_Scale);
            #endregion Create Scale factor row
        }

        /// <summary>
        /// In 3D, SlopeDistZenith gives "AD VA" and any other type gives "AD VD"; in 2D the code is
        /// "AD".
        /// </summary>
        private string GetFBKAngleDistanceCode()
        {
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                if (this.DistVertDataType == StarNetDistVertDataType.SlopeDistZenith)
                {
                    return "AD VA";
                }
                else
                {
                    return "AD VD";
                }
            }
            else
            {
                return "AD";
            }
        }

        /// <summary>
        /// Gets zenith angle if needed and returns in out variable the 0 baseed cell index number where the descriptor should be written
        /// </summary>
        /// <param name="cellValue"></param>
        /// <param name="index"></param>
        /// <returns>Zenith Angle</returns>
        private string GetZenithAngleOrVertDist(string cellValue, out int index)
        {
            string retvalue;
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                #region Set Zenith / VertDist
                // Zenith angles go through the same conversion as horizontal ones, so "90-15-30"
                // becomes "90.1530"; vertical distances are copied as text.
                if (this.DistVertDataType == StarNetDistVertDataType.SlopeDistZenith)
                {
                    retvalue = this.ConvertDATAngleToFBKAngle(cellValue);
                }
                else
                {
                    retvalue = cellValue;
                }
                index = 5;
                #endregion Set Zenith / VertDist
            }
            else
            {
                index = 4;
                retvalue = null;
            }
            return retvalue;
        }

        /// <summary>
        /// Grabs the descriptor if one is found in the DATADatatable
        /// </summary>
        /// <param name="row"></param>
        /// <returns></returns>
        private string FindDescriptor(DataRow row)
        {
            string cellValue;
            string retval = null;
            // Only the last column is read. A value starting with ' or " loses that first mark, so
            // "'IRON PIN" gives "IRON PIN". Any other value gives null.
            if (row[this.DATDataTable.Columns.Count - 1] != null)
            {
                cellValue = row[this.DATDataTable.Columns.Count - 1].ToString();
                if (cellValue.StartsWith("'") || cellValue.StartsWith("\""))
                {
                    retval = cellValue.Substring(1);
                }
            }
            return retval;
        }

        /// <summary>
        /// Turns a dash-separated D-M-S string into the dotted D.MMSS form. For example,
        /// "346-25-45.5" becomes "346.25455": the degrees are kept, and every dash and dot after
        /// them is dropped.
        /// </summary>
        private string ConvertDATAngleToFBKAngle(string DATAngle)
        {
            int index;
            string degrees;
            string minutes;
            string retValue;
            string angleToCheck;
            bool isNegative = false;
            // Temporarily set for a negative angle to calculate
            if (DATAngle.StartsWith("-"))
            {
                angleToCheck = DATAngle.Substring(1);
                isNegative = true;
            }
            else
            {
                angleToCheck = DATAngle;
            }
            if (angleToCheck.Contains("-"))
            {
                index = angleToCheck.IndexOf("-");
                degrees = angleToCheck.Substring(0, index);
                minutes = angleToCheck.Substring(index);
                minutes = minutes.Replace("-", "");
                minutes = minutes.Replace(".", "");
                retValue = degrees + "." + minutes;
            }
            else
            {
                // A value with no separator, such as "2.444927", is returned unchanged.
                retValue = angleToCheck;
            }
            if (isNegative)
            {
                return "-" + retValue;
            }
            else
            {
                return retValue;
            }
        }

        /// <summary>
        /// Finds the first cell before the last column that contains '/', and splits it into
        /// instrument and target height, so "1.5/1.8" gives 1.5 and 1.8. It returns false, leaving
        /// both heights unchanged, for a null row or when no such cell exists.
        /// </summary>
        private bool SetInstrumentAndTargetHeight(DataRow row)
        {
            if (row == null)
            {
                return false;
            }
            else
            {
                bool retval = false;
                char[] splitChars = { '/' };
                for (int i = 0; i <= DATDataTable.Columns.Count - 2; i++)
                {
                    if (row[i].ToString().Contains("/"))
                    {
                        string[] heights = row[i].ToString().Split(splitChars);
                        this.HeightInstrument = heights[0];
                        this.HeightTarget = heights[1];
                        retval = true;
                        break;
                    }
                }
                return retval;
            }
        }

        private void AddPrismHeightRow()
        {
            if (this.AdjustmentType == StarNetAdjustmentType.ThreeD)
            {
                object[] FBKRow_PrismHeight = new object[this.DATDataTable.Columns.Count];
                FBKRow_PrismHeight[0] = "PRISM";
                FBKRow_PrismHeight[1] = this.HeightTarget;
                AddRow(FBKRow_PrismHeight);
            }
        }

        /// <summary>
        /// Empty parts are dropped, so "A--B-C" still gives A, B and C.
        /// </summary>
        private string[] SplitAngleDataStationOrder(string angleDataStationOrder)
        {
            char[] splitChars = { '-' };
            return angleDataStationOrder.Split(splitChars, StringSplitOptions.RemoveEmptyEntries);
        }
    }
}
