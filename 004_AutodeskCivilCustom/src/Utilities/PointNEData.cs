using System;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// A point's number, name, coordinates and description, ordered by ascending northing, so a sorted
    /// list can be swept in northing bands.
    /// </summary>
    public class PointNEData : IComparable<PointNEData>
    {
        public string Name { get; set; }
        public int Number { get; set; }
        public double Northing { get; set; }
        public double Easting { get; set; }
        public double Elevation { get; set; }
        public string Description { get; set; }

        public int CompareTo(PointNEData other)
        {
            return Northing.CompareTo(other.Northing);
        }
    }
}
