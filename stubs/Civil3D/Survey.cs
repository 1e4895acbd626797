// Stand-in for the Civil 3D survey database (Autodesk.AECC.Interop.Survey / UiSurvey) and the .NET survey
// figure entity (Autodesk.Civil.Survey.DatabaseServices.SurveyFigure). A survey project, which Civil 3D keeps in
// its own database beside the drawing, is a `SurveyProject` record of the drawing file; its points, figures
// (with their nodes) and networks are child lines of it. A figure inserted in the drawing names its entity.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.AECC.Interop.Survey;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Civil3DStandIn
{
    /// <summary>A survey database (project): name, points, figures and networks.</summary>
    public class SurveyProject : DBObject
    {
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public List<AeccSurveyPoint> Points = new List<AeccSurveyPoint>();
        [Dwg] public List<AeccSurveyFigure> Figures = new List<AeccSurveyFigure>();
        [Dwg] public List<AeccSurveyNetwork> Networks = new List<AeccSurveyNetwork>();
    }
}


namespace Autodesk.Civil.Survey.DatabaseServices
{
    /// <summary>A survey figure drawn in the drawing: straight segments through its vertices.</summary>
    public class SurveyFigure : Autodesk.AutoCAD.DatabaseServices.Curve, ILinework
    {
        IList<Point3d> ILinework.Vertices3d => Vertices;
        [Dwg] public string Name { get; set; } = "";
        [Dwg] internal List<Point3d> Vertices = new List<Point3d>();
        [Dwg] internal bool IsClosed;
        public override bool Closed { get => IsClosed; set => IsClosed = value; }
        public override Point3d StartPoint { get => Vertices[0]; set { } }
        public override Point3d EndPoint { get => Closed ? Vertices[0] : Vertices[Vertices.Count - 1]; set { } }
        internal override string DxfName => "AECC_SVFIGURE";
        internal override IEnumerable<Point3d> ExtentPoints => Vertices;
        internal override IEnumerable<Tuple<Point2d, Point2d, double>> PlanSegments =>
            Enumerable.Range(0, Closed ? Vertices.Count : Math.Max(0, Vertices.Count - 1)).Select(i => Tuple.Create(Vertices[i].Convert2d(), Vertices[(i + 1) % Vertices.Count].Convert2d(), 0.0));
    }
}

namespace Autodesk.AECC.Interop.Survey
{
    public enum AeccSurveyPointType
    {
        AeccSurveyPointTypeInvalid = 0, AeccSurveyPointTypeControl = 1, AeccSurveyPointTypeControlSetup = 2,
        AeccSurveyPointTypePassThrough = 3, AeccSurveyPointTypeSideshot = 4
    }

    public class AeccSurveyPoint
    {
        [Dwg] public int Number { get; set; }
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public double Northing { get; set; }
        [Dwg] public double Easting { get; set; }
        [Dwg] public double Elevation { get; set; }
        [Dwg] public string Description { get; set; } = "";
        [Dwg] public double Bulge { get; set; }
        [Dwg] public bool LandXML { get; set; }
        [Dwg] public int Revision { get; set; }
        [Dwg] public int NetworkId { get; set; }
        [Dwg] public AeccSurveyPointType Type { get; set; } = AeccSurveyPointType.AeccSurveyPointTypeControl;
        /// <summary>Geographic coordinates need a coordinate zone; the stand-in's drawings have none.</summary>
        public double Latitude => throw new System.Runtime.InteropServices.COMException("The drawing has no coordinate zone.");
        public double Longitude => throw new System.Runtime.InteropServices.COMException("The drawing has no coordinate zone.");
    }

    public class AeccSurveyNetwork
    {
        [Dwg] public int ID { get; set; }
        [Dwg] public string Name { get; set; } = "";
    }

    /// <summary>A node of a figure: its position (metres, as the survey database keeps them) and the point it is on (0 for none).</summary>
    public class AeccSurveyFigureNode
    {
        [Dwg] public int NodeNumber { get; set; }
        [Dwg] public int Point0 { get; set; }
        [Dwg] public double X { get; set; }
        [Dwg] public double Y { get; set; }
        [Dwg] public double Z { get; set; }
    }

    public class AeccSurveyFigureNodes : IEnumerable
    {
        private readonly List<AeccSurveyFigureNode> nodes;
        internal AeccSurveyFigureNodes(List<AeccSurveyFigureNode> n) { nodes = n; }
        public int Count => nodes.Count;
        public AeccSurveyFigureNode Item(int index) => nodes[index];
        public IEnumerator GetEnumerator() => nodes.GetEnumerator();
    }

    public class AeccSurveyFigure
    {
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public string Site { get; set; } = "";
        [Dwg] public string Style { get; set; } = "";
        [Dwg] public string Layer { get; set; } = "0";
        [Dwg] public bool IsBreakline { get; set; }
        [Dwg] public bool IsLotLine { get; set; }
        [Dwg] public bool IsClosed { get; set; }
        /// <summary>The SurveyFigure entity that shows the figure in the drawing, if it is inserted.</summary>
        [Dwg] public ObjectId Entity { get; set; }
        [Dwg] public List<AeccSurveyFigureNode> Nodes = new List<AeccSurveyFigureNode>();

        public AeccSurveyFigureNodes FigureNodes => new AeccSurveyFigureNodes(Nodes);
        public bool IsInDrawing(object AcadDatabase) => !Entity.IsNull && !Entity.IsErased;
        /// <summary>The old-style id (the handle) of the figure's entity in the drawing; 0 when not inserted.</summary>
        public long GetObjectId(object AcadDatabase) => IsInDrawing(AcadDatabase) ? Entity.OldId : 0;
    }

    /// <summary>A survey database as COM shows it.</summary>
    public class AeccSurveyProject
    {
        internal readonly SurveyProject project;
        internal AeccSurveyProject(SurveyProject p) { project = p; }
        public string Name => project.Name;
        public void Open() { }
        public IEnumerable Figures => project.Figures;
        public IEnumerable Networks => project.Networks;
        public object GetPointNumbers() => project.Points.Select(p => p.Number).ToArray();
        public AeccSurveyPoint GetPointByNumber(int Number) =>
            project.Points.FirstOrDefault(p => p.Number == Number) ?? throw new System.Runtime.InteropServices.COMException("No survey point " + Number);
    }

    /// <summary>The survey databases of the active drawing.</summary>
    public class AeccSurveyProjects : IEnumerable
    {
        private readonly Database db;
        internal AeccSurveyProjects(Database db) { this.db = db; }
        private List<AeccSurveyProject> All => db.Objects<SurveyProject>().Select(p => new AeccSurveyProject(p)).ToList();
        public int Count => All.Count;
        public AeccSurveyProject this[int index] => All[index];
        public AeccSurveyProject FindItem(object Name) => All.FirstOrDefault(p => p.Name.Equals(Name?.ToString(), StringComparison.OrdinalIgnoreCase));
        /// <summary>The folder the survey databases live in: the drawing's own folder.</summary>
        public string GetWorkingFolder() => Path.GetDirectoryName(Path.GetFullPath(db.Filename.Length > 0 ? db.Filename : "."));
        public IEnumerator GetEnumerator() => All.GetEnumerator();
    }

    public interface IAeccSurveyDatabase { }
}

namespace Autodesk.AECC.Interop.UiSurvey
{
    using Autodesk.AutoCAD.Interop;

    public interface IAeccSurveyDocument
    {
        AeccSurveyProjects Projects { get; }
        AeccSurveyProject CurrentProject { get; }
    }

    public interface IAeccSurveyApplication
    {
        void Init(AcadApplication pApp);
        IAeccSurveyDocument ActiveDocument { get; }
    }

    /// <summary>The survey application; every instance sees the active drawing.</summary>
    public class AeccSurveyApplication : IAeccSurveyApplication
    {
        public void Init(AcadApplication pApp) { }
        public IAeccSurveyDocument ActiveDocument => new AeccSurveyDocument(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database);
    }

    public class AeccSurveyApplicationClass : AeccSurveyApplication { }

    /// <summary>The survey side of the drawing: its survey databases; the first is the current one.</summary>
    public class AeccSurveyDocument : IAeccSurveyDocument
    {
        private readonly Database db;
        internal AeccSurveyDocument(Database db) { this.db = db; }
        public AeccSurveyProjects Projects => new AeccSurveyProjects(db);
        public AeccSurveyProject CurrentProject => Projects.Count > 0 ? Projects[0] : null;
        /// <summary>The survey database face (read by reflection); the land database's face is the same drawing.</summary>
        public object Database => Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument;
    }
}
