// Stand-in for AutoCAD curve operations the plug-ins call: intersections in the XY plane (IntersectWith, with a
// line argument or this line extended when asked), exploding polylines into lines and arcs, offsetting straight
// polylines, splined 2D/3D polylines (PolyType) and the B-spline they stand for (Spline, ToPolylineWithPrecision).
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum Intersect { ExtendThis = 1, ExtendArgument = 2, ExtendBoth = 3 }
    public enum Poly2dType { SimplePoly = 0, FitCurvePoly = 1, QuadSplinePoly = 2, CubicSplinePoly = 3 }
    public enum Poly3dType { SimplePoly = 0, QuadSplinePoly = 1, CubicSplinePoly = 2 }

    public abstract partial class Entity
    {
        /// <summary>
        /// The entity as plan segments: from, to, bulge (0 straight; else the tangent of a quarter of the arc's
        /// angle, positive counter-clockwise). Null for an entity with no such form.
        /// </summary>
        internal virtual IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments => null;

        /// <summary>The points where this entity and the other cross in the XY plane (at this entity's Z).</summary>
        public void IntersectWith(Entity entityPointer, Intersect intersectType, Point3dCollection points, IntPtr thisGraphicSystemMarker, IntPtr otherGraphicSystemMarker)
        {
            var mine = PlanSegments?.ToList();
            var theirs = entityPointer.PlanSegments?.ToList();
            if (mine == null || theirs == null) throw new Runtime.Exception(Runtime.ErrorStatus.NotApplicable);
            bool extendThis = this is Line && (intersectType == Intersect.ExtendThis || intersectType == Intersect.ExtendBoth);
            bool extendOther = entityPointer is Line && (intersectType == Intersect.ExtendArgument || intersectType == Intersect.ExtendBoth);
            var z = ExtentPoints.Select(p => p.Z).DefaultIfEmpty(0).First();
            foreach (var a in mine)
                foreach (var b in theirs)
                    foreach (var p in CurveMath.Cross(a, extendThis, b, extendOther))
                        if (!points.Any(q => q.DistanceTo(new Point3d(p.X, p.Y, z)) < 1e-9)) points.Add(new Point3d(p.X, p.Y, z));
        }

        /// <summary>The simpler entities this one is made of; an entity that cannot be exploded throws.</summary>
        public virtual void Explode(DBObjectCollection entitySet) => throw new Runtime.Exception(Runtime.ErrorStatus.NotApplicable);
    }

    public partial class Line
    {
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments => new[] { Tuple.Create(StartPoint.Convert2d(), EndPoint.Convert2d(), 0.0) };
    }

    public partial class Arc
    {
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments => new[] { Tuple.Create(StartPoint.Convert2d(), EndPoint.Convert2d(), Math.Tan(TotalAngle / 4)) };
    }

    public partial class Polyline
    {
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments =>
            Enumerable.Range(0, Segments).Select(i => Tuple.Create(Vertices[i], Vertices[(i + 1) % Vertices.Count], GetBulgeAt(i)));

        /// <summary>One line or arc per segment, on this polyline's layer.</summary>
        public override void Explode(DBObjectCollection entitySet)
        {
            foreach (var s in PlanSegments)
            {
                Curve c;
                if (s.Item3 == 0) c = new Line(new Point3d(s.Item1.X, s.Item1.Y, Elevation), new Point3d(s.Item2.X, s.Item2.Y, Elevation));
                else
                {
                    var arc = CurveMath.ArcOf(s);
                    c = s.Item3 > 0
                        ? new Arc(new Point3d(arc.Item1.X, arc.Item1.Y, Elevation), arc.Item2, arc.Item3, arc.Item3 + arc.Item4)
                        : new Arc(new Point3d(arc.Item1.X, arc.Item1.Y, Elevation), arc.Item2, arc.Item3 + arc.Item4, arc.Item3);
                }
                c.Layer = Layer; c.ColorIndex = ColorIndex; c.Linetype = Linetype;
                entitySet.Add(c);
            }
        }

        /// <summary>
        /// The polyline offset by the distance (positive to the right of its direction), each vertex moved to
        /// where its offset neighbour segments meet. Only straight polylines are offset.
        /// </summary>
        public override DBObjectCollection GetOffsetCurves(double offsetDist)
        {
            if (Bulges.Any(b => b != 0)) throw new Runtime.Exception(Runtime.ErrorStatus.NotApplicable, "Offset of arc segments");
            int n = Vertices.Count;
            var lines = PlanSegments.Select(s =>
            {
                var d = s.Item1.GetVectorTo(s.Item2).GetNormal();
                var right = new Vector2d(d.Y, -d.X) * offsetDist;
                return Tuple.Create(s.Item1 + right, s.Item2 + right);
            }).ToList();
            var result = new Polyline { Elevation = Elevation, IsClosed = IsClosed, Layer = Layer };
            for (int i = 0; i < n; i++)
            {
                int before = i - 1 < 0 ? (Closed ? lines.Count - 1 : -1) : i - 1;
                int after = i < lines.Count ? i : -1;
                Point2d p;
                if (before < 0) p = lines[after].Item1;
                else if (after < 0) p = lines[before].Item2;
                else p = CurveMath.LineMeet(lines[before].Item1, lines[before].Item2, lines[after].Item1, lines[after].Item2) ?? lines[after].Item1;
                result.AddVertexAt(i, p, 0, 0, 0);
            }
            var set = new DBObjectCollection();
            set.Add(result);
            return set;
        }
    }

    public abstract partial class Curve
    {
        public virtual DBObjectCollection GetOffsetCurves(double offsetDist) => throw new Runtime.Exception(Runtime.ErrorStatus.NotApplicable);
    }

    public partial class Polyline2d
    {
        [Dwg] public Poly2dType PolyType { get; set; }
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments =>
            Enumerable.Range(0, Closed ? Vertices.Count : Math.Max(0, Vertices.Count - 1))
                .Select(i => Tuple.Create(Vertices[i].Convert2d(), Vertices[(i + 1) % Vertices.Count].Convert2d(), PolyType == Poly2dType.SimplePoly ? GetBulge(i) : 0));
        /// <summary>The B-spline whose control points are the vertices (quadratic or cubic by the type).</summary>
        public Spline Spline => new Spline(Vertices.Select(v => new Point3d(v.X, v.Y, Elevation)).ToList(), PolyType == Poly2dType.QuadSplinePoly ? 2 : 3, Closed);
    }

    public partial class Polyline3d
    {
        [Dwg] public Poly3dType PolyType { get; set; }
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments =>
            Enumerable.Range(0, Closed ? Vertices.Count : Math.Max(0, Vertices.Count - 1))
                .Select(i => Tuple.Create(Vertices[i].Convert2d(), Vertices[(i + 1) % Vertices.Count].Convert2d(), 0.0));
        public Spline Spline => new Spline(Vertices, PolyType == Poly3dType.QuadSplinePoly ? 2 : 3, Closed);
    }

    /// <summary>A uniform clamped B-spline through its control points.</summary>
    public class Spline : Curve
    {
        private readonly List<Point3d> control;
        private readonly int degree;
        internal Spline(List<Point3d> controlPoints, int degree, bool closed)
        {
            control = closed ? controlPoints.Concat(controlPoints.Take(degree)).ToList() : controlPoints.ToList();
            this.degree = Math.Min(degree, Math.Max(1, control.Count - 1));
        }
        public Spline() : this(new List<Point3d>(), 3, false) { }
        public int Degree => degree;
        public override Point3d StartPoint { get => At(0); set { } }
        public override Point3d EndPoint { get => At(1); set { } }
        internal override IEnumerable<Point3d> ExtentPoints => control;

        /// <summary>The point at parameter t in [0, 1] (de Boor on a clamped uniform knot vector).</summary>
        internal Point3d At(double t)
        {
            int n = control.Count - 1, p = degree, m = n + p + 1;
            var knots = Enumerable.Range(0, m + 1).Select(i => i <= p ? 0.0 : i >= m - p ? 1.0 : (double)(i - p) / (n - p + 1)).ToArray();
            int k = Math.Min(n, Math.Max(p, Array.FindLastIndex(knots, u => u <= t)));
            var d = Enumerable.Range(0, p + 1).Select(j => control[j + k - p]).ToArray();
            for (int r = 1; r <= p; r++)
                for (int j = p; j >= r; j--)
                {
                    int i = j + k - p;
                    double den = knots[i + p - r + 1] - knots[i], a = den == 0 ? 0 : (t - knots[i]) / den;
                    d[j] = new Point3d((1 - a) * d[j - 1].X + a * d[j].X, (1 - a) * d[j - 1].Y + a * d[j].Y, (1 - a) * d[j - 1].Z + a * d[j].Z);
                }
            return d[p];
        }

        /// <summary>
        /// Straight segments along the spline, more the higher the precision (4 × (precision + 1) per control
        /// span): a Polyline when the spline is flat, else a Polyline3d.
        /// </summary>
        public Curve ToPolylineWithPrecision(int precision)
        {
            int count = Math.Max(1, control.Count - degree) * 4 * (Math.Max(0, precision) + 1);
            var points = Enumerable.Range(0, count + 1).Select(i => At((double)i / count)).ToList();
            if (points.All(q => Math.Abs(q.Z - points[0].Z) < 1e-9))
            {
                var pl = new Polyline { Elevation = points[0].Z };
                for (int i = 0; i < points.Count; i++) pl.AddVertexAt(i, points[i].Convert2d(), 0, 0, 0);
                return pl;
            }
            var p3 = new Polyline3d();
            p3.Vertices.AddRange(points);
            return p3;
        }
    }
}

namespace Civil3DStandIn
{
    /// <summary>Plane geometry of straight and arc segments (arcs given by their chord and bulge).</summary>
    internal static class CurveMath
    {
        /// <summary>The arc of a bulged segment: centre, radius, start angle and (positive) sweep of the
        /// counter-clockwise arc that covers it.</summary>
        internal static Tuple<Point2d, double, double, double> ArcOf(Tuple<Point2d, Point2d, double> s)
        {
            Point2d a = s.Item1, b = s.Item2;
            double bulge = s.Item3, sweep = 4 * Math.Atan(Math.Abs(bulge)), chord = a.DistanceTo(b);
            double radius = chord / (2 * Math.Sin(sweep / 2));
            var mid = new Point2d((a.X + b.X) / 2, (a.Y + b.Y) / 2);
            var dir = a.GetVectorTo(b).GetNormal();
            // The centre lies to the left of the chord for a counter-clockwise arc (positive bulge).
            var left = new Vector2d(-dir.Y, dir.X);
            double h = radius * Math.Cos(sweep / 2) * (sweep > Math.PI ? -1 : 1);
            var centre = mid + left * (bulge > 0 ? h : -h);
            var from = bulge > 0 ? a : b;
            return Tuple.Create(centre, radius, Math.Atan2(from.Y - centre.Y, from.X - centre.X), sweep);
        }

        internal static Point2d? LineMeet(Point2d p1, Point2d p2, Point2d q1, Point2d q2)
        {
            double d = (p2.X - p1.X) * (q2.Y - q1.Y) - (p2.Y - p1.Y) * (q2.X - q1.X);
            if (Math.Abs(d) < 1e-12) return null;
            double t = ((q1.X - p1.X) * (q2.Y - q1.Y) - (q1.Y - p1.Y) * (q2.X - q1.X)) / d;
            return new Point2d(p1.X + t * (p2.X - p1.X), p1.Y + t * (p2.Y - p1.Y));
        }

        /// <summary>The crossing points of two segments; a straight segment marked extended is a whole line.</summary>
        internal static IEnumerable<Point2d> Cross(Tuple<Point2d, Point2d, double> a, bool extendA, Tuple<Point2d, Point2d, double> b, bool extendB)
        {
            if (a.Item3 != 0 && b.Item3 != 0) return Enumerable.Empty<Point2d>();
            if (a.Item3 != 0) return Cross(b, extendB, a, extendA);
            var points = new List<Point2d>();
            Point2d p = a.Item1, q = a.Item2;
            var dx = q.X - p.X; var dy = q.Y - p.Y;
            if (b.Item3 == 0)
            {
                var m = LineMeet(p, q, b.Item1, b.Item2);
                if (m != null && (extendA || Within(p, q, m.Value)) && (extendB || Within(b.Item1, b.Item2, m.Value))) points.Add(m.Value);
                return points;
            }
            var arc = ArcOf(b);
            double fx = p.X - arc.Item1.X, fy = p.Y - arc.Item1.Y;
            double A = dx * dx + dy * dy, B = 2 * (fx * dx + fy * dy), C = fx * fx + fy * fy - arc.Item2 * arc.Item2, disc = B * B - 4 * A * C;
            if (disc < 0) return points;
            foreach (var t in new[] { (-B - Math.Sqrt(disc)) / (2 * A), (-B + Math.Sqrt(disc)) / (2 * A) }.Distinct())
            {
                if (!extendA && (t < -1e-12 || t > 1 + 1e-12)) continue;
                var x = new Point2d(p.X + t * dx, p.Y + t * dy);
                var angle = Math.Atan2(x.Y - arc.Item1.Y, x.X - arc.Item1.X) - arc.Item3;
                while (angle < 0) angle += 2 * Math.PI;
                if (angle <= arc.Item4 + 1e-12) points.Add(x);
            }
            return points;
        }

        private static bool Within(Point2d a, Point2d b, Point2d x) =>
            Math.Abs(a.DistanceTo(x) + x.DistanceTo(b) - a.DistanceTo(b)) < 1e-9 * Math.Max(1, a.DistanceTo(b));
    }
}
