// Stand-in for the parts of Civil 3D TIN surfaces that 004 uses: the surface type, definition (points added in
// bulk or from NEZ point files, boundaries, definition options), bounding box, volume surfaces (the comparison
// surface's elevation less the base's) with their watershed analysis (the plainest stand-in for the host's: the
// drain targets are the volume TIN's vertices that no neighbour lies below, and exploding the surface gives them as
// points; no watershed areas are traced), and surface styles with their display
// components. Triangulations are computed when asked for, so Update and Rebuild have nothing left to do.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Autodesk.AECC.Interop.Land;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.Land.DatabaseServices;
using Civil3DStandIn;
using Civil3DStandIn.Faces;

namespace Autodesk.AECC.Interop.Land
{
    public enum AeccSurfaceType { aeccTinSurface = 1, aeccTinVolumeSurface = 3 }
    public enum AeccBoundaryType { aeccBoundaryHide = 1, aeccBoundaryShow = 2, aeccBoundaryDataClip = 3, aeccBoundaryOuter = 4 }
    public enum AeccDrainDisplayType { aeccDrainDisplayTypeNone = 0, aeccDrainDisplayTypeNode = 1, aeccDrainDisplayTypeMarker = 2 }

    public partial interface AeccSurface
    {
        AeccSurfaceType Type { get; }
        void GetBoundingBox(out object MinPoint, out object MaxPoint);
    }

    public partial interface AeccTinSurface
    {
        AeccSurfaceBoundaries Boundaries { get; }
        AeccTinDefinitionProperties DefinitionProperties { get; }
        AeccSurfacePointFiles PointFiles { get; }
        void AddPointMultiple(object Points);
        void Update();
        void Rebuild();
    }

    public interface AeccTinVolumeSurface : AeccSurface
    {
        AeccSurfaceAnalysis SurfaceAnalysis { get; }
    }

    public partial interface AeccSurfaces
    {
        AeccTinVolumeSurface AddTinVolumeSurface(AeccTinVolumeCreationData pTinVolumeCreationData);
    }

    public interface AeccTinVolumeCreationData : AeccTinCreationData
    {
        AeccSurface BaseSurface { get; set; }
        AeccSurface ComparisonSurface { get; set; }
    }

    public class AeccTinVolumeCreationDataClass : AeccTinCreationDataClass, AeccTinVolumeCreationData
    {
        public AeccSurface BaseSurface { get; set; }
        public AeccSurface ComparisonSurface { get; set; }
    }

    public class AeccSurfaceBoundaries
    {
        private readonly TinSurface surface;
        internal AeccSurfaceBoundaries(TinSurface s) { surface = s; }
        /// <summary>A boundary through the entity's vertices.</summary>
        public void Add(object pEntity, string Name, AeccBoundaryType Type, bool NonDestructive, double MidOrdinateDistance)
        {
            // In this stub NonDestructive and MidOrdinateDistance are ignored: the boundary
            // records only the name, the type and the entity's extent points.
            var e = (Entity)((AcadObjectFace)pEntity).Object;
            surface.Boundaries.Add(new SurfaceBoundary { Name = Name, BoundaryType = Type, Vertices = e.ExtentPoints.ToList() });
        }
    }

    public class AeccTinDefinitionProperties
    {
        private readonly TinSurface surface;
        internal AeccTinDefinitionProperties(TinSurface s) { surface = s; }
        public bool UseAddPoint { get => surface.UseAddPoint; set => surface.UseAddPoint = value; }
        public bool UseBreaklines { get => surface.UseBreaklines; set => surface.UseBreaklines = value; }
        public bool AllowCrossingBreaklines { get => surface.AllowCrossingBreaklines; set => surface.AllowCrossingBreaklines = value; }
    }

    public class AeccSurfacePointFiles
    {
        private readonly TinSurface surface;
        internal AeccSurfacePointFiles(TinSurface s) { surface = s; }
        /// <summary>Adds the points of a text file; "NEZ (space delimited)" lines are northing, easting, elevation.</summary>
        public void Add(string FileName, string FileFormat, bool UseAdjustedElevation, bool ExpandCoordinateData, bool DoMapping)
        {
            // Only formats whose name begins with NEZ are read here, and any other throws
            // NotSupportedException, whereas Civil 3D also accepts its other point file formats.
            // UseAdjustedElevation, ExpandCoordinateData and DoMapping are ignored, and lines that
            // do not parse as three numbers are skipped without error.
            if (!FileFormat.StartsWith("NEZ")) throw new NotSupportedException("Point file format " + FileFormat);
            foreach (var line in File.ReadAllLines(FileName))
            {
                var v = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (v.Length >= 3 && double.TryParse(v[0], NumberStyles.Float, CultureInfo.CurrentCulture, out var n)
                    && double.TryParse(v[1], NumberStyles.Float, CultureInfo.CurrentCulture, out var e) && double.TryParse(v[2], NumberStyles.Float, CultureInfo.CurrentCulture, out var z))
                    surface.Points.Add(new Point3d(e, n, z));
            }
        }
    }

    public class AeccSurfaceAnalysis
    {
        internal AeccSurfaceAnalysis(TinVolumeSurface s) { WatershedAnalysis = new AeccSurfaceAnalysisWatershed(s); }
        public AeccSurfaceAnalysisWatershed WatershedAnalysis { get; }
    }

    public class AeccSurfaceAnalysisWatershed
    {
        private readonly TinVolumeSurface surface;
        internal AeccSurfaceAnalysisWatershed(TinVolumeSurface s) { surface = s; }
        public void CalculateWatersheds() => surface.CalculateDrainTargets();
    }

    /// <summary>A display of a style component: shown or not.</summary>
    public class AeccDisplayStyle
    {
        private readonly SurfaceStyle style; private readonly string key;
        internal AeccDisplayStyle(SurfaceStyle s, string k) { style = s; key = k; }
        public bool Visible { get => style.Flag(key, true); set => style.SetFlag(key, value); }
    }

    /// <summary>A component of a surface style (triangles, points, contours...), with its plan and model displays.</summary>
    public class AeccSurfaceComponentStyle
    {
        protected readonly SurfaceStyle style; protected readonly string name;
        internal AeccSurfaceComponentStyle(SurfaceStyle s, string n) { style = s; name = n; }
        public AeccDisplayStyle DisplayStylePlan => new AeccDisplayStyle(style, name + "Plan");
        public AeccDisplayStyle DisplayStyleModel => new AeccDisplayStyle(style, name + "Model");
    }

    public class AeccSurfaceBoundaryStyle : AeccSurfaceComponentStyle
    {
        internal AeccSurfaceBoundaryStyle(SurfaceStyle s) : base(s, "Boundary") { }
        public bool DisplayExteriorBoundaries { get => style.Flag("ExteriorBoundaries", true); set => style.SetFlag("ExteriorBoundaries", value); }
        public bool DisplayInteriorBoundaries { get => style.Flag("InteriorBoundaries", true); set => style.SetFlag("InteriorBoundaries", value); }
    }

    public class AeccSurfaceContourStyle
    {
        private readonly SurfaceStyle style;
        internal AeccSurfaceContourStyle(SurfaceStyle s) { style = s; }
        public AeccDisplayStyle MajorContourDisplayStylePlan => new AeccDisplayStyle(style, "MajorContourPlan");
        public AeccDisplayStyle MinorContourDisplayStylePlan => new AeccDisplayStyle(style, "MinorContourPlan");
        public AeccDisplayStyle UserContourDisplayStylePlan => new AeccDisplayStyle(style, "UserContourPlan");
        public AeccDisplayStyle MajorContourDisplayStyleModel => new AeccDisplayStyle(style, "MajorContourModel");
        public AeccDisplayStyle MinorContourDisplayStyleModel => new AeccDisplayStyle(style, "MinorContourModel");
        public AeccDisplayStyle UserContourDisplayStyleModel => new AeccDisplayStyle(style, "UserContourModel");
    }

    /// <summary>How one kind of watershed draws its drain target.</summary>
    public class AeccWatershedDrainStyle
    {
        private readonly SurfaceStyle style; private readonly string name;
        internal AeccWatershedDrainStyle(SurfaceStyle s, string n) { style = s; name = n; }
        public bool DrawDrainTargetPoint { get => style.Flag(name + "DrawDrainTarget", false); set => style.SetFlag(name + "DrawDrainTarget", value); }
        public AeccDrainDisplayType DrainTargetPointDisplayType
        {
            get => style.Flag(name + "DrainTargetNode", false) ? AeccDrainDisplayType.aeccDrainDisplayTypeNode : AeccDrainDisplayType.aeccDrainDisplayTypeMarker;
            set => style.SetFlag(name + "DrainTargetNode", value == AeccDrainDisplayType.aeccDrainDisplayTypeNode);
        }
    }

    public class AeccSurfaceWatershedStyle : AeccSurfaceComponentStyle
    {
        internal AeccSurfaceWatershedStyle(SurfaceStyle s) : base(s, "Watershed") { }
        public AeccWatershedDrainStyle BoundaryPointStyle => new AeccWatershedDrainStyle(style, "BoundaryPoint");
        public AeccWatershedDrainStyle DepressionStyle => new AeccWatershedDrainStyle(style, "Depression");
        public AeccWatershedDrainStyle MultiDrainStyle => new AeccWatershedDrainStyle(style, "MultiDrain");
    }

    public partial interface AeccSurfaceStyle
    {
        AeccSurfaceComponentStyle TriangleStyle { get; }
        AeccSurfaceBoundaryStyle BoundaryStyle { get; }
        AeccSurfaceComponentStyle PointStyle { get; }
        AeccSurfaceComponentStyle GridStyle { get; }
        AeccSurfaceComponentStyle DirectionStyle { get; }
        AeccSurfaceComponentStyle ElevationStyle { get; }
        AeccSurfaceComponentStyle SlopeStyle { get; }
        AeccSurfaceComponentStyle SlopeArrowStyle { get; }
        AeccSurfaceContourStyle ContourStyle { get; }
        AeccSurfaceWatershedStyle WatershedStyle { get; }
        void Erase();
    }

    public partial interface AeccSurfaceStyles
    {
        AeccSurfaceStyle Add(string Name);
    }
}

namespace Autodesk.Civil.Roadway.DatabaseServices
{
    /// <summary>The calculated points of an applied subassembly (child lines `CalculatedPoint` with
    /// `StationOffsetElevationToBaseline` and `Codes`, the point codes).</summary>
    public partial class AppliedSubassembly
    {
        [Dwg] internal List<CalculatedPoint> points = new List<CalculatedPoint>();
        public IList<CalculatedPoint> Points => points;
    }

    public partial class CalculatedPoint
    {
        private CalculatedPoint() { }
        [Dwg] internal List<string> Codes = new List<string>();
        public IList<string> CorridorCodes => Codes;
    }
}

namespace Autodesk.Civil.Land.DatabaseServices
{
    /// <summary>A boundary of a surface: its name, type and vertices.</summary>
    public class SurfaceBoundary
    {
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public AeccBoundaryType BoundaryType { get; set; }
        [Dwg] public List<Point3d> Vertices { get; set; } = new List<Point3d>();
    }

    public partial class TinSurface
    {
        [Dwg] internal List<SurfaceBoundary> Boundaries = new List<SurfaceBoundary>();
        [Dwg] internal bool UseAddPoint = true, UseBreaklines = true, AllowCrossingBreaklines;
    }

    /// <summary>A volume surface: at each point the comparison surface's elevation less the base's, over the points of both.</summary>
    public class TinVolumeSurface : Surface
    {
        [Dwg] public ObjectId BaseSurfaceId { get; set; }
        [Dwg] public ObjectId ComparisonSurfaceId { get; set; }
        /// <summary>The drain targets the last watershed analysis found.</summary>
        [Dwg] internal List<Point3d> DrainTargets = new List<Point3d>();

        private TinSurface Base => (TinSurface)BaseSurfaceId.Find();
        private TinSurface Comparison => (TinSurface)ComparisonSurfaceId.Find();

        /// <summary>The difference at each point of either surface where both have an elevation.</summary>
        internal List<Point3d> TinPoints
        {
            get
            {
                var points = new List<Point3d>();
                foreach (var p in Base.TinPoints.Concat(Comparison.TinPoints))
                {
                    try { points.Add(new Point3d(p.X, p.Y, Comparison.FindElevationAtXY(p.X, p.Y) - Base.FindElevationAtXY(p.X, p.Y))); }
                    catch (Autodesk.AutoCAD.Runtime.Exception) { }
                }
                return points;
            }
        }

        /// <summary>The TIN vertices of the volume surface that no neighbouring vertex lies below.</summary>
        internal void CalculateDrainTargets()
        {
            database?.TransactionManager.TopTransaction?.Saving(this);
            var triangles = Tin.Triangulate(TinPoints);
            var vertices = triangles.SelectMany(t => new[] { t.A, t.B, t.C }).Distinct().ToList();
            DrainTargets = vertices.Where(v => triangles.Where(t => t.A == v || t.B == v || t.C == v)
                .SelectMany(t => new[] { t.A, t.B, t.C }).All(n => n.Z >= v.Z)).ToList();
        }

        internal override IEnumerable<Point3d> ExtentPoints => TinPoints;
        protected internal override object CreateFace() => new AeccTinVolumeSurfaceFace(this);

        /// <summary>
        /// What its style draws, as one block on its layer: a node (a DBPoint) at each drain target of its last
        /// watershed analysis where the style shows watersheds and draws their drain targets as nodes. The stand-in
        /// draws no other component.
        /// </summary>
        public override void Explode(DBObjectCollection entitySet)
        {
            var style = database.Objects<SurfaceStyle>().FirstOrDefault(s => s.Name == StyleName);
            var drain = style?.WatershedStyle.DepressionStyle;
            var block = new BlockReference { Layer = Layer };
            if (style != null && style.WatershedStyle.DisplayStylePlan.Visible && drain.DrawDrainTargetPoint
                && drain.DrainTargetPointDisplayType == AeccDrainDisplayType.aeccDrainDisplayTypeNode)
                block.Entities.AddRange(DrainTargets.Select(p => new DBPoint(p) { Layer = Layer }));
            entitySet.Add(block);
        }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>An exploded surface's drawing, as one block; exploding it gives its entities.</summary>
    public class BlockReference : Entity
    {
        internal readonly List<Entity> Entities = new List<Entity>();
        internal override string DxfName => "INSERT";
        public override void Explode(DBObjectCollection entitySet) { foreach (var e in Entities) entitySet.Add(e); }
    }
}

namespace Civil3DStandIn
{
    /// <summary>A surface style's display components, kept as named flags.</summary>
    public partial class SurfaceStyle
    {
        [Dwg] internal Dictionary<string, bool> Display = new Dictionary<string, bool>();
        internal bool Flag(string key, bool initial) => Display.TryGetValue(key, out var v) ? v : initial;
        internal void SetFlag(string key, bool value) { database?.TransactionManager.TopTransaction?.Saving(this); Display[key] = value; }

        public AeccSurfaceComponentStyle TriangleStyle => new AeccSurfaceComponentStyle(this, "Triangle");
        public AeccSurfaceBoundaryStyle BoundaryStyle => new AeccSurfaceBoundaryStyle(this);
        public AeccSurfaceComponentStyle PointStyle => new AeccSurfaceComponentStyle(this, "Point");
        public AeccSurfaceComponentStyle GridStyle => new AeccSurfaceComponentStyle(this, "Grid");
        public AeccSurfaceComponentStyle DirectionStyle => new AeccSurfaceComponentStyle(this, "Direction");
        public AeccSurfaceComponentStyle ElevationStyle => new AeccSurfaceComponentStyle(this, "Elevation");
        public AeccSurfaceComponentStyle SlopeStyle => new AeccSurfaceComponentStyle(this, "Slope");
        public AeccSurfaceComponentStyle SlopeArrowStyle => new AeccSurfaceComponentStyle(this, "SlopeArrow");
        public AeccSurfaceContourStyle ContourStyle => new AeccSurfaceContourStyle(this);
        public AeccSurfaceWatershedStyle WatershedStyle => new AeccSurfaceWatershedStyle(this);
        void AeccSurfaceStyle.Erase() => Erase();
    }
}

namespace Civil3DStandIn.Faces
{
    public partial class SurfaceStylesFace
    {
        public AeccSurfaceStyle Add(string Name)
        {
            var style = new SurfaceStyle { Name = Name };
            HostApplicationServices.WorkingDatabase.Add(style);
            return style;
        }
    }

    public partial class SurfacesFace
    {
        public AeccTinVolumeSurface AddTinVolumeSurface(AeccTinVolumeCreationData data)
        {
            var s = new TinVolumeSurface
            {
                Name = data.Name, StyleName = data.Style, Layer = data.Layer,
                BaseSurfaceId = ((AcadObjectFace)data.BaseSurface).Object.ObjectId,
                ComparisonSurfaceId = ((AcadObjectFace)data.ComparisonSurface).Object.ObjectId
            };
            db.Add(s);
            return (AeccTinVolumeSurface)s.AcadObject;
        }
    }

    public partial class AeccTinSurfaceFace
    {
        public AeccSurfaceType Type => AeccSurfaceType.aeccTinSurface;
        public void GetBoundingBox(out object MinPoint, out object MaxPoint) => Box(Surface.GeometricExtents, out MinPoint, out MaxPoint);
        internal static void Box(Extents3d e, out object min, out object max) { min = e.MinPoint.ToArray(); max = e.MaxPoint.ToArray(); }
        public AeccSurfaceBoundaries Boundaries => new AeccSurfaceBoundaries(Surface);
        public AeccTinDefinitionProperties DefinitionProperties => new AeccTinDefinitionProperties(Surface);
        public AeccSurfacePointFiles PointFiles => new AeccSurfacePointFiles(Surface);
        /// <summary>Adds points given as x, y, z for each.</summary>
        public void AddPointMultiple(object Points)
        {
            var xyz = (double[])Points;
            for (int i = 0; i + 2 < xyz.Length; i += 3) Surface.Points.Add(new Point3d(xyz[i], xyz[i + 1], xyz[i + 2]));
        }
        public void Update() { }
        public void Rebuild() { }
    }

    public class AeccTinVolumeSurfaceFace : AcadEntityFace, AeccTinVolumeSurface
    {
        internal AeccTinVolumeSurfaceFace(TinVolumeSurface s) : base(s) { }
        private TinVolumeSurface Surface => (TinVolumeSurface)obj;
        public override string ObjectName => "AeccDbSurfaceTinVolume";
        public string Name { get => Surface.Name; set => Surface.Name = value; }
        public AeccSurfaceType Type => AeccSurfaceType.aeccTinVolumeSurface;
        public double FindElevationAtXY(double X, double Y) =>
            ((TinSurface)Surface.ComparisonSurfaceId.Find()).FindElevationAtXY(X, Y) - ((TinSurface)Surface.BaseSurfaceId.Find()).FindElevationAtXY(X, Y);
        public void GetBoundingBox(out object MinPoint, out object MaxPoint) => AeccTinSurfaceFace.Box(Surface.GeometricExtents, out MinPoint, out MaxPoint);
        public AeccSurfaceAnalysis SurfaceAnalysis => new AeccSurfaceAnalysis(Surface);
    }
}
