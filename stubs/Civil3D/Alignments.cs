// Stand-in for Civil 3D sites, the geometry of alignments (lines and arcs, stations, station/offset, point
// location) and profiles (PVIs with symmetric parabolic vertical curves, grades and elevations).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.Civil.Land.DatabaseServices
{
    /// <summary>A site: it holds the alignments that name it.</summary>
    public class Site : DBObject
    {
        [Dwg] public string Name { get; set; } = "";
        public ObjectIdCollection GetAlignmentIds() =>
            new ObjectIdCollection(database.Objects<Alignment>().Where(a => a.SiteId == ObjectId).Select(a => a.ObjectId).ToArray());
    }

    /// <summary>
    /// An element of an alignment, in drawing order: a line, or an arc of signed radius (positive turns left).
    /// </summary>
    public abstract class AlignmentSubEntity
    {
        [Dwg] public Point3d StartPoint { get; set; }
        [Dwg] public Point3d EndPoint { get; set; }
        public abstract double Length { get; }
        /// <summary>The direction of travel at a distance along the element, counter-clockwise from east.</summary>
        internal abstract double DirectionAt(double distance);
        internal abstract Point2d PointAt(double distance);
        /// <summary>The distance along and the offset (right positive) of a point, or false if it is off the element.</summary>
        internal abstract bool Project(Point2d p, out double distance, out double offset);
        internal static Point2d P(Point3d p) => new Point2d(p.X, p.Y);
    }

    public class AlignmentLine : AlignmentSubEntity
    {
        private Vector2d Dir => P(StartPoint).GetVectorTo(P(EndPoint));
        public override double Length => Dir.Length;
        internal override double DirectionAt(double distance) => Math.Atan2(Dir.Y, Dir.X);
        internal override Point2d PointAt(double distance) => P(StartPoint) + Dir.GetNormal() * distance;
        internal override bool Project(Point2d p, out double distance, out double offset)
        {
            var u = Dir.GetNormal();
            var v = P(StartPoint).GetVectorTo(p);
            distance = v.X * u.X + v.Y * u.Y;
            offset = v.X * u.Y - v.Y * u.X;
            return distance >= -1e-9 && distance <= Length + 1e-9;
        }
    }

    public class AlignmentArc : AlignmentSubEntity
    {
        /// <summary>Positive for an arc turning left (counter-clockwise), negative for one turning right.</summary>
        [Dwg] public double Radius { get; set; }
        public bool Clockwise => Radius < 0;
        private double R => Math.Abs(Radius);
        /// <summary>The centre of the minor arc from the start to the end point.</summary>
        public Point2d Center
        {
            get
            {
                Point2d a = P(StartPoint), b = P(EndPoint);
                var chord = a.GetVectorTo(b);
                var h = Math.Sqrt(Math.Max(0, R * R - chord.Length * chord.Length / 4));
                var left = new Vector2d(-chord.Y, chord.X).GetNormal();
                var mid = new Point2d((a.X + b.X) / 2, (a.Y + b.Y) / 2);
                return mid + left * (Clockwise ? -h : h);
            }
        }
        private double StartAngle => Math.Atan2(StartPoint.Y - Center.Y, StartPoint.X - Center.X);
        private double Sweep => 2 * Math.Asin(Math.Min(1, P(StartPoint).DistanceTo(P(EndPoint)) / (2 * R)));
        public override double Length => R * Sweep;
        private double AngleAt(double distance) => StartAngle + (Clockwise ? -1 : 1) * distance / R;
        internal override double DirectionAt(double distance) => AngleAt(distance) + (Clockwise ? -1 : 1) * Math.PI / 2;
        internal override Point2d PointAt(double distance) =>
            new Point2d(Center.X + R * Math.Cos(AngleAt(distance)), Center.Y + R * Math.Sin(AngleAt(distance)));
        internal override bool Project(Point2d p, out double distance, out double offset)
        {
            var c = Center;
            var swept = Math.Atan2(p.Y - c.Y, p.X - c.X) - StartAngle;
            if (Clockwise) swept = -swept;
            swept = (swept % (2 * Math.PI) + 2 * Math.PI) % (2 * Math.PI);
            distance = swept * R;
            var d = c.DistanceTo(p);
            offset = Clockwise ? R - d : d - R;
            return swept <= Sweep + 1e-9;
        }
    }

    public partial class Alignment
    {
        [Dwg] public ObjectId SiteId { get; set; }
        [Dwg] public double StartingStation { get; set; }
        [Dwg] internal List<AlignmentSubEntity> entities = new List<AlignmentSubEntity>();

        public string SiteName => (SiteId.Find() as Site)?.Name ?? "";
        public double Length => entities.Sum(e => e.Length);
        public double EndingStation => StartingStation + Length;
        public AlignmentEntityCollection Entities => new AlignmentEntityCollection(this);

        public ObjectIdCollection GetProfileIds() =>
            new ObjectIdCollection(database.Objects<Profile>().Where(p => p.AlignmentId == ObjectId).Select(p => p.ObjectId).ToArray());
        public ObjectIdCollection GetSampleLineGroupIds() =>
            new ObjectIdCollection(database.Objects<SampleLineGroup>().Where(g => g.AlignmentId == ObjectId).Select(g => g.ObjectId).ToArray());

        /// <summary>The point at a station and offset (right positive).</summary>
        public void PointLocation(double station, double offset, ref double easting, ref double northing)
        {
            var distance = station - StartingStation;
            if (entities.Count == 0 || distance < -1e-6 || distance > Length + 1e-6)
                throw new Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, "Station out of range");
            foreach (var e in entities)
            {
                if (distance <= e.Length + 1e-9 || e == entities[entities.Count - 1])
                {
                    var p = e.PointAt(distance);
                    var dir = e.DirectionAt(distance);
                    easting = p.X + offset * Math.Sin(dir);
                    northing = p.Y - offset * Math.Cos(dir);
                    return;
                }
                distance -= e.Length;
            }
        }

        /// <summary>The station and offset (right positive) of a point, from the nearest element it projects onto.</summary>
        public void StationOffset(double easting, double northing, ref double station, ref double offset)
        {
            double start = StartingStation, best = double.MaxValue;
            bool found = false;
            foreach (var e in entities)
            {
                if (e.Project(new Point2d(easting, northing), out var d, out var o) && Math.Abs(o) < best)
                {
                    best = Math.Abs(o);
                    station = start + d;
                    offset = o;
                    found = true;
                }
                start += e.Length;
            }
            if (!found) throw new Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, "Point is off the alignment");
        }

        /// <summary>The direction of travel at a station, counter-clockwise from east.</summary>
        internal double DirectionAt(double station)
        {
            var distance = station - StartingStation;
            foreach (var e in entities)
            {
                if (distance <= e.Length + 1e-9) return e.DirectionAt(distance);
                distance -= e.Length;
            }
            return entities.Last().DirectionAt(entities.Last().Length);
        }

        internal override IEnumerable<Point3d> ExtentPoints => entities.SelectMany(e => new[] { e.StartPoint, e.EndPoint });
        protected internal override object CreateFace() => new Civil3DStandIn.Faces.AeccAlignmentFace(this);
    }

    public enum ProfileEntityType { None = 0, Tangent = 1, Circular = 2, ParabolaSymmetric = 3, ParabolaAsymmetric = 4 }

    /// <summary>A piece of a profile between two stations.</summary>
    public abstract class ProfileEntity
    {
        public double StartStation { get; internal set; }
        public double EndStation { get; internal set; }
        public double Length => EndStation - StartStation;
    }

    public class ProfileTangent : ProfileEntity
    {
        public double Grade { get; internal set; }
    }

    /// <summary>A symmetric parabolic vertical curve centred on its PVI.</summary>
    public partial class ProfileParabolaSymmetric : ProfileEntity
    {
        public double GradeIn { get; internal set; }
        public double GradeOut { get; internal set; }
    }

    /// <summary>A point of vertical intersection; CurveLength above 0 puts a symmetric parabola on it.</summary>
    public partial class ProfilePVI : IDrawingChild
    {
        internal Profile profile;
        [Dwg] public double Station { get; set; }
        [Dwg] public double Elevation { get; set; }
        [Dwg] public double CurveLength { get; set; }

        private int Index => profile.pvis.IndexOf(this);
        private ProfilePVI Next => Index + 1 < profile.pvis.Count ? profile.pvis[Index + 1] : null;
        private ProfilePVI Previous => Index > 0 ? profile.pvis[Index - 1] : null;
        /// <summary>Grades are rise over run (0.02 is 2 %); the first PVI has no grade in, the last none out.</summary>
        public double GradeIn => Previous is ProfilePVI p ? (Elevation - p.Elevation) / (Station - p.Station) : double.NaN;
        public double GradeOut => Next is ProfilePVI n ? (n.Elevation - Elevation) / (n.Station - Station) : double.NaN;
        public ProfileEntityType PVIType => CurveLength > 0 ? ProfileEntityType.ParabolaSymmetric : ProfileEntityType.None;
        public ProfileEntity VerticalCurve => CurveLength > 0
            ? new ProfileParabolaSymmetric { PVI = this, StartStation = Station - CurveLength / 2, EndStation = Station + CurveLength / 2, GradeIn = GradeIn, GradeOut = GradeOut }
            : null;

        /// <summary>The elevation at a station within reach of this PVI's tangents and curve.</summary>
        internal double ElevationAt(double station)
        {
            var grade = (station < Station && Previous != null) || Next == null ? GradeIn : GradeOut;
            var tangent = Elevation + (station - Station) * grade;
            var x = station - (Station - CurveLength / 2);
            if (CurveLength <= 0 || x < 0 || x > CurveLength) return tangent;
            return Elevation - CurveLength / 2 * GradeIn + GradeIn * x + (GradeOut - GradeIn) * x * x / (2 * CurveLength);
        }

        void IDrawingChild.SetOwner(object owner) => profile = (Profile)owner;
        void IDrawingChild.Loaded() { }
    }

    public class ProfilePVICollection : IEnumerable
    {
        private readonly Profile profile;
        internal ProfilePVICollection(Profile p) { profile = p; }
        public int Count => profile.pvis.Count;
        public ProfilePVI this[int index] => profile.pvis[index];
        public IEnumerator GetEnumerator() => profile.pvis.GetEnumerator();
    }

    /// <summary>A profile of an alignment, given by its PVIs in station order.</summary>
    public partial class Profile : Autodesk.Civil.DatabaseServices.Entity
    {
        [Dwg] public ObjectId AlignmentId { get; set; }
        [Dwg] internal List<ProfilePVI> pvis = new List<ProfilePVI>();
        internal override string DxfName => "AECC_PROFILE";
        protected internal override object CreateFace() => new Civil3DStandIn.Faces.AeccProfileFace(this);

        public ProfilePVICollection PVIs => new ProfilePVICollection(this);
        public double StartingStation => pvis.Count > 0 ? pvis[0].Station : 0;
        public double EndingStation => pvis.Count > 0 ? pvis[pvis.Count - 1].Station : 0;

        /// <summary>The elevation at a station: on the tangents between PVIs, or on a PVI's parabola.</summary>
        public double ElevationAt(double station)
        {
            if (pvis.Count == 0 || station < StartingStation - 1e-6 || station > EndingStation + 1e-6)
                throw new Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput, "Station out of range");
            if (pvis.Count == 1) return pvis[0].Elevation;
            var near = pvis.FirstOrDefault(p => Math.Abs(station - p.Station) < p.CurveLength / 2)
                       ?? pvis.OrderBy(p => Math.Abs(p.Station - station)).First();
            return near.ElevationAt(station);
        }
    }
}

namespace Civil3DStandIn
{
    using Autodesk.Civil.Land.DatabaseServices;

    /// <summary>What the native AeccDOT02 replacement asks the host for (through Mono's embedding API).</summary>
    internal static class AeccDOT02Host
    {
        /// <summary>
        /// The starting station of the alignment named in the site ("" for siteless), then 8 numbers per element:
        /// type (0 line, 1 arc), start x, y, end x, y, centre x, y and signed radius (positive turns left).
        /// </summary>
        internal static double[] HorizontalElements(string site, string alignment)
        {
            var db = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            var a = db.Objects<Alignment>().First(x => x.Name == alignment && x.SiteName == site);
            var values = new List<double> { a.StartingStation };
            foreach (var e in a.entities)
            {
                var arc = e as AlignmentArc;
                values.AddRange(new[] { arc == null ? 0 : 1, e.StartPoint.X, e.StartPoint.Y, e.EndPoint.X, e.EndPoint.Y,
                    arc?.Center.X ?? 0, arc?.Center.Y ?? 0, arc?.Radius ?? 0 });
            }
            return values.ToArray();
        }
    }
}
