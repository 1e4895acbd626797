// Stand-in for Civil 3D sample line groups: sample lines across an alignment (station, left and right swath
// widths) and the sections sampled on them from surfaces. A section keeps the offsets and elevations where its
// sample line crosses the surface's triangle edges, computed when it is created.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.Civil.Land.DatabaseServices
{
    public class SampleLineGroup : Autodesk.Civil.DatabaseServices.Entity
    {
        [Dwg] public ObjectId AlignmentId { get; set; }
        [Dwg] internal List<SampleLine> sampleLines = new List<SampleLine>();
        internal override string DxfName => "AECC_SAMPLE_LINE_GROUP";
        protected internal override object CreateFace() => new Civil3DStandIn.Faces.AeccSampleLineGroupFace(this);
        internal IList<SampleLine> SampleLines => sampleLines;
        /// <summary>The surfaces sampled, with whether each one is sampled (in memory, as the group's settings).</summary>
        internal readonly List<Tuple<TinSurface, bool>> sampled = new List<Tuple<TinSurface, bool>>();

        /// <summary>Its section views go with it.</summary>
        public override void Erase(bool erasing)
        {
            base.Erase(erasing);
            foreach (var v in database.Objects<SectionView>().Where(v => v.SampleLineGroupId == ObjectId)) v.Erase(erasing);
        }

        /// <summary>For each sample line and each sampled surface, a section of the surface along the line.</summary>
        internal void CreateSections()
        {
            database?.TransactionManager.TopTransaction?.Saving(this);
            var alignment = (Alignment)AlignmentId.Find();
            foreach (var line in sampleLines)
                foreach (var s in sampled.Where(s => s.Item2 && !s.Item1.IsErased))
                {
                    line.sections.RemoveAll(x => x.SurfaceName == s.Item1.Name);
                    line.sections.Add(new Section { SurfaceName = s.Item1.Name, Points = line.Sample(alignment, s.Item1) });
                }
        }
    }

    public class SampleLine
    {
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public double Station { get; set; }
        [Dwg] public double LeftWidth { get; set; }
        [Dwg] public double RightWidth { get; set; }
        [Dwg] internal List<Section> sections = new List<Section>();

        /// <summary>Offset (left negative) and elevation where the line crosses the surface's triangle edges, in offset order.</summary>
        internal List<Point2d> Sample(Alignment alignment, TinSurface surface)
        {
            double x0 = 0, y0 = 0, x1 = 0, y1 = 0;
            alignment.PointLocation(Station, -LeftWidth, ref x0, ref y0);
            alignment.PointLocation(Station, RightWidth, ref x1, ref y1);
            var triangles = surface.Triangles;
            var ts = new List<double> { 0, 1 };
            foreach (var t in triangles)
                foreach (var (a, b) in new[] { (t.A, t.B), (t.B, t.C), (t.C, t.A) })
                {
                    double dx = x1 - x0, dy = y1 - y0, ex = b.X - a.X, ey = b.Y - a.Y;
                    double den = dx * ey - dy * ex;
                    if (Math.Abs(den) < 1e-12) continue;
                    double s = ((a.X - x0) * ey - (a.Y - y0) * ex) / den, u = ((a.X - x0) * dy - (a.Y - y0) * dx) / den;
                    if (s >= 0 && s <= 1 && u >= 0 && u <= 1) ts.Add(s);
                }
            var result = new List<Point2d>();
            foreach (var s in ts.Select(s => Math.Round(s, 9)).Distinct().OrderBy(s => s))
            {
                double x = x0 + (x1 - x0) * s, y = y0 + (y1 - y0) * s;
                foreach (var t in triangles)
                    if (t.ElevationAt(x, y, out var z)) { result.Add(new Point2d(-LeftWidth + s * (LeftWidth + RightWidth), z)); break; }
            }
            return result;
        }
    }

    /// <summary>A section of a surface at a sample line: offsets and elevations.</summary>
    public class Section
    {
        [Dwg] public string SurfaceName { get; set; } = "";
        [Dwg] public List<Point2d> Points { get; set; } = new List<Point2d>();
    }
}
