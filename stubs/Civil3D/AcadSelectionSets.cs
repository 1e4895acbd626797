// Stand-in for the AutoCAD COM document's named selection sets, its model space (Add3DPoly) and the host's
// PEDIT command, which the plug-ins send to the command line (`PEDIT Multiple`, with `P` for the previous
// selection: the selection set filled last) to turn arcs and lines into polylines.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Interop.Common;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.Interop.Common
{
    public enum AcSelect { acSelectionSetAll = 5 }

    /// <summary>A 3D polyline made through COM.</summary>
    public interface Acad3DPolyline : AcadEntity { }

    public interface AcadModelSpace
    {
        /// <summary>A 3D polyline through the points (x, y, z for each vertex).</summary>
        Acad3DPolyline Add3DPoly(object PointsArray);
    }
}

namespace Autodesk.AutoCAD.Interop
{
    /// <summary>A named selection set; Select fills it from the drawing with a DXF filter.</summary>
    public class AcadSelectionSet : IEnumerable
    {
        private readonly Database db;
        internal readonly List<ObjectId> ids = new List<ObjectId>();
        internal AcadSelectionSet(Database db, string name) { this.db = db; Name = name; }
        public string Name { get; }
        public int Count => ids.Count;
        public void Clear() => ids.Clear();

        /// <summary>acSelectionSetAll takes every entity of the drawing (all spaces) that the filter (group codes and values) takes.</summary>
        public void Select(AcSelect Mode, object Point1, object Point2, object FilterType, object FilterData)
        {
            if (Mode != AcSelect.acSelectionSetAll) throw new NotSupportedException("Selection mode " + Mode);
            var codes = (short[])FilterType;
            var values = (object[])FilterData;
            var filter = codes == null ? null : new Autodesk.AutoCAD.EditorInput.SelectionFilter(codes.Select((c, i) => new TypedValue(c, values[i])).ToArray());
            ids.AddRange(db.Objects<Entity>().Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId));
            SelectionSets.Previous[db] = ids.ToList();
        }

        public IEnumerator GetEnumerator() => ids.Select(i => i.Find()).Where(o => o != null && !o.IsErased).Select(o => o.AcadObject).ToList().GetEnumerator();
    }

    /// <summary>The named selection sets of a document.</summary>
    public class AcadSelectionSets
    {
        private readonly Database db;
        internal AcadSelectionSets(Database db) { this.db = db; }
        private static readonly Dictionary<Database, Dictionary<string, AcadSelectionSet>> sets = new Dictionary<Database, Dictionary<string, AcadSelectionSet>>();
        private Dictionary<string, AcadSelectionSet> Sets => sets.TryGetValue(db, out var s) ? s : (sets[db] = new Dictionary<string, AcadSelectionSet>(StringComparer.OrdinalIgnoreCase));
        public int Count => Sets.Count;
        /// <summary>The set of that name; a name not there throws, as the COM call fails.</summary>
        public AcadSelectionSet Item(object Index) => Sets.TryGetValue(Index.ToString(), out var s) ? s : throw new System.Runtime.InteropServices.COMException("Key not found");
        public AcadSelectionSet Add(string Name)
        {
            if (Sets.ContainsKey(Name)) throw new System.Runtime.InteropServices.COMException("Duplicate record name");
            return Sets[Name] = new AcadSelectionSet(db, Name);
        }
    }
}

namespace Civil3DStandIn
{
    using Autodesk.AutoCAD.Interop;

    /// <summary>The previous selection of each drawing (the set filled last) and the host's PEDIT.</summary>
    internal static class SelectionSets
    {
        internal static readonly Dictionary<Database, List<ObjectId>> Previous = new Dictionary<Database, List<ObjectId>>();

        /// <summary>
        /// PEDIT Multiple: select objects (handles, ALL, or P for the previous selection) until Enter, answer
        /// whether lines and arcs become polylines, then Enter leaves. Each line or arc is replaced by a
        /// one-segment polyline on its layer (an arc's bulge is the tangent of a quarter of its angle).
        /// </summary>
        internal static void PEdit()
        {
            var db = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            if (!Ask("Select polyline or [Multiple]: ").Equals("M", StringComparison.OrdinalIgnoreCase)) return;
            var chosen = new List<ObjectId>();
            for (var s = Ask("Select objects: "); s != null && s.Length > 0; s = Ask("Select objects: "))
            {
                if (s.Equals("P", StringComparison.OrdinalIgnoreCase)) chosen.AddRange(Previous.TryGetValue(db, out var p) ? p : new List<ObjectId>());
                else if (s.Equals("ALL", StringComparison.OrdinalIgnoreCase)) chosen.AddRange(db.Objects<Entity>().Select(e => e.ObjectId));
                else chosen.AddRange(s.Split(' ').Select(h => db.Pick(h)).Where(o => o != null).Select(o => o.ObjectId));
            }
            var convert = Ask("Convert Lines, Arcs and Splines to polylines [Yes/No]? <Y>: ");
            if (convert == null || convert.StartsWith("N", StringComparison.OrdinalIgnoreCase)) return;
            foreach (var o in chosen.Distinct().Select(i => i.Find()).Where(o => o != null && !o.IsErased))
            {
                Polyline pl = null;
                if (o is Arc a)
                {
                    pl = new Polyline { Elevation = a.Center.Z };
                    pl.AddVertexAt(0, a.StartPoint.Convert2d(), Math.Tan(a.TotalAngle / 4), 0, 0);
                    pl.AddVertexAt(1, a.EndPoint.Convert2d(), 0, 0, 0);
                }
                else if (o is Line l)
                {
                    pl = new Polyline { Elevation = l.StartPoint.Z };
                    pl.AddVertexAt(0, l.StartPoint.Convert2d(), 0, 0, 0);
                    pl.AddVertexAt(1, l.EndPoint.Convert2d(), 0, 0, 0);
                }
                if (pl == null) continue;
                var e = (Entity)o;
                pl.Layer = e.Layer; pl.ColorIndex = e.ColorIndex; pl.Linetype = e.Linetype; pl.OwnerId = e.OwnerId;
                db.Add(pl);
                e.Erase();
            }
            Ask("Enter an option [Close/Open/Join/Width/Fit/Spline/Decurve/Ltype gen/Reverse/Undo]: ");
        }

        private static string Ask(string text) => Host.Prompt(text);
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class Polyline3d
    {
        protected internal override object CreateFace() => new Civil3DStandIn.Faces.Acad3DPolylineFace(this);
    }
}

namespace Civil3DStandIn.Faces
{
    using Autodesk.AutoCAD.Interop;

    public class Acad3DPolylineFace : AcadEntityFace, Acad3DPolyline
    {
        internal Acad3DPolylineFace(Polyline3d p) : base(p) { }
    }

    /// <summary>The COM side of a document: its named selection sets and its model space.</summary>
    public partial class AcadDocumentFace : AcadModelSpace
    {
        public AcadSelectionSets SelectionSets => new AcadSelectionSets(doc.Database);
        public AcadModelSpace ModelSpace => this;

        public Acad3DPolyline Add3DPoly(object PointsArray)
        {
            var xyz = (double[])PointsArray;
            var p = new Polyline3d();
            for (int i = 0; i + 2 < xyz.Length; i += 3) p.Vertices.Add(new Point3d(xyz[i], xyz[i + 1], xyz[i + 2]));
            p.SetDatabaseDefaults();
            doc.Database.Add(p);
            return (Acad3DPolyline)p.AcadObject;
        }
    }
}
