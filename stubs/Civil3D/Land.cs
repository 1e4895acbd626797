// Stand-in for the Civil 3D land objects: sites; alignments of lines and arcs (stations, station/offset, point
// location) and their superelevation critical stations; profiles of PVIs with symmetric parabolas; feature lines;
// sample line groups with their sample lines and sections.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Civil3DStandIn;

namespace Autodesk.Civil.Land
{
    /// <summary>The cross segments of a superelevation critical station: inside 0 to 3, outside 256 to 259.</summary>
    public enum SuperelevationCrossSegmentType
    {
        InsideSegment0 = 0, InsideSegment1 = 1, InsideSegment2 = 2, InsideSegment3 = 3,
        OutsideSegment0 = 256, OutsideSegment1 = 257, OutsideSegment2 = 258, OutsideSegment3 = 259
    }

    public enum SuperelevationCriticalStationType
    {
        Unknown = 0, StartOfTransition = 1, EndOfTransition = 2, LevelCrown = 3, ReverseCrown = 4, FullSuper = 5
    }
}

namespace Autodesk.Civil.Land.DatabaseServices
{
    using Autodesk.Civil.Land;

    public partial class Alignment : Autodesk.Civil.DatabaseServices.Entity
    {
        [Dwg] internal List<SuperelevationCriticalStation> criticalStations = new List<SuperelevationCriticalStation>();

        internal override string DxfName => "AECC_ALIGNMENT";
        public SuperelevationCriticalStationCollection SuperelevationCriticalStations => new SuperelevationCriticalStationCollection(this);
    }

    public class SuperelevationCriticalStation
    {
        [Dwg] public double Station { get; internal set; }
        [Dwg] public SuperelevationCriticalStationType StationType { get; internal set; }
        [Dwg] public string TransitionDescription { get; set; } = "";
        [Dwg] internal Dictionary<int, double> Slopes = new Dictionary<int, double>();

        public void SetSlope(SuperelevationCrossSegmentType segment, double slope) => Slopes[(int)segment] = slope;
        public double GetSlope(SuperelevationCrossSegmentType segment) =>
            Slopes.TryGetValue((int)segment, out var s) ? s : throw new ArgumentException("No slope for " + segment);
    }

    /// <summary>The critical stations of an alignment, in station order.</summary>
    public class SuperelevationCriticalStationCollection : IEnumerable
    {
        private readonly Alignment alignment;
        internal SuperelevationCriticalStationCollection(Alignment a) { alignment = a; }
        private List<SuperelevationCriticalStation> Items => alignment.criticalStations;

        public int Count => Items.Count;
        public SuperelevationCriticalStation this[int index] => Items[index];

        public SuperelevationCriticalStation Add(double station, SuperelevationCriticalStationType type)
        {
            var s = new SuperelevationCriticalStation { Station = station, StationType = type };
            Items.Insert(Items.Count(i => i.Station <= station), s);
            return s;
        }

        /// <summary>The critical station nearest the station, within the tolerance.</summary>
        public SuperelevationCriticalStation GetCriticalStationAt(double station, double tolerance) =>
            Items.Where(i => Math.Abs(i.Station - station) <= tolerance).OrderBy(i => Math.Abs(i.Station - station)).FirstOrDefault()
            ?? throw new ArgumentException("No critical station at " + station);

        public void RemoveAt(int index) => Items.RemoveAt(index);
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }
}
