// Stand-in for what 004's quick cross sections use of Civil 3D: alignments made in code (Alignment.Create with
// fixed lines, Reverse), the COM sample line groups of an alignment with their sample lines (sampled at once from
// the group's sampled surfaces) and section views, and the named styles these take (`CivilStyle` records with a
// Kind: SectionViewStyle, SectionViewBandStyleSet, AlignmentStyle, AlignmentLabelStyleSet, GroupPlotStyle,
// SampleLineStyle, SampleLineLabelStyle). A section view is the plainest honest one: an entity at its place whose
// extents are its sections' offsets and elevations, not a drawn grid with bands.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AECC.Interop.Land;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.Land.DatabaseServices;
using Civil3DStandIn;
using Civil3DStandIn.Faces;

namespace Autodesk.AECC.Interop.Land
{
    public interface AeccSectionViewStyle { string Name { get; } }
    public interface AeccSectionViewBandStyleSet { string Name { get; } }
    public interface AeccAlignmentStyle { string Name { get; } }
    public interface AeccAlignmentLabelStyleSet { string Name { get; } }
    public interface AeccGroupPlotStyle { string Name { get; } }
    public interface AeccSampleLineStyle { string Name { get; } }
    public interface AeccSampleLineLabelStyle { string Name { get; } }

    public partial interface IAeccDatabase
    {
        FaceList<AeccSectionViewStyle> SectionViewStyles { get; }
        FaceList<AeccSectionViewBandStyleSet> SectionViewBandStyleSets { get; }
        FaceList<AeccAlignmentStyle> AlignmentStyles { get; }
        FaceList<AeccAlignmentLabelStyleSet> AlignmentLabelStyleSets { get; }
        FaceList<AeccGroupPlotStyle> GroupPlotStyles { get; }
        FaceList<AeccSampleLineStyle> SampleLineStyles { get; }
        FaceList<AeccSampleLineLabelStyle> SampleLineLabelStyles { get; }
    }

    public partial interface AeccAlignment
    {
        double Length { get; }
        double EndingStation { get; }
        AeccSampleLineGroups SampleLineGroups { get; }
    }

    public partial interface AeccSampleLineGroup
    {
        AeccSampleLines SampleLines { get; }
    }

    /// <summary>The sample line groups of an alignment.</summary>
    public class AeccSampleLineGroups
    {
        private readonly Alignment alignment;
        internal AeccSampleLineGroups(Alignment a) { alignment = a; }
        private List<SampleLineGroup> Groups => alignment.Database.Objects<SampleLineGroup>().Where(g => g.AlignmentId == alignment.ObjectId).ToList();
        public int Count => Groups.Count;
        public AeccSampleLineGroup Item(object Index) => (AeccSampleLineGroup)Groups[Convert.ToInt32(Index)].AcadObject;
        public AeccSampleLineGroup Add(string Name, string Layer, AeccGroupPlotStyle GroupPlotStyle, AeccSampleLineStyle SampleLineStyle, AeccSampleLineLabelStyle SampleLineLabelStyle)
        {
            var g = new SampleLineGroup { Name = Name, Layer = Layer, AlignmentId = alignment.ObjectId };
            alignment.Database.Add(g);
            return (AeccSampleLineGroup)g.AcadObject;
        }
    }

    /// <summary>The sample lines of a group; a line added is sampled at once on the group's sampled surfaces.</summary>
    public class AeccSampleLines
    {
        private readonly SampleLineGroup group;
        internal AeccSampleLines(SampleLineGroup g) { group = g; }
        public int Count => group.SampleLines.Count;
        public AeccSampleLine Item(object Index) => new AeccSampleLine(group, group.SampleLines[Convert.ToInt32(Index)]);
        public AeccSampleLine AddByStation(string Name, double Station, double LeftSwathWidth, double RightSwathWidth)
        {
            var line = new SampleLine { Name = Name, Station = Station, LeftWidth = LeftSwathWidth, RightWidth = RightSwathWidth };
            group.SampleLines.Add(line);
            group.CreateSections();
            return new AeccSampleLine(group, line);
        }
    }

    public class AeccSampleLine
    {
        internal AeccSampleLine(SampleLineGroup g, SampleLine l) { SectionViews = new AeccSectionViews(g, l); Name = l.Name; }
        public string Name { get; }
        public AeccSectionViews SectionViews { get; }
    }

    public class AeccSectionViews
    {
        private readonly SampleLineGroup group;
        private readonly SampleLine line;
        internal AeccSectionViews(SampleLineGroup g, SampleLine l) { group = g; line = l; }
        /// <summary>A section view of the sample line's sections, its lower left corner at the location (x, y, z).</summary>
        public AcadEntityFace Add(string Name, string Layer, object Location, AeccSectionViewStyle Style, AeccSectionViewBandStyleSet BandSet)
        {
            var v = new SectionView
            {
                Name = Name, Layer = Layer, Location = new Point3d((double[])Location), SampleLineGroupId = group.ObjectId, SampleLineName = line.Name,
                StyleName = Style?.Name ?? "", BandSetName = BandSet?.Name ?? ""
            };
            group.Database.Add(v);
            return (AcadEntityFace)v.AcadObject;
        }
    }
}

namespace Autodesk.Civil.Land.DatabaseServices
{
    /// <summary>The elements of an alignment; fixed lines are added at its end.</summary>
    public class AlignmentEntityCollection : IEnumerable
    {
        private readonly Alignment alignment;
        internal AlignmentEntityCollection(Alignment a) { alignment = a; }
        public int Count => alignment.entities.Count;
        public AlignmentLine AddFixedLine(Point3d startPoint, Point3d endPoint)
        {
            alignment.Database?.TransactionManager.TopTransaction?.Saving(alignment);
            var line = new AlignmentLine { StartPoint = startPoint, EndPoint = endPoint };
            alignment.entities.Add(line);
            return line;
        }
        public IEnumerator GetEnumerator() => alignment.entities.GetEnumerator();
    }

    public partial class Alignment
    {
        [Dwg] public string StyleName { get; set; } = "";

        /// <summary>A new alignment without elements, on the layer, in the site named (none for null).</summary>
        public static ObjectId Create(CivilDocument document, string alignmentName, string siteName, string layerName, string styleName, string labelSetName)
        {
            var db = document.Database;
            var site = siteName == null ? null : db.Objects<Site>().FirstOrDefault(s => s.Name == siteName);
            var a = new Alignment { Name = alignmentName, Layer = layerName, StyleName = styleName, SiteId = site?.ObjectId ?? ObjectId.Null };
            return db.Add(a);
        }

        /// <summary>Its sample line groups go with it.</summary>
        public override void Erase(bool erasing)
        {
            base.Erase(erasing);
            foreach (var g in database.Objects<SampleLineGroup>().Where(g => g.AlignmentId == ObjectId)) g.Erase(erasing);
        }

        /// <summary>The alignment's label groups: the stand-in draws no labels.</summary>
        public ObjectIdCollection GetLabelGroupIds() => new ObjectIdCollection();

        /// <summary>Runs the alignment the other way: its elements in reverse order, each one reversed.</summary>
        public void Reverse()
        {
            database?.TransactionManager.TopTransaction?.Saving(this);
            entities.Reverse();
            foreach (var e in entities)
            {
                var start = e.StartPoint;
                e.StartPoint = e.EndPoint;
                e.EndPoint = start;
                if (e is AlignmentArc arc) arc.Radius = -arc.Radius;
            }
        }
    }

    /// <summary>A section view: where it is, and the sections of its sample line it shows.</summary>
    public class SectionView : Autodesk.Civil.DatabaseServices.Entity
    {
        [Dwg] public Point3d Location { get; set; }
        [Dwg] public ObjectId SampleLineGroupId { get; set; }
        [Dwg] public string SampleLineName { get; set; } = "";
        [Dwg] public string StyleName { get; set; } = "";
        [Dwg] public string BandSetName { get; set; } = "";
        internal override string DxfName => "AECC_SECTION_VIEW";

        /// <summary>From the location, the swath across and the sections' elevation range up.</summary>
        internal override IEnumerable<Point3d> ExtentPoints
        {
            get
            {
                var line = (SampleLineGroupId.Find() as SampleLineGroup)?.SampleLines.FirstOrDefault(l => l.Name == SampleLineName);
                var z = line?.sections.SelectMany(s => s.Points).Select(p => p.Y).ToList() ?? new List<double>();
                double width = line == null ? 0 : line.LeftWidth + line.RightWidth, height = z.Count == 0 ? 0 : z.Max() - z.Min();
                return new[] { Location, new Point3d(Location.X + width, Location.Y + height, Location.Z) };
            }
        }
    }
}

namespace Civil3DStandIn
{
    /// <summary>A named style of the drawing; its Kind says which collection it is in.</summary>
    public class CivilStyle : DBObject, AeccSectionViewStyle, AeccSectionViewBandStyleSet, AeccAlignmentStyle, AeccAlignmentLabelStyleSet,
        AeccGroupPlotStyle, AeccSampleLineStyle, AeccSampleLineLabelStyle
    {
        [Dwg] public string Kind { get; set; } = "";
        [Dwg] public string Name { get; set; } = "";
    }
}

namespace Civil3DStandIn.Faces
{
    public partial class AcadDocumentFace
    {
        private FaceList<T> Styles<T>(string kind) where T : class =>
            new FaceList<T>(Db.Objects<CivilStyle>().Where(s => s.Kind == kind).Cast<T>(), s => ((CivilStyle)(object)s).Name);
        public FaceList<AeccSectionViewStyle> SectionViewStyles => Styles<AeccSectionViewStyle>("SectionViewStyle");
        public FaceList<AeccSectionViewBandStyleSet> SectionViewBandStyleSets => Styles<AeccSectionViewBandStyleSet>("SectionViewBandStyleSet");
        public FaceList<AeccAlignmentStyle> AlignmentStyles => Styles<AeccAlignmentStyle>("AlignmentStyle");
        public FaceList<AeccAlignmentLabelStyleSet> AlignmentLabelStyleSets => Styles<AeccAlignmentLabelStyleSet>("AlignmentLabelStyleSet");
        public FaceList<AeccGroupPlotStyle> GroupPlotStyles => Styles<AeccGroupPlotStyle>("GroupPlotStyle");
        public FaceList<AeccSampleLineStyle> SampleLineStyles => Styles<AeccSampleLineStyle>("SampleLineStyle");
        public FaceList<AeccSampleLineLabelStyle> SampleLineLabelStyles => Styles<AeccSampleLineLabelStyle>("SampleLineLabelStyle");
    }

    public partial class AeccAlignmentFace
    {
        public double Length => Alignment.Length;
        public double EndingStation => Alignment.EndingStation;
        public AeccSampleLineGroups SampleLineGroups => new AeccSampleLineGroups(Alignment);
    }

    public partial class AeccSampleLineGroupFace
    {
        public AeccSampleLines SampleLines => new AeccSampleLines(Group);
    }
}
