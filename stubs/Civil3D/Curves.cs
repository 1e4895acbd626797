// Stand-in for the AutoCAD curves the plug-ins read: the lightweight polyline (LWPOLYLINE), its vertices at one
// elevation.
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public class Polyline : Entity, ILinework
    {
        [Dwg] public List<Point2d> Vertices { get; set; } = new List<Point2d>();
        [Dwg] public double Elevation { get; set; }
        [Dwg] public bool Closed { get; set; }
        internal override string DxfName => "LWPOLYLINE";
        public int NumberOfVertices => Vertices.Count;
        public Point2d GetPoint2dAt(int index) => Vertices[index];
        public Point3d GetPoint3dAt(int index) => new Point3d(Vertices[index].X, Vertices[index].Y, Elevation);
        IList<Point3d> ILinework.Vertices3d =>
            Enumerable.Range(0, Vertices.Count + (Closed && Vertices.Count > 2 ? 1 : 0)).Select(i => GetPoint3dAt(i % Vertices.Count)).ToList();
        internal override IEnumerable<Point3d> ExtentPoints => Enumerable.Range(0, Vertices.Count).Select(GetPoint3dAt);
    }
}
