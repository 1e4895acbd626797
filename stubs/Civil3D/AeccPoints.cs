// Stand-in for Civil 3D COGO points on the COM side and point groups: the .NET PointEntity and PointGroup are the
// drawing's objects; their COM faces (AeccPoint, AeccPointGroup in Autodesk.AECC.Interop.Land) and the document's
// AeccPoints/AeccPointGroups collections are views of the same objects. User-defined property values are kept
// on the point; the classifications that name them are `UserDefinedPropertyClassification` records.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.Civil.Land.DatabaseServices
{
    /// <summary>A COGO point's user-defined property values and its COM face.</summary>
    public partial class PointEntity
    {
        /// <summary>The user-defined property values by property name.</summary>
        [Dwg] internal Dictionary<string, string> Properties { get; set; } = new Dictionary<string, string>();
        /// <summary>Grid coordinates and latitude/longitude as the host computed them in the drawing's zone (NaN: none).</summary>
        [Dwg] internal double GridNorthing { get; set; } = double.NaN;
        [Dwg] internal double GridEasting { get; set; } = double.NaN;
        [Dwg] internal double Latitude { get; set; } = double.NaN;
        [Dwg] internal double Longitude { get; set; } = double.NaN;
        protected internal override object CreateFace() => new Autodesk.AECC.Interop.Land.AeccPoint(this);
    }

    /// <summary>A point group: the points whose numbers its include list names ("1-5, 9"), or all points.</summary>
    public class PointGroup : DBObject
    {
        public const string AllPoints = "_All Points";
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public string IncludeNumbers { get; set; } = "";

        public bool ContainsPoint(uint number)
        {
            if (Name == AllPoints) return true;
            foreach (var part in IncludeNumbers.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                var range = part.Trim().Split('-');
                if (range.Length == 2 && uint.TryParse(range[0], out var a) && uint.TryParse(range[1], out var b))
                {
                    if (number >= a && number <= b) return true;
                }
                else if (uint.TryParse(part.Trim(), out var n) && n == number) return true;
            }
            return false;
        }

        protected internal override object CreateFace() => new Autodesk.AECC.Interop.Land.AeccPointGroup(this);
    }
}

namespace Civil3DStandIn
{
    /// <summary>A classification of user-defined point properties: its name and its properties (name:type).</summary>
    public class UserDefinedPropertyClassification : DBObject
    {
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public Dictionary<string, Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType> Properties { get; set; } =
            new Dictionary<string, Autodesk.AECC.Interop.Land.AeccUDPPropertyFieldType>();
    }
}

namespace Autodesk.AECC.Interop.Land
{
    using Autodesk.Civil.Land.DatabaseServices;
    using Civil3DStandIn.Faces;

    public enum AeccUDPPropertyFieldType
    {
        AeccUDPString = 0, AeccUDPDouble = 1, AeccUDPBoolean = 2, AeccUDPCodedField = 3, AeccUDPCoord = 4, AeccUDPCoordXY = 5,
        AeccUDPCoordXYZ = 6, AeccUDPDateTime = 7, AeccUDPDMS = 8, AeccUDPGeographic = 9, AeccUDPInt8 = 10, AeccUDPInt16 = 11,
        AeccUDPInt32 = 12, AeccUDPInt64 = 13, AeccUDPUInt8 = 14, AeccUDPUInt16 = 15, AeccUDPUInt32 = 16, AeccUDPUInt64 = 17
    }

    /// <summary>The COM face of a COGO point.</summary>
    public class AeccPoint : AcadEntityFace
    {
        internal AeccPoint(PointEntity p) : base(p) { }
        internal PointEntity Point => (PointEntity)obj;
        public int Number { get => (int)Point.PointNumber; set => Point.PointNumber = (uint)value; }
        public string Name { get => Point.PointName; set => Point.PointName = value; }
        public double Easting { get => Point.Location.X; set => Point.Location = new Point3d(value, Point.Location.Y, Point.Location.Z); }
        public double Northing { get => Point.Location.Y; set => Point.Location = new Point3d(Point.Location.X, value, Point.Location.Z); }
        public double Elevation { get => Point.Location.Z; set => Point.Location = new Point3d(Point.Location.X, Point.Location.Y, value); }
        public string RawDescription { get => Point.RawDescription; set => Point.RawDescription = value; }
        public string FullDescription => Point.FullDescription;
        /// <summary>The stored grid coordinates; without them (no coordinate zone) the local ones.</summary>
        public double GridNorthing => double.IsNaN(Point.GridNorthing) ? Northing : Point.GridNorthing;
        public double GridEasting => double.IsNaN(Point.GridEasting) ? Easting : Point.GridEasting;
        /// <summary>The stored geographic coordinates; a point without them (no coordinate zone) throws, as the COM call fails.</summary>
        public double Latitude => double.IsNaN(Point.Latitude) ? throw new System.Runtime.InteropServices.COMException("The drawing has no coordinate zone.") : Point.Latitude;
        public double Longitude => double.IsNaN(Point.Longitude) ? throw new System.Runtime.InteropServices.COMException("The drawing has no coordinate zone.") : Point.Longitude;

        /// <summary>The point's value of the property; a point without one throws, as the COM call fails.</summary>
        public object GetUserDefinedPropertyValue(AeccUserDefinedProperty property) =>
            Point.Properties.TryGetValue(property.Name, out var v) ? v : throw new System.Runtime.InteropServices.COMException("No value for " + property.Name);

        /// <summary>The point's box: the point itself.</summary>
        public void GetBoundingBox(out object MinPoint, out object MaxPoint)
        {
            MinPoint = Point.Location.ToArray();
            MaxPoint = Point.Location.ToArray();
        }
    }

    /// <summary>The COGO points of the drawing, in the order they were added.</summary>
    public class AeccPoints : IEnumerable
    {
        private readonly Database db;
        internal AeccPoints(Database db) { this.db = db; }
        private IEnumerable<PointEntity> All => db.Objects<PointEntity>();
        public int Count => All.Count();
        public AeccPoint Item(object index) =>
            index is int i ? Face(All.ElementAt(i)) : Face(All.First(p => p.PointName == index.ToString()));
        /// <summary>The point of that number, or null.</summary>
        public AeccPoint Find(int number) => All.Where(p => p.PointNumber == number).Select(Face).FirstOrDefault();
        /// <summary>A new point at the location (x, y, z) with the next free number, in model space.</summary>
        public AeccPoint Add(object location)
        {
            var xyz = (double[])location;
            var p = new PointEntity { PointNumber = All.Select(q => q.PointNumber).DefaultIfEmpty(0u).Max() + 1, Location = new Point3d(xyz) };
            db.Add(p);
            return Face(p);
        }
        private static AeccPoint Face(PointEntity p) => (AeccPoint)p.AcadObject;
        public IEnumerator GetEnumerator() => All.Select(Face).ToList().GetEnumerator();
    }

    public interface IAeccPointGroup
    {
        string Name { get; set; }
    }

    /// <summary>The query of a point group: the point numbers it includes.</summary>
    public class AeccPointGroupQueryBuilder
    {
        private readonly PointGroup group;
        internal AeccPointGroupQueryBuilder(PointGroup g) { group = g; }
        public string IncludeNumbers { get => group.IncludeNumbers; set => group.IncludeNumbers = value; }
    }

    /// <summary>The COM face of a point group.</summary>
    public class AeccPointGroup : AcadObjectFace, IAeccPointGroup
    {
        internal AeccPointGroup(PointGroup g) : base(g) { }
        private PointGroup Group => (PointGroup)obj;
        public string Name { get => Group.Name; set => Group.Name = value; }
        public AeccPointGroupQueryBuilder QueryBuilder => new AeccPointGroupQueryBuilder(Group);
        public bool ContainsPoint(int number) => Group.ContainsPoint((uint)number);
        /// <summary>The numbers of the drawing's points in the group.</summary>
        public object Points => Group.Database.Objects<PointEntity>().Where(p => Group.ContainsPoint(p.PointNumber)).Select(p => (int)p.PointNumber).ToArray();
    }

    /// <summary>The point groups of the drawing; "_All Points" is always there.</summary>
    public class AeccPointGroups : IEnumerable
    {
        private readonly Database db;
        internal AeccPointGroups(Database db) { this.db = db; }
        private List<PointGroup> All
        {
            get
            {
                if (!db.Objects<PointGroup>().Any(g => g.Name == PointGroup.AllPoints)) db.Add(new PointGroup { Name = PointGroup.AllPoints });
                return db.Objects<PointGroup>().ToList();
            }
        }
        public int Count => All.Count;
        public AeccPointGroup Item(object index) =>
            (AeccPointGroup)(index is int i ? All[i] : All.First(g => g.Name.Equals(index.ToString(), StringComparison.OrdinalIgnoreCase))).AcadObject;
        public AeccPointGroup Add(string Name)
        {
            var g = new PointGroup { Name = Name };
            db.Add(g);
            return (AeccPointGroup)g.AcadObject;
        }
        public IEnumerator GetEnumerator() => All.Select(g => g.AcadObject).ToList().GetEnumerator();
    }

    public class AeccUserDefinedProperty
    {
        internal AeccUserDefinedProperty(string name, AeccUDPPropertyFieldType type) { Name = name; PropertyFieldType = type; }
        public string Name { get; }
        public AeccUDPPropertyFieldType PropertyFieldType { get; }
    }

    public class AeccUserDefinedProperties : IEnumerable
    {
        private readonly List<AeccUserDefinedProperty> items;
        internal AeccUserDefinedProperties(IEnumerable<AeccUserDefinedProperty> p) { items = p.ToList(); }
        public int Count => items.Count;
        public AeccUserDefinedProperty Item(object index) => index is int i ? items[i] : items.First(p => p.Name == index.ToString());
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class AeccUserDefinedPropertyClassification
    {
        internal AeccUserDefinedPropertyClassification(Civil3DStandIn.UserDefinedPropertyClassification c)
        {
            Name = c.Name;
            UserDefinedProperties = new AeccUserDefinedProperties(c.Properties.Select(kv => new AeccUserDefinedProperty(kv.Key, kv.Value)));
        }
        public string Name { get; }
        public AeccUserDefinedProperties UserDefinedProperties { get; }
    }

    public class AeccUserDefinedPropertyClassifications : IEnumerable
    {
        private readonly List<AeccUserDefinedPropertyClassification> items;
        internal AeccUserDefinedPropertyClassifications(Database db) =>
            items = db.Objects<Civil3DStandIn.UserDefinedPropertyClassification>().Select(c => new AeccUserDefinedPropertyClassification(c)).ToList();
        public int Count => items.Count;
        public AeccUserDefinedPropertyClassification Item(object index) => index is int i ? items[i] : items.First(c => c.Name == index.ToString());
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
