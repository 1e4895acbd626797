// Stand-in for the AECC COM interop of Civil 3D: the land database's surfaces (with their breaklines and
// contours) and styles, alignments and profiles, sample line groups, and subassemblies. Each face is a view of the
// same objects as the .NET API.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.Roadway;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.Roadway.DatabaseServices;
using Civil3DStandIn;
using Civil3DStandIn.Faces;

namespace Autodesk.AECC.Interop.Land
{
    public partial interface IAeccDatabase
    {
        AeccSurfaces Surfaces { get; }
        AeccSurfaceStyles SurfaceStyles { get; }
        AeccSectionStyles SectionStyles { get; }
    }

    public partial interface AeccSurfaces : IEnumerable
    {
        int Count { get; }
        /// <summary>A surface by name or index.</summary>
        AeccSurface this[object index] { get; }
        AeccTinSurface AddTinSurface(AeccTinCreationData pTinCreationData);
    }

    public partial interface AeccSurface : AcadEntity
    {
        string Name { get; set; }
        double FindElevationAtXY(double X, double Y);
    }

    public partial interface AeccTinSurface : AeccSurface
    {
        AeccSurfaceBreaklines Breaklines { get; }
        AeccSurfaceContours Contours { get; }
    }

    /// <summary>Entities are passed as an array of their COM faces; the distances are drawing units, the angle degrees.</summary>
    public interface AeccSurfaceBreaklines
    {
        int Count { get; }
        void AddStandardBreakline(object pBreaklineEntities, string Description, double MidOrdinateDistance);
        void AddStandardBreaklineWithSuppAndWeed(object pBreaklineEntities, string Description, double MidOrdinateDistance,
            double SupplementingDistance, double WeedingDistance, double WeedingAngle);
        void AddProximityBreakline(object pBreaklineEntities, string Description, double MidOrdinateDistance);
        void AddNonDestructiveBreakline(object pBreaklineEntities, string Description, double MidOrdinateDistance);
    }

    public interface AeccSurfaceContours
    {
        int Count { get; }
        void Add(object pContourEntities, string Description, double WeedingDistance, double WeedingAngle,
            double SupplementingDistance, double MidOrdinateDistance);
    }

    public interface AeccTinCreationData
    {
        string Name { get; set; }
        string Description { get; set; }
        string Style { get; set; }
        string Layer { get; set; }
        string BaseLayer { get; set; }
    }

    public class AeccTinCreationDataClass : AeccTinCreationData
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string Style { get; set; } = "";
        public string Layer { get; set; } = "0";
        public string BaseLayer { get; set; } = "0";
    }

    public partial interface AeccSurfaceStyle { string Name { get; } }
    public interface AeccSectionStyle { string Name { get; } }

    public partial interface AeccSurfaceStyles : IEnumerable
    {
        int Count { get; }
        AeccSurfaceStyle this[object index] { get; }
    }

    public interface AeccSectionStyles : IEnumerable
    {
        int Count { get; }
        AeccSectionStyle this[object index] { get; }
    }

    public partial interface AeccAlignment : AcadEntity
    {
        string Name { get; set; }
        AeccProfiles Profiles { get; }
        void StationOffset(double Easting, double Northing, out double Station, out double Offset);
        void PointLocation(double Station, double Offset, out double Easting, out double Northing);
    }

    public interface AeccProfiles : IEnumerable
    {
        int Count { get; }
    }

    public interface AeccProfile : AcadEntity
    {
        string Name { get; set; }
    }

    public enum AeccSectionStateType { aeccSectionStateStatic = 0, aeccSectionStateDynamic = 1, aeccSectionStateOnDemand = 2 }

    public partial interface AeccSampleLineGroup : AcadEntity
    {
        string Name { get; set; }
        AeccSampledSurfaces SampledSurfaces { get; }
        void CreateSectionsAtSampleLines();
    }

    public interface AeccSampledSurfaces
    {
        int Count { get; }
        AeccSampledSurface Add(AeccSurface pSurface, AeccSectionStyle pStyle);
    }

    public interface AeccSampledSurface
    {
        bool Sample { get; set; }
        AeccSectionStateType UpdateMode { get; set; }
    }
}

namespace Autodesk.AECC.Interop.Roadway
{
    public interface AeccParamLong { int Value { get; } }
    public interface AeccParamDouble { double Value { get; } }
    public interface AeccParamsLong { AeccParamLong Item(string Key); }
    public interface AeccParamsDouble { AeccParamDouble Item(string Key); }

    public interface IAeccSubassembly : AcadEntity
    {
        string Name { get; }
        string DotNetClassName { get; }
        AeccParamsLong ParamsLong { get; }
        AeccParamsDouble ParamsDouble { get; }
    }
}

namespace Civil3DStandIn
{
    /// <summary>A style of the drawing, by name, for surfaces or sections.</summary>
    public partial class SurfaceStyle : DBObject, AeccSurfaceStyle
    {
        [Dwg] public string Name { get; set; } = "";
    }

    public class SectionStyle : DBObject, AeccSectionStyle
    {
        [Dwg] public string Name { get; set; } = "";
    }
}

namespace Civil3DStandIn.Faces
{
    /// <summary>A list of faces indexed by position or by name.</summary>
    public class FaceList<T> : IEnumerable where T : class
    {
        private readonly List<T> items;
        private readonly Func<T, string> name;
        internal FaceList(IEnumerable<T> list, Func<T, string> nameOf) { items = list.ToList(); name = nameOf; }
        public int Count => items.Count;
        public T this[object index] => index is string s
            ? items.FirstOrDefault(i => name(i).Equals(s, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("No item named " + s)
            : items[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>The land database of the drawing: its surfaces and styles.</summary>
    public partial class AcadDocumentFace
    {
        public AeccSurfaces Surfaces => new SurfacesFace(Db);
        public AeccSurfaceStyles SurfaceStyles => new SurfaceStylesFace(Db.Objects<SurfaceStyle>());
        public AeccSectionStyles SectionStyles => new SectionStylesFace(Db.Objects<SectionStyle>());
    }

    public partial class SurfaceStylesFace : FaceList<AeccSurfaceStyle>, AeccSurfaceStyles
    {
        internal SurfaceStylesFace(IEnumerable<AeccSurfaceStyle> styles) : base(styles, s => s.Name) { }
    }

    public class SectionStylesFace : FaceList<AeccSectionStyle>, AeccSectionStyles
    {
        internal SectionStylesFace(IEnumerable<AeccSectionStyle> styles) : base(styles, s => s.Name) { }
    }

    public partial class SurfacesFace : FaceList<AeccSurface>, AeccSurfaces
    {
        private readonly Database db;
        internal SurfacesFace(Database database) : base(database.Objects<Surface>().Select(s => (AeccSurface)s.AcadObject), s => s.Name) { db = database; }

        public AeccTinSurface AddTinSurface(AeccTinCreationData data)
        {
            var s = new TinSurface { Name = data.Name, Description = data.Description, StyleName = data.Style, Layer = data.Layer };
            db.Add(s);
            return (AeccTinSurface)s.AcadObject;
        }
    }

    public partial class AeccTinSurfaceFace : AcadEntityFace, AeccTinSurface, AeccSurfaceBreaklines, AeccSurfaceContours
    {
        public AeccTinSurfaceFace(TinSurface s) : base(s) { }
        private TinSurface Surface => (TinSurface)obj;
        public override string ObjectName => "AeccDbSurfaceTin";
        public string Name { get => Surface.Name; set => Surface.Name = value; }
        public double FindElevationAtXY(double X, double Y) => Surface.FindElevationAtXY(X, Y);
        public AeccSurfaceBreaklines Breaklines => this;
        public AeccSurfaceContours Contours => this;
        int AeccSurfaceBreaklines.Count => Surface.Lines.OfType<SurfaceBreakline>().Count();
        int AeccSurfaceContours.Count => Surface.Lines.OfType<SurfaceContour>().Count();

        /// <summary>The entities behind an array of COM faces.</summary>
        private static IEnumerable<Entity> Entities(object faces) =>
            ((IEnumerable)faces).Cast<AcadObjectFace>().Select(f => (Entity)f.Object);

        private void Add(SurfaceBreaklineType type, object entities, string description, double mid, double supp, double weed, double angle) =>
            Surface.AddLine(new SurfaceBreakline
            {
                BreaklineType = type, Description = description, MidOrdinateDistance = mid,
                SupplementingDistance = supp, WeedingDistance = weed, WeedingAngle = angle
            }, Entities(entities), weed, angle, supp);

        public void AddStandardBreakline(object e, string d, double mid) => Add(SurfaceBreaklineType.Standard, e, d, mid, 0, 0, 0);
        public void AddStandardBreaklineWithSuppAndWeed(object e, string d, double mid, double supp, double weed, double angle) =>
            Add(SurfaceBreaklineType.Standard, e, d, mid, supp, weed, angle);
        public void AddProximityBreakline(object e, string d, double mid) => Add(SurfaceBreaklineType.Proximity, e, d, mid, 0, 0, 0);
        public void AddNonDestructiveBreakline(object e, string d, double mid) => Add(SurfaceBreaklineType.NonDestructive, e, d, mid, 0, 0, 0);

        void AeccSurfaceContours.Add(object e, string d, double weed, double angle, double supp, double mid) =>
            Surface.AddLine(new SurfaceContour
            {
                Description = d, WeedingDistance = weed, WeedingAngle = angle, SupplementingDistance = supp, MidOrdinateDistance = mid
            }, Entities(e), weed, angle, supp);
    }

    public partial class AeccAlignmentFace : AcadEntityFace, AeccAlignment, AeccProfiles
    {
        public AeccAlignmentFace(Alignment a) : base(a) { }
        private Alignment Alignment => (Alignment)obj;
        public override string ObjectName => "AeccDbAlignment";
        public string Name { get => Alignment.Name; set => Alignment.Name = value; }
        public AeccProfiles Profiles => this;
        int AeccProfiles.Count => Alignment.GetProfileIds().Count;
        IEnumerator IEnumerable.GetEnumerator() =>
            Alignment.GetProfileIds().Cast<ObjectId>().Select(id => id.Find().AcadObject).GetEnumerator();
        public void StationOffset(double Easting, double Northing, out double Station, out double Offset)
        {
            Station = Offset = 0;
            Alignment.StationOffset(Easting, Northing, ref Station, ref Offset);
        }
        public void PointLocation(double Station, double Offset, out double Easting, out double Northing)
        {
            Easting = Northing = 0;
            Alignment.PointLocation(Station, Offset, ref Easting, ref Northing);
        }
    }

    public class AeccProfileFace : AcadEntityFace, AeccProfile
    {
        public AeccProfileFace(Profile p) : base(p) { }
        public override string ObjectName => "AeccDbVAlignment";
        public string Name { get => ((Profile)obj).Name; set => ((Profile)obj).Name = value; }
    }

    public partial class AeccSampleLineGroupFace : AcadEntityFace, AeccSampleLineGroup, AeccSampledSurfaces
    {
        public AeccSampleLineGroupFace(SampleLineGroup g) : base(g) { }
        private SampleLineGroup Group => (SampleLineGroup)obj;
        public override string ObjectName => "AeccDbSampleLineGroup";
        public string Name { get => Group.Name; set => Group.Name = value; }
        public AeccSampledSurfaces SampledSurfaces => this;
        int AeccSampledSurfaces.Count => Group.sampled.Count;
        /// <summary>
        /// In this stub the section style argument is ignored and only the surface is recorded;
        /// Civil 3D uses it as the style of that surface's sections.
        /// </summary>
        public AeccSampledSurface Add(AeccSurface pSurface, AeccSectionStyle pStyle)
        {
            var s = new SampledSurfaceFace(Group, (TinSurface)((AcadObjectFace)pSurface).Object);
            Group.sampled.Add(Tuple.Create(s.Surface, false));
            return s;
        }
        public void CreateSectionsAtSampleLines() => Group.CreateSections();
    }

    public class SampledSurfaceFace : AeccSampledSurface
    {
        private readonly SampleLineGroup group;
        internal readonly TinSurface Surface;
        internal SampledSurfaceFace(SampleLineGroup g, TinSurface s) { group = g; Surface = s; }
        private int Index => group.sampled.FindIndex(t => t.Item1 == Surface);
        public bool Sample
        {
            get => group.sampled[Index].Item2;
            set => group.sampled[Index] = Tuple.Create(Surface, value);
        }
        /// <summary>
        /// In this stub the mode is only stored and has no effect on the sections that
        /// CreateSectionsAtSampleLines makes; in Civil 3D it sets whether those sections are static
        /// or dynamic.
        /// </summary>
        public AeccSectionStateType UpdateMode { get; set; }
    }

    public class AeccSubassemblyFace : AcadEntityFace, IAeccSubassembly, AeccParamsLong, AeccParamsDouble
    {
        public AeccSubassemblyFace(Subassembly s) : base(s) { }
        private Subassembly Sub => (Subassembly)obj;
        public override string ObjectName => "AeccDbSubassembly";
        public string Name => Sub.Name;
        public string DotNetClassName => Sub.ClassName;
        public AeccParamsLong ParamsLong => this;
        public AeccParamsDouble ParamsDouble => this;
        AeccParamLong AeccParamsLong.Item(string Key) => new Param(Sub.ParamsLong[Key]);
        AeccParamDouble AeccParamsDouble.Item(string Key) => new Param(Sub.ParamsDouble[Key]);

        private class Param : AeccParamLong, AeccParamDouble
        {
            private readonly double value;
            public Param(double v) { value = v; }
            int AeccParamLong.Value => (int)value;
            double AeccParamDouble.Value => value;
        }
    }
}
