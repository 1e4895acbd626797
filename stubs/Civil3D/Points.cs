// Stand-in for Civil 3D COGO points on the .NET side (PointEntity): number, name, location and descriptions,
// kept in the drawing. The COM face of a PointEntity is the AeccPoint.
using System.Collections.Generic;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.Civil.Land.DatabaseServices
{
    public partial class PointEntity : Entity
    {
        [Dwg] public uint PointNumber { get; set; }
        [Dwg] public string PointName { get; set; } = "";
        [Dwg] public Point3d Location { get; set; }
        [Dwg] public string RawDescription { get; set; } = "";
        public string FullDescription => RawDescription;
        public bool IsNamed => !string.IsNullOrEmpty(PointName);
        public double Easting => Location.X;
        public double Northing => Location.Y;
        public double Elevation => Location.Z;
        internal override string DxfName => "AECC_COGO_POINT";
        internal override IEnumerable<Point3d> ExtentPoints => new[] { Location };
    }
}
