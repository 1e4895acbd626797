// Stand-in for the basic AutoCAD curves and entities: lines, arcs, circles, lightweight polylines with bulges,
// 2D and 3D polylines and points, with their plain geometry (lengths, angles, areas, transformations).
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum LineWeight
    {
        /// <summary>
        /// Only two of AutoCAD's lineweight values are defined in this stub. The real enum has many
        /// more, such as ByBlock and the other fixed widths.
        /// </summary>
        ByLayer = -1, LineWeight035 = 35
    }

    /// <summary>An entity with a start and an end.</summary>
    public abstract partial class Curve : Entity
    {
        [Dwg] public LineWeight LineWeight { get; set; } = LineWeight.ByLayer;
        public virtual Point3d StartPoint { get; set; }
        public virtual Point3d EndPoint { get; set; }
        public virtual bool Closed { get => false; set { } }
        public virtual double Length => StartPoint.DistanceTo(EndPoint);
        internal override IEnumerable<Point3d> ExtentPoints => new[] { StartPoint, EndPoint };
    }

    public partial class Line : Curve
    {
        public Line() { }
        public Line(Point3d pointer1, Point3d pointer2) { StartPoint = pointer1; EndPoint = pointer2; }
        [Dwg] public override Point3d StartPoint { get; set; }
        [Dwg] public override Point3d EndPoint { get; set; }
        public Vector3d Delta => StartPoint.GetVectorTo(EndPoint);
        /// <summary>The direction in the XY plane, counter-clockwise from the X axis, in [0, 2π).</summary>
        public double Angle => new Vector2d(Delta.X, Delta.Y).Angle;
        public override void TransformBy(Matrix3d transform)
        {
            database?.TransactionManager.TopTransaction?.Saving(this);
            StartPoint = StartPoint.TransformBy(transform);
            EndPoint = EndPoint.TransformBy(transform);
        }
    }

    public partial class Arc : Curve
    {
        public Arc() { }
        public Arc(Point3d center, double radius, double startAngle, double endAngle) { Center = center; Radius = radius; StartAngle = startAngle; EndAngle = endAngle; }
        [Dwg] public Point3d Center { get; set; }
        [Dwg] public double Radius { get; set; }
        /// <summary>Angles in radians, counter-clockwise from the X axis; the arc runs counter-clockwise.</summary>
        [Dwg] public double StartAngle { get; set; }
        [Dwg] public double EndAngle { get; set; }
        public double TotalAngle { get { var a = EndAngle - StartAngle; while (a < 0) a += 2 * Math.PI; return a; } }
        private Point3d At(double a) => new Point3d(Center.X + Radius * Math.Cos(a), Center.Y + Radius * Math.Sin(a), Center.Z);
        public override Point3d StartPoint { get => At(StartAngle); set { } }
        public override Point3d EndPoint { get => At(EndAngle); set { } }
        public override double Length => Radius * TotalAngle;
        internal override IEnumerable<Point3d> ExtentPoints => new[] { StartPoint, EndPoint, At(StartAngle + TotalAngle / 2) };
    }

    public class Circle : Curve
    {
        public Circle() { }
        /// <summary>
        /// This stub ignores the normal, so the circle has no plane of its own and stays parallel
        /// to the XY plane. AutoCAD keeps the normal as the circle's plane.
        /// </summary>
        public Circle(Point3d center, Vector3d normal, double radius) { Center = center; Radius = radius; }
        [Dwg] public Point3d Center { get; set; }
        [Dwg] public double Radius { get; set; }
        public override Point3d StartPoint { get => new Point3d(Center.X + Radius, Center.Y, Center.Z); set { } }
        public override Point3d EndPoint { get => StartPoint; set { } }
        public override bool Closed => true;
        public override double Length => 2 * Math.PI * Radius;
        internal override IEnumerable<Point3d> ExtentPoints => new[] { Center - new Vector3d(Radius, Radius, 0), Center + new Vector3d(Radius, Radius, 0) };
    }

    public class DBPoint : Entity
    {
        public DBPoint() { }
        public DBPoint(Point3d position) { Position = position; }
        [Dwg] public Point3d Position { get; set; }
        internal override string DxfName => "POINT";
        internal override IEnumerable<Point3d> ExtentPoints => new[] { Position };
        public override void TransformBy(Matrix3d transform) { database?.TransactionManager.TopTransaction?.Saving(this); Position = Position.TransformBy(transform); }
    }

    /// <summary>
    /// A lightweight polyline: 2D vertices at an elevation, each with the bulge of the segment that starts at it
    /// (the tangent of a quarter of the arc's included angle, positive counter-clockwise).
    /// </summary>
    public partial class Polyline : Curve
    {
        [Dwg] internal List<Point2d> Vertices = new List<Point2d>();
        [Dwg] internal List<double> Bulges = new List<double>();
        [Dwg] internal bool IsClosed;
        [Dwg] public double Elevation { get; set; }

        public Polyline() { }
        public Polyline(int vertices) { }
        internal override string DxfName => "LWPOLYLINE";

        public int NumberOfVertices => Vertices.Count;
        public override bool Closed { get => IsClosed; set { Saving(); IsClosed = value; } }
        private void Saving() => database?.TransactionManager.TopTransaction?.Saving(this);

        /// <summary>
        /// This stub drops the start and end widths, unlike AutoCAD, which keeps them for each
        /// vertex.
        /// </summary>
        public void AddVertexAt(int index, Point2d pt, double bulge, double startWidth, double endWidth)
        {
            Saving();
            Vertices.Insert(index, pt);
            Bulges.Insert(index, bulge);
        }
        public Point2d GetPoint2dAt(int index) => Vertices[index];
        public Point3d GetPoint3dAt(int index) => new Point3d(Vertices[index].X, Vertices[index].Y, Elevation);
        public void SetPointAt(int index, Point2d pt) { Saving(); Vertices[index] = pt; }
        public double GetBulgeAt(int index) => index < Bulges.Count ? Bulges[index] : 0;
        public override Point3d StartPoint { get => GetPoint3dAt(0); set { } }
        public override Point3d EndPoint { get => Closed ? StartPoint : GetPoint3dAt(Vertices.Count - 1); set { } }

        private int Segments => Closed ? Vertices.Count : Math.Max(0, Vertices.Count - 1);

        /// <summary>Length of a segment: the chord, or the arc through its bulge.</summary>
        private double SegmentLength(int i)
        {
            var a = Vertices[i]; var b = Vertices[(i + 1) % Vertices.Count];
            var c = a.DistanceTo(b); var u = GetBulgeAt(i);
            if (u == 0) return c;
            var delta = 4 * Math.Atan(Math.Abs(u));
            return c / (2 * Math.Sin(delta / 2)) * delta;
        }
        public override double Length => Enumerable.Range(0, Segments).Sum(SegmentLength);

        /// <summary>The enclosed area (shoelace over the chords plus each bulge's circular segment), as a positive number.</summary>
        public double Area
        {
            get
            {
                double a = 0;
                for (int i = 0; i < Vertices.Count; i++)
                {
                    var p = Vertices[i]; var q = Vertices[(i + 1) % Vertices.Count];
                    a += p.X * q.Y - q.X * p.Y;
                    var u = GetBulgeAt(i);
                    if (u != 0 && (Closed || i < Vertices.Count - 1))
                    {
                        var delta = 4 * Math.Atan(u); var r = p.DistanceTo(q) / (2 * Math.Sin(Math.Abs(delta) / 2));
                        a += Math.Sign(u) * r * r * (Math.Abs(delta) - Math.Sin(Math.Abs(delta)));
                    }
                }
                return Math.Abs(a / 2);
            }
        }

        /// <summary>
        /// Takes the vertices of a 2D polyline (Z dropped) and refuses any other entity. With transferId the polyline
        /// takes the old one's place in the database, under its handle.
        /// </summary>
        public void ConvertFrom(Entity entity, bool transferId)
        {
            switch (entity)
            {
                case Polyline2d p2: Vertices = p2.Vertices.Select(v => new Point2d(v.X, v.Y)).ToList(); Bulges = p2.Vertices.Select((v, i) => p2.GetBulge(i)).ToList(); IsClosed = p2.Closed; Elevation = p2.Elevation; break;
                default: throw new Runtime.Exception(Runtime.ErrorStatus.NotApplicable);
            }
            Layer = entity.Layer; ColorIndex = entity.ColorIndex; Linetype = entity.Linetype;
            if (transferId && entity.Database != null)
            {
                var t = entity.Database.TransactionManager.TopTransaction;
                t?.Saving(entity);
                OwnerId = entity.OwnerId;
                entity.Database.Add(this, entity.Handle.Value);
            }
        }

        internal override IEnumerable<Point3d> ExtentPoints => Enumerable.Range(0, Vertices.Count).Select(GetPoint3dAt);
        /// <summary>
        /// In this stub only the vertices' X and Y change, and Elevation and the bulges stay as
        /// they were. AutoCAD also moves the elevation and reverses the bulges under a mirroring
        /// transform.
        /// </summary>
        public override void TransformBy(Matrix3d transform)
        {
            Saving();
            Vertices = Vertices.Select(v => { var p = new Point3d(v.X, v.Y, Elevation).TransformBy(transform); return new Point2d(p.X, p.Y); }).ToList();
        }
    }

    /// <summary>A 2D polyline: vertices at an elevation, each with the bulge of the segment that starts at it.</summary>
    public partial class Polyline2d : Curve
    {
        [Dwg] internal List<Point3d> Vertices = new List<Point3d>();
        [Dwg] internal List<double> Bulges = new List<double>();
        [Dwg] internal bool IsClosed;
        [Dwg] public double Elevation { get; set; }
        public override bool Closed { get => IsClosed; set => IsClosed = value; }
        internal override string DxfName => "POLYLINE";
        internal double GetBulge(int i) => i < Bulges.Count ? Bulges[i] : 0;
        public override Point3d StartPoint { get => Vertices[0]; set { } }
        public override Point3d EndPoint { get => Closed ? Vertices[0] : Vertices[Vertices.Count - 1]; set { } }
        internal override IEnumerable<Point3d> ExtentPoints => Vertices;
    }

    /// <summary>A 3D polyline: straight segments between 3D vertices.</summary>
    public partial class Polyline3d : Curve, System.Collections.IEnumerable
    {
        [Dwg] internal List<Point3d> Vertices = new List<Point3d>();
        [Dwg] internal bool IsClosed;
        private List<PolylineVertex3d> vertexObjects = new List<PolylineVertex3d>();

        /// <summary>The ids of the vertices, in order; each opens as the PolylineVertex3d of its place.</summary>
        public System.Collections.IEnumerator GetEnumerator()
        {
            while (vertexObjects.Count < Vertices.Count)
            {
                var vertex = new PolylineVertex3d(this, vertexObjects.Count);
                database.AddVertex(vertex);
                vertexObjects.Add(vertex);
            }
            return vertexObjects.Take(Vertices.Count).Select(v => v.ObjectId).GetEnumerator();
        }
        public override bool Closed { get => IsClosed; set => IsClosed = value; }
        internal override string DxfName => "POLYLINE";
        public override Point3d StartPoint { get => Vertices[0]; set { } }
        public override Point3d EndPoint { get => Closed ? Vertices[0] : Vertices[Vertices.Count - 1]; set { } }
        public override double Length => Enumerable.Range(0, Math.Max(0, Closed ? Vertices.Count : Vertices.Count - 1)).Sum(i => Vertices[i].DistanceTo(Vertices[(i + 1) % Vertices.Count]));
        internal override IEnumerable<Point3d> ExtentPoints => Vertices;
    }

    /// <summary>A vertex of a 3D polyline, reading and moving the polyline's vertex at its place.</summary>
    public class PolylineVertex3d : DBObject
    {
        private Polyline3d polyline;
        private int index;
        internal PolylineVertex3d(Polyline3d owner, int i) { polyline = owner; index = i; }

        public Point3d Position
        {
            get => polyline.Vertices[index];
            set { polyline.UpgradeOpen(); polyline.Vertices[index] = value; }
        }
    }
}
