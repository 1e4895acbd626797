// Stand-in for the AECC land COM application (Autodesk.AECC.Interop.UiLand) and its document and database
// (Autodesk.AECC.Interop.Land): any number of `new AeccApplicationClass()` see the active drawing. The AECC
// document and database are the same object as the AutoCAD document's COM face (AcadDocumentFace), so the
// points, groups, styles and settings read through any of them are the drawing's own.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Civil3DStandIn;
using Civil3DStandIn.Faces;

namespace Autodesk.AEC.Interop.UIBase
{
    /// <summary>AEC's angle formatting utility.</summary>
    public class AecUtility
    {
        public string AngleToString(double angle, Autodesk.AutoCAD.Interop.Common.AcAngleUnits unit, int precision) =>
            Civil3DStandIn.Faces.AngleText.Format(angle, unit, precision);
    }
}

namespace Autodesk.AutoCAD.Interop.Common
{
    public enum AcAngleUnits { acDegrees = 0, acDegreeMinuteSeconds = 1, acGrads = 2, acRadians = 3 }
}

namespace Autodesk.AECC.Interop.Land
{
    public partial interface IAeccDatabase
    {
        AeccSettingsRoot Settings { get; }
        AeccPoints Points { get; }
        AeccPointGroups PointGroups { get; }
        AeccUserDefinedPropertyClassifications PointUserDefinedPropertyClassifications { get; }
    }
}

namespace Autodesk.AECC.Interop.UiLand
{
    public interface IAeccDocument : IAcadDocument, IAeccDatabase
    {
        new IAeccDatabase Database { get; }
    }

    public interface IAeccApplication
    {
        void Init(AcadApplication pApp);
        IAeccDocument ActiveDocument { get; }
        /// <summary>Zooms the active view to the window between two corners (double[3] each).</summary>
        void ZoomWindow(object LowerLeft, object UpperRight);
    }

    /// <summary>The AECC land application; every instance sees the active drawing.</summary>
    public class AeccApplication : IAeccApplication
    {
        public void Init(AcadApplication pApp) { }
        public IAeccDocument ActiveDocument =>
            (IAeccDocument)Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument;
        public void ZoomWindow(object LowerLeft, object UpperRight)
        {
            var a = (double[])LowerLeft;
            var b = (double[])UpperRight;
            Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.view = new Autodesk.AutoCAD.DatabaseServices.ViewTableRecord
            {
                CenterPoint = new Autodesk.AutoCAD.Geometry.Point2d((a[0] + b[0]) / 2, (a[1] + b[1]) / 2),
                Width = Math.Abs(b[0] - a[0]),
                Height = Math.Abs(b[1] - a[1])
            };
        }
    }

    public class AeccApplicationClass : AeccApplication { }
}

namespace Civil3DStandIn.Faces
{
    /// <summary>The AECC face of the document: the land document and database of the drawing.</summary>
    public partial class AcadDocumentFace : Autodesk.AECC.Interop.UiRoadway.IAeccRoadwayDocument, Autodesk.AECC.Interop.Survey.IAeccSurveyDatabase
    {
        private Autodesk.AutoCAD.DatabaseServices.Database Db => doc.Database;
        IAeccDatabase IAeccDocument.Database => this;
        public AeccSettingsRoot Settings => new AeccSettingsRoot(new Autodesk.Civil.Settings.SettingsRoot(Db).DrawingSettings.AmbientSettings);
        public AeccPoints Points => new AeccPoints(Db);
        public AeccPointGroups PointGroups => new AeccPointGroups(Db);
        public AeccUserDefinedPropertyClassifications PointUserDefinedPropertyClassifications => new AeccUserDefinedPropertyClassifications(Db);
    }

    /// <summary>Angle text in AutoCAD's unit forms (degrees, d°m's", grads, radians).</summary>
    internal static class AngleText
    {
        internal static string Format(double radians, AcAngleUnits unit, int precision)
        {
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            var deg = radians * 180 / Math.PI;
            switch (unit)
            {
                case AcAngleUnits.acDegreeMinuteSeconds:
                    var d = Math.Floor(deg);
                    var m = Math.Floor((deg - d) * 60);
                    var s = ((deg - d) * 60 - m) * 60;
                    return $"{d}d{m}'{s.ToString("F" + Math.Max(0, precision - 4), ci)}\"";
                case AcAngleUnits.acGrads: return (deg * 400 / 360).ToString("F" + precision, ci) + "g";
                case AcAngleUnits.acRadians: return radians.ToString("F" + precision, ci) + "r";
                default: return deg.ToString("F" + precision, ci);
            }
        }
    }
}


namespace Autodesk.AECC.Interop.UiRoadway
{
    public interface IAeccRoadwayDocument : IAeccDocument { }

    public interface IAeccRoadwayApplication
    {
        void Init(AcadApplication pApp);
        IAeccRoadwayDocument ActiveDocument { get; }
    }

    /// <summary>The roadway application; every instance sees the active drawing.</summary>
    public class AeccRoadwayApplication : IAeccRoadwayApplication
    {
        public void Init(AcadApplication pApp) { }
        public IAeccRoadwayDocument ActiveDocument =>
            (IAeccRoadwayDocument)Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.AcadDocument;
    }

    public class AeccRoadwayApplicationClass : AeccRoadwayApplication { }
}
