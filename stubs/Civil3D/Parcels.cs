// Stand-in for Civil 3D parcel segments (Autodesk.Civil.Land.DatabaseServices.ParcelSegment): a boundary piece
// of parcels, drawn as straight segments through its vertices, closed or not. Also the Civil API's exception.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.Civil.Land.DatabaseServices
{
    public class ParcelSegment : Autodesk.AutoCAD.DatabaseServices.Curve
    {
        [Dwg] internal List<Point3d> Vertices = new List<Point3d>();
        [Dwg] internal bool IsClosed;
        public override bool Closed { get => IsClosed; set => IsClosed = value; }
        public override Point3d StartPoint { get => Vertices[0]; set { } }
        public override Point3d EndPoint { get => Closed ? Vertices[0] : Vertices[Vertices.Count - 1]; set { } }
        internal override string DxfName => "AECC_PARCEL_SEGMENT";
        internal override IEnumerable<Point3d> ExtentPoints => Vertices;
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments =>
            Enumerable.Range(0, Closed ? Vertices.Count : Math.Max(0, Vertices.Count - 1)).Select(i => Tuple.Create(Vertices[i].Convert2d(), Vertices[(i + 1) % Vertices.Count].Convert2d(), 0.0));
    }
}

namespace Autodesk.Civil
{
    /// <summary>The exception the Civil API throws.</summary>
    public class CivilException : Exception
    {
        public CivilException(string message) : base(message) { }
    }
}
