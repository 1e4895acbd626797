// Stand-in for the Civil 3D survey data a drawing knows: survey projects (one of them current) and the survey
// figures of a project drawn in the drawing, with their breakline and lot line flags and their 3-D vertices.
using System.Collections.Generic;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Civil3DStandIn
{
    /// <summary>A survey project of the survey database; its figures name it.</summary>
    public class SurveyProject : DBObject
    {
        [Dwg] public string Name { get; set; } = "";
        [Dwg] public bool IsCurrent { get; set; }
    }
}

namespace Autodesk.Civil.Survey.DatabaseServices
{
    public class SurveyFigure : Autodesk.Civil.DatabaseServices.Entity, ILinework
    {
        [Dwg] public ObjectId ProjectId { get; set; }
        [Dwg] public bool IsBreakline { get; set; }
        [Dwg] public bool IsLotLine { get; set; }
        [Dwg] public List<Point3d> Points { get; set; } = new List<Point3d>();
        internal override string DxfName => "AECC_SVFIGURE";
        IList<Point3d> ILinework.Vertices3d => Points;
        internal override IEnumerable<Point3d> ExtentPoints => Points;
        protected internal override object CreateFace() => new Civil3DStandIn.Faces.AeccSurveyFigureFace(this);
    }
}
