/*
 * Turns a station typed as text into a raw station value on an alignment, along with the equated
 * station text for that value. The constructor reads the drawing's ambient station settings and
 * strips the delimiter from the text before parsing it. When the alignment has station equations,
 * it passes the value through StationEquationForm. It then checks the result against the start and
 * end stations at display precision. Any failure shows a message and leaves RawStation at -999999
 * with an empty EquatedStation, so callers test RawStation for that value rather than catching an
 * exception.
 */
using Autodesk.AECC.Interop.Land;
using Autodesk.Civil.Land.DatabaseServices;
using System;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// Converts a Station string to a double (raw station) 
    /// </summary>
    public class StationStringToRaw
    {
        internal Alignment Alignment { get; set; }
        internal double RawStation { get; set; }
        internal string EquatedStation { get; set; }
        /// <summary>
        /// Uses the alignment's own starting and ending stations as the allowed range.
        /// </summary>
        internal StationStringToRaw(string stationAsString, Alignment alignment)
            : this(stationAsString, alignment, alignment.StartingStation, alignment.EndingStation)
        {                           
        }      
        internal StationStringToRaw(string stationAsString, Alignment alignment, double startStation, double endStation)
        {
            Alignment = alignment;

            // The same settings object serves both the delimiter lookup during parsing and the
            // rounding precision in the range check below.
            IAeccSettingsStation settingsStation = InitC3DCOM.AeccDb.Settings.AlignmentSettings.AmbientSettings.StationSettings;

            // Any parse failure lands in the catch, such as text that is not a number once the
            // delimiter is removed, or a null string failing at Replace.
            try
            {
                RawStation = this.GetStationAsDouble(stationAsString, settingsStation);
            }
            catch
            {
                System.Windows.Forms.MessageBox.Show(LocalizedStrings.HorizontalAlignmentReport_Msg_NotValidStation);
                // -999999 marks an invalid station, and the range check below also tests for it.
                RawStation = -999999;
                EquatedStation = "";
                return;
            }


            // Equations are consulted only when the alignment has at least one; otherwise the
            // parsed value is used as the raw station unchanged.
            if (Alignment.StationEquations.Count > 0)
            {
                StationEquationForm stationForward = new StationEquationForm(RawStation, alignment);
                RawStation = stationForward.ReturnRawStation;
            }

            // Both sides are rounded to the station display precision. This stops a value that
            // shows as equal to the start or end station from being rejected over tiny
            // floating-point differences. A station no equation region shows is refused too.
            if (RawStation == -999999 || 
                (Math.Round(RawStation, settingsStation.Precision.Value) < Math.Round(startStation, settingsStation.Precision.Value) || 
                Math.Round(RawStation, settingsStation.Precision.Value) > Math.Round(endStation, settingsStation.Precision.Value)))
            {
                System.Windows.Forms.MessageBox.Show(LocalizedStrings.HorizontalAlignmentReport_Msg_NotValidStation);
                RawStation = -999999;
                EquatedStation = "";
                return;
            }

            // The equated text is built from the final raw value, so it reflects any equation
            // mapping applied above.
            if (RawStation != -999999)
                EquatedStation = alignment.GetStationStringWithEquations(RawStation);
            else
                EquatedStation = "";
 
        }


        /// <summary>
        /// Maps the configured delimiter character to its literal text, strips it from the input,
        /// and parses the rest as a double.
        /// </summary>
        private double GetStationAsDouble(string equaStation, IAeccSettingsStation settingsStation)
        {
            string convertStation = null;

            // A null settings argument falls back to the ambient station settings, the same source
            // the constructor reads.
            if (settingsStation == null)
                settingsStation = InitC3DCOM.AeccDb.Settings.AlignmentSettings.AmbientSettings.StationSettings;


            // "+" is also what the default branch of the switch gives for an unlisted delimiter
            // type.
            string stationDelimiter = null;
            stationDelimiter = "+";

            // Before parsing, the delimiter is stripped out, so with "+" the text "12+34.50"
            // becomes "1234.50". Pipe maps to "|".
            switch (settingsStation.StationDelimiterCharacter.Value)
            {
                case AeccStationDelimiterCharacterType.aeccCharacterPlus:
                    stationDelimiter = "+";
                    break;
                case AeccStationDelimiterCharacterType.aeccCharacterMinus:
                    stationDelimiter = "-";
                    break;
                case AeccStationDelimiterCharacterType.aeccCharacterPipe:
                    stationDelimiter = "|";
                    break;
                case AeccStationDelimiterCharacterType.aeccCharacterUnderscore:
                    stationDelimiter = "_";
                    break;
                case AeccStationDelimiterCharacterType.aeccCharacterSpace:
                    stationDelimiter = " ";
                    break;
                default:
                    stationDelimiter = "+";
                    break;
            }

            // Every occurrence is removed, not only the first, so "1+23+4" becomes "1234".
            convertStation = equaStation.Replace(stationDelimiter, "");

            // Parses with the current culture's number format; text that is not a number throws,
            // and the constructor's catch handles it.
            return System.Convert.ToDouble(convertStation);

        }



    }
}
