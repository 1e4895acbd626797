using System;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// A point's station, offset, coordinates, elevation and description. Sorted by description when
    /// SortByDescription is set, else by internal (raw) station when SortByInternalStation is set, else by
    /// station; equal keys are ordered by offset.
    /// </summary>
    public class PointSOEData : IComparable<PointSOEData>
    {
        public bool SortByInternalStation { get; set; }
        public bool SortByDescription { get; set; }
        public double Station { get; set; }
        public double InternalStation { get; set; }
        public double Offset { get; set; }
        public double Northing { get; set; }
        public double Easting { get; set; }
        public double Elevation { get; set; }
        public string Description { get; set; }

        public int CompareTo(PointSOEData other)
        {
            int result;
            if (SortByDescription)
            {
                result = string.Compare(Description, other.Description, StringComparison.CurrentCulture);
            }
            else if (SortByInternalStation)
            {
                result = InternalStation.CompareTo(other.InternalStation);
            }
            else
            {
                result = Station.CompareTo(other.Station);
            }
            return result != 0 ? result : Offset.CompareTo(other.Offset);
        }
    }
}
