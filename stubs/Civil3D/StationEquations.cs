// Stand-in for the station equations of Civil 3D alignments and the equated station text: an equation at a
// raw station sets the station shown from there on (increasing or decreasing). Equations are child lines
// `StationEquation` of their alignment.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Civil3DStandIn;

namespace Autodesk.Civil.Land
{
    public enum StationEquationType { Increasing = 0, Decreasing = 1 }
}

namespace Autodesk.Civil.Land.DatabaseServices
{
    using Autodesk.AECC.Interop.Land;
    using Autodesk.Civil.Land;

    public class StationEquation
    {
        [Dwg] public double RawStationBack { get; set; }
        [Dwg] public double StationBack { get; set; }
        [Dwg] public double StationAhead { get; set; }
        [Dwg] public StationEquationType EquationType { get; set; }
    }

    public class StationEquationCollection : IEnumerable
    {
        private readonly List<StationEquation> items;
        internal StationEquationCollection(List<StationEquation> e) { items = e; }
        public int Count => items.Count;
        public StationEquation this[int index] => items[index];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public partial class Alignment
    {
        [Dwg] internal List<StationEquation> stationEquations = new List<StationEquation>();
        [Dwg] public string Description { get; set; } = "";

        public StationEquationCollection StationEquations => new StationEquationCollection(stationEquations);

        /// <summary>The regions of the alignment: (raw start, equated start, +1 or -1), in raw order.</summary>
        internal IEnumerable<Tuple<double, double, int>> StationRegions()
        {
            yield return Tuple.Create(double.MinValue, 0.0, 1);
            foreach (var e in stationEquations.OrderBy(q => q.RawStationBack))
                yield return Tuple.Create(e.RawStationBack, e.StationAhead, e.EquationType == StationEquationType.Decreasing ? -1 : 1);
        }

        /// <summary>The station shown at a raw station: counted on from the last equation before it.</summary>
        public double GetStationWithEquations(double rawStation)
        {
            var r = StationRegions().Last(q => q.Item1 <= rawStation);
            return r.Item1 == double.MinValue ? rawStation : r.Item2 + r.Item3 * (rawStation - r.Item1);
        }

        /// <summary>The station shown at a raw station as text: hundreds (imperial) or thousands (metric),
        /// the drawing's delimiter, then the rest at the station precision, e.g. 12+34.50.</summary>
        public string GetStationStringWithEquations(double rawStation)
        {
            var settings = new Autodesk.Civil.Settings.SettingsRoot(database).DrawingSettings.AmbientSettings;
            var station = GetStationWithEquations(rawStation);
            double unit = settings.DrawingUnits == AeccDrawingUnitType.aeccImperial ? 100 : 1000;
            var precision = settings.StationPrecision;
            var rounded = Math.Round(Math.Abs(station), precision);
            var major = Math.Floor(rounded / unit);
            var minor = (rounded - major * unit).ToString((unit == 100 ? "00" : "000") + (precision > 0 ? "." + new string('0', precision) : ""), CultureInfo.CurrentCulture);
            string delimiter;
            switch (settings.StationDelimiter)
            {
                case AeccStationDelimiterCharacterType.aeccCharacterMinus: delimiter = "-"; break;
                case AeccStationDelimiterCharacterType.aeccCharacterPipe: delimiter = "|"; break;
                case AeccStationDelimiterCharacterType.aeccCharacterUnderscore: delimiter = "_"; break;
                case AeccStationDelimiterCharacterType.aeccCharacterSpace: delimiter = " "; break;
                default: delimiter = "+"; break;
            }
            return (station < 0 ? "-" : "") + major + delimiter + minor;
        }
    }
}
