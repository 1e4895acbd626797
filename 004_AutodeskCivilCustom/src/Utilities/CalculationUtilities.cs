using System;
using System.Globalization;
using Autodesk.AECC.Interop.Land;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// Plain calculations of the reports: distances, number checks and degree formats.
    /// </summary>
    public static class CalculationUtilities
    {
        public static double Distance2D(double x1, double y1, double x2, double y2)
        {
            return Math.Sqrt((x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1));
        }

        /// <summary>
        /// True when the text is a number of zero or more in the current culture.
        /// </summary>
        public static bool IsPositiveNumber(string text)
        {
            double value;
            return double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out value) && value >= 0;
        }

        /// <summary>
        /// Decimal degrees as degrees, minutes and seconds. The precision counts the digits after the
        /// degrees as in DDD.MMSS, so 4 gives whole seconds and 6 two decimals of a second. The format
        /// picks DDD.MMSS, DDD MM SS or (otherwise) DDD°MM'SS".
        /// Example: 45.5125 at precision 4 gives 45°30'45".
        /// </summary>
        public static string DDtoDMS(double degrees, int precision, AeccFormatType format)
        {
            int secondDigits = Math.Max(0, precision - 4);
            string sign = degrees < 0 ? "-" : "";
            double seconds = Math.Round(Math.Abs(degrees) * 3600, secondDigits);
            double wholeDegrees = Math.Floor(seconds / 3600);
            seconds -= wholeDegrees * 3600;
            double minutes = Math.Floor(seconds / 60);
            seconds = Math.Round(seconds - minutes * 60, secondDigits);
            string secondText = seconds.ToString((secondDigits > 0 ? "00." + new string('0', secondDigits) : "00"), CultureInfo.CurrentCulture);
            switch (format)
            {
                case AeccFormatType.aeccFormatDecimalDegreeMinuteSecond:
                    return sign + wholeDegrees + CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
                        + minutes.ToString("00") + secondText.Replace(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, "");
                case AeccFormatType.aeccFormatDegreeMinuteSecondSpaced:
                    return sign + wholeDegrees + " " + minutes.ToString("00") + " " + secondText;
                default:
                    return sign + wholeDegrees + "°" + minutes.ToString("00") + "'" + secondText + "\"";
            }
        }
    }
}
