// Stand-in for AutoCAD's unit conversions: angles to and from AutoCAD's text forms (decimal degrees, 45d30'15",
// surveyor's bearings N 45d30'15" E) and the factors between drawing units.
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum UnitsValue
    {
        Undefined = 0, Inches = 1, Feet = 2, Miles = 3, Millimeters = 4, Centimeters = 5, Meters = 6, Kilometers = 7,
        MicroInches = 8, Mils = 9, Yards = 10, Angstroms = 11, Nanometers = 12, Microns = 13, Decimeters = 14
    }
}

namespace Autodesk.AutoCAD.Runtime
{
    public enum AngularUnitFormat { Degrees = 0, DegreesMinutesSeconds = 1, Gradians = 2, Radians = 3, Surveyor = 4, Current = -1 }

    public static class Converter
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        /// <summary>
        /// An angle in radians as AutoCAD writes it: decimal degrees with the precision's decimals; d, ' and " for
        /// degrees/minutes/seconds (precision 0 degrees, 1-2 minutes, 3-4 seconds, more: decimals of seconds);
        /// surveyor's bearings "N 45d30'15" E" (or just N, E, S, W on the axes). Angles are taken modulo 360°.
        /// </summary>
        public static string AngleToString(double value, AngularUnitFormat format, int precision)
        {
            var deg = value * 180 / Math.PI % 360;
            if (deg < 0) deg += 360;
            switch (format)
            {
                case AngularUnitFormat.Radians: return (deg * Math.PI / 180).ToString("F" + precision, Inv) + "r";
                case AngularUnitFormat.Gradians: return (deg / 0.9).ToString("F" + precision, Inv) + "g";
                case AngularUnitFormat.DegreesMinutesSeconds: return Dms(deg, precision);
                case AngularUnitFormat.Surveyor:
                    var azimuth = (450 - deg) % 360;
                    string a = Dms(azimuth % 90, precision);
                    if (Dms(0, precision) == a || Dms(90, precision) == a)
                    {
                        var cardinal = Math.Round(azimuth / 90) % 4;
                        return new[] { "N", "E", "S", "W" }[(int)cardinal];
                    }
                    var quadrant = (int)(azimuth / 90);
                    var inQuadrant = quadrant % 2 == 0 ? azimuth - quadrant * 90 : (quadrant + 1) * 90 - azimuth;
                    return (quadrant == 0 || quadrant == 3 ? "N " : "S ") + Dms(inQuadrant, precision) + (quadrant < 2 ? " E" : " W");
                // Current also lands here and gives decimal degrees, where AutoCAD uses the
                // drawing's current angle format.
                default: return deg.ToString("F" + precision, Inv);
            }
        }

        private static string Dms(double deg, int precision)
        {
            if (precision <= 0) return Math.Round(deg).ToString(Inv) + "d";
            if (precision <= 2)
            {
                var minutes = Math.Round(deg * 60);
                return Math.Floor(minutes / 60).ToString(Inv) + "d" + (minutes % 60).ToString(Inv) + "'";
            }
            var decimals = Math.Min(precision - 4, 8);
            var seconds = Math.Round(deg * 3600, Math.Max(decimals, 0));
            var d = Math.Floor(seconds / 3600 + 1e-12); var m = Math.Floor((seconds - d * 3600) / 60 + 1e-12); var s = seconds - d * 3600 - m * 60;
            return d.ToString(Inv) + "d" + m.ToString(Inv) + "'" + Math.Max(s, 0).ToString(decimals > 0 ? "F" + decimals : "0", Inv) + "\"";
        }

        /// <summary>Reads an angle in degrees ("45.5", "45d30'15"", "45d", "-10d30'"), or a surveyor's bearing, to radians.</summary>
        public static double StringToAngle(string value, AngularUnitFormat unitType)
        {
            // unitType only reaches the recursive call, so any format passed reads the same text:
            // decimal degrees, the d ' " forms or a bearing. Text ending in r or g is rejected,
            // whereas AutoCAD reads the text in the format it is given.
            var s = value.Trim().Replace(" ", "");
            var bearing = Regex.Match(s, @"^([NS])(.*?)([EW])$", RegexOptions.IgnoreCase);
            if (bearing.Success)
            {
                var a = StringToAngle(bearing.Groups[2].Value, AngularUnitFormat.DegreesMinutesSeconds);
                bool n = char.ToUpperInvariant(s[0]) == 'N', e = char.ToUpperInvariant(s[s.Length - 1]) == 'E';
                return (n ? 90 : 270) * Math.PI / 180 + (n == e ? -a : a);
            }
            var negative = s.StartsWith("-");
            var body = negative ? s.Substring(1) : s;
            var parts = Regex.Matches(body, @"(\d+\.?\d*|\.\d+)([dD'""]?)");
            var used = 0; double deg = 0;
            foreach (Match p in parts)
            {
                if (p.Index != used || (p.Groups[2].Value.Length == 0 && p.Index > 0)) break;
                used += p.Length;
                var v = double.Parse(p.Groups[1].Value, Inv);
                deg += p.Groups[2].Value == "'" ? v / 60 : p.Groups[2].Value == "\"" ? v / 3600 : v;
            }
            if (body.Length == 0 || used != body.Length) throw new Exception(ErrorStatus.InvalidInput, "Invalid angle: " + value);
            return (negative ? -deg : deg) * Math.PI / 180;
        }
    }

    public static class UnitsConverter
    {
        /// <summary>Metres per unit.</summary>
        private static double Metres(UnitsValue u)
        {
            switch (u)
            {
                case UnitsValue.Inches: return 0.0254;
                case UnitsValue.Feet: return 0.3048;
                case UnitsValue.Miles: return 1609.344;
                case UnitsValue.Millimeters: return 0.001;
                case UnitsValue.Centimeters: return 0.01;
                case UnitsValue.Meters: return 1;
                case UnitsValue.Kilometers: return 1000;
                case UnitsValue.MicroInches: return 0.0254e-6;
                case UnitsValue.Mils: return 0.0254e-3;
                case UnitsValue.Yards: return 0.9144;
                case UnitsValue.Angstroms: return 1e-10;
                case UnitsValue.Nanometers: return 1e-9;
                case UnitsValue.Microns: return 1e-6;
                case UnitsValue.Decimeters: return 0.1;
                default: return 1;
            }
        }

        /// <summary>The factor that turns a length in one unit into the other: Meters to Feet is 3.28084.</summary>
        public static double GetConversionFactor(UnitsValue from, UnitsValue to) => Metres(from) / Metres(to);
    }
}
