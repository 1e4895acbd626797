// Stand-in for the AutoCAD command line: each prompt prints its message and takes the next line of the host's
// input as the answer (point x,y[,z]; number; angle in degrees; keyword; text; an entity by its hex handle; a
// selection as handles or ALL; a file path). An empty line is Enter, *Cancel* is Esc, end of input cancels.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.EditorInput
{
    public enum PromptStatus { Cancel = -5002, None = 5000, Error = -5001, Keyword = -5005, OK = 5100, Modeless = 5027, Other = 5028 }

    public class Keyword
    {
        /// <summary>The keyword list is built as "local _global" words, so a global name is its first word.</summary>
        internal Keyword(string global, string local) { GlobalName = global.Split(' ')[0]; LocalName = local; }
        public string GlobalName { get; }
        public string LocalName { get; }
        public bool Visible { get; set; } = true;
        /// <summary>
        /// Match never reads Enabled, so a disabled keyword is still accepted when typed in this
        /// stub, unlike AutoCAD, which does not accept a disabled keyword.
        /// </summary>
        public bool Enabled { get; set; } = true;
    }

    public class KeywordCollection : IEnumerable
    {
        private readonly List<Keyword> items = new List<Keyword>();
        public void Add(string globalName) => Add(globalName, globalName);
        public void Add(string globalName, string localName) => items.Add(new Keyword(globalName, localName));
        public string Default { get; set; }
        public int Count => items.Count;
        public Keyword this[int index] => items[index];
        public void Clear() => items.Clear();
        public IEnumerator GetEnumerator() => items.GetEnumerator();

        /// <summary>The keyword's global name for a typed answer: its name, or a prefix that fits one keyword.</summary>
        internal string Match(string text)
        {
            if (string.IsNullOrEmpty(text)) return null;
            var exact = items.FirstOrDefault(k => k.GlobalName.Equals(text, StringComparison.OrdinalIgnoreCase) || k.LocalName.Equals(text, StringComparison.OrdinalIgnoreCase));
            if (exact != null) return exact.GlobalName;
            var start = items.Where(k => k.LocalName.StartsWith(text, StringComparison.OrdinalIgnoreCase)).ToList();
            return start.Count == 1 ? start[0].GlobalName : null;
        }
        internal string Listing => items.Count == 0 ? "" : " [" + string.Join("/", items.Where(k => k.Visible).Select(k => k.LocalName)) + "]";
    }

    public abstract class PromptOptions
    {
        protected PromptOptions(string message) { Message = message; }
        public string Message { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        internal string Text => (Message ?? "") + Keywords.Listing + ": ";
    }

    public class PromptPointOptions : PromptOptions
    {
        public PromptPointOptions(string message) : base(message) { }
        public Point3d BasePoint { get; set; }
        public bool UseBasePoint { get; set; }
        /// <summary>
        /// UseDashedLine, UseBasePoint and BasePoint are stored but never read by GetPoint in this
        /// stub, so no rubber-band line is drawn from the base point, as AutoCAD draws one.
        /// </summary>
        public bool UseDashedLine { get; set; }
        public bool AllowNone { get; set; }
    }

    public class PromptCornerOptions : PromptPointOptions
    {
        public PromptCornerOptions(string message, Point3d basePoint) : base(message) { BasePoint = basePoint; UseBasePoint = true; }
    }

    public class PromptNumericalOptions : PromptOptions
    {
        protected PromptNumericalOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public bool AllowZero { get; set; } = true;
        public bool AllowNegative { get; set; } = true;
        public bool UseDefaultValue { get; set; }
    }

    public class PromptDoubleOptions : PromptNumericalOptions
    {
        public PromptDoubleOptions(string message) : base(message) { }
        public double DefaultValue { get; set; }
    }

    public class PromptDistanceOptions : PromptDoubleOptions
    {
        public PromptDistanceOptions(string message) : base(message) { }
        public bool Only2d { get; set; }
    }

    public class PromptAngleOptions : PromptDoubleOptions
    {
        public PromptAngleOptions(string message) : base(message) { }
    }

    public class PromptStringOptions : PromptOptions
    {
        public PromptStringOptions(string message) : base(message) { }
        public bool AllowSpaces { get; set; }
        public string DefaultValue { get; set; }
        public bool UseDefaultValue { get; set; }
    }

    public class PromptKeywordOptions : PromptOptions
    {
        public PromptKeywordOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public bool AllowArbitraryInput { get; set; }
    }

    public class PromptEntityOptions : PromptOptions
    {
        private readonly List<Tuple<Type, bool>> allowed = new List<Tuple<Type, bool>>();
        public PromptEntityOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public string RejectMessage { get; private set; }
        public void SetRejectMessage(string message) => RejectMessage = message;
        /// <summary>With exactMatch false, classes derived from the type are allowed too.</summary>
        public void AddAllowedClass(Type type, bool exactMatch) => allowed.Add(Tuple.Create(type, exactMatch));
        internal bool Allows(DBObject o) => allowed.Count == 0 || allowed.Any(a => a.Item2 ? o.GetType() == a.Item1 : a.Item1.IsInstanceOfType(o));
    }

    public class PromptFileOptions : PromptOptions
    {
        protected PromptFileOptions(string message) : base(message) { }
        /// <summary>
        /// Filter, InitialDirectory and InitialFileName are stored but never read in this stub,
        /// unlike AutoCAD, which applies them in its file dialog.
        /// </summary>
        public string Filter { get; set; }
        public string InitialDirectory { get; set; }
        public string InitialFileName { get; set; }
    }

    public class PromptOpenFileOptions : PromptFileOptions
    {
        public PromptOpenFileOptions(string message) : base(message) { }
    }

    public class PromptSaveFileOptions : PromptFileOptions
    {
        public PromptSaveFileOptions(string message) : base(message) { }
    }

    public class SelectionTextInputEventArgs : EventArgs
    {
        internal SelectionTextInputEventArgs(string input) { Input = input; }
        public string Input { get; }
        internal List<ObjectId> Added { get; } = new List<ObjectId>();
    }

    public delegate void SelectionTextInputEventHandler(object sender, SelectionTextInputEventArgs e);

    public class PromptSelectionOptions
    {
        public string MessageForAdding { get; set; }
        public string MessageForRemoval { get; set; }
        /// <summary>
        /// GetSelection never reads SingleOnly in this stub, unlike AutoCAD, which ends the
        /// selection after the first pick when it is set.
        /// </summary>
        public bool SingleOnly { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        public event SelectionTextInputEventHandler KeywordInput;
        public event SelectionTextInputEventHandler UnknownInput;
        internal SelectionTextInputEventArgs RaiseKeyword(string k) { var e = new SelectionTextInputEventArgs(k); KeywordInput?.Invoke(this, e); return e; }
        internal SelectionTextInputEventArgs RaiseUnknown(string k) { var e = new SelectionTextInputEventArgs(k); UnknownInput?.Invoke(this, e); return e; }
    }

    public class PromptResult
    {
        internal PromptResult(PromptStatus status, string text) { Status = status; StringResult = text; }
        public PromptStatus Status { get; }
        public string StringResult { get; }
        public override string ToString() => "(" + Status + "," + StringResult + ")";
    }

    public class PromptPointResult : PromptResult
    {
        internal PromptPointResult(PromptStatus s, string text, Point3d value) : base(s, text) { Value = value; }
        public Point3d Value { get; }
    }

    public class PromptDoubleResult : PromptResult
    {
        internal PromptDoubleResult(PromptStatus s, string text, double value) : base(s, text) { Value = value; }
        public double Value { get; }
    }

    public class PromptEntityResult : PromptResult
    {
        internal PromptEntityResult(PromptStatus s, string text, ObjectId id) : base(s, text) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    public class PromptFileNameResult : PromptResult
    {
        internal PromptFileNameResult(PromptStatus s, string text) : base(s, text) { }
        /// <summary>
        /// ReadOnly is fixed at false in this stub, unlike AutoCAD, where it reports whether the
        /// file was chosen to be opened read-only.
        /// </summary>
        public bool ReadOnly => false;
    }

    public class PromptSelectionResult
    {
        internal PromptSelectionResult(PromptStatus status, SelectionSet value) { Status = status; Value = value; }
        public PromptStatus Status { get; }
        public SelectionSet Value { get; }
    }

    public class SelectedObject
    {
        internal SelectedObject(ObjectId id) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    public class SelectionSet : IEnumerable
    {
        private readonly List<ObjectId> ids;
        internal SelectionSet(IEnumerable<ObjectId> ids) { this.ids = ids.Distinct().ToList(); }
        public int Count => ids.Count;
        public SelectedObject this[int index] => new SelectedObject(ids[index]);
        public ObjectId[] GetObjectIds() => ids.ToArray();
        public IEnumerator GetEnumerator() => ids.Select(i => new SelectedObject(i)).GetEnumerator();
    }

    /// <summary>A DXF filter: type (0) and layer (8) names with wildcards and commas, and -4 and/or/not groups.</summary>
    public class SelectionFilter
    {
        private readonly TypedValue[] values;
        public SelectionFilter(TypedValue[] value) { values = value; }

        internal bool Matches(Entity e)
        {
            int i = 0;
            return Group(e, ref i, "and", null);
        }

        private bool Group(Entity e, ref int i, string op, string end)
        {
            var results = new List<bool>();
            while (i < values.Length)
            {
                var v = values[i++];
                if (v.TypeCode == (short)DxfCode.Operator)
                {
                    var s = ((string)v.Value).Trim().ToLowerInvariant();
                    if (s.StartsWith("<")) results.Add(Group(e, ref i, s.Substring(1), s.Substring(1) + ">"));
                    else if (s == end) break;
                    continue;
                }
                results.Add(Test(e, v));
            }
            switch (op)
            {
                case "or": return results.Any(r => r);
                case "not": return !results.All(r => r);
                case "xor": return results.Count(r => r) == 1;
                default: return results.All(r => r);
            }
        }

        private static bool Test(Entity e, TypedValue v)
        {
            switch (v.TypeCode)
            {
                case (short)DxfCode.Start: return Wild((string)v.Value, e.DxfName);
                case (short)DxfCode.LayerName: return Wild((string)v.Value, e.Layer);
                case (short)DxfCode.Color: return Convert.ToInt32(v.Value) == e.ColorIndex;
                case (short)DxfCode.LinetypeName: return Wild((string)v.Value, e.Linetype);
                // Only group codes 0, 8, 62 and 6 are tested; any other group code counts as a
                // match in this stub, unlike AutoCAD, which filters on it.
                default: return true;
            }
        }

        /// <summary>
        /// Only * and ? act as wildcards here, and a comma separates alternatives, unlike AutoCAD's
        /// wildcard matching, which also knows #, @, ., ~, brackets and the backquote escape.
        /// </summary>
        internal static bool Wild(string pattern, string text) =>
            pattern.Split(',').Any(p => Regex.IsMatch(text ?? "", "^" + Regex.Escape(p.Trim()).Replace("\\*", ".*").Replace("\\?", ".") + "$", RegexOptions.IgnoreCase));
    }

    /// <summary>The command line of a document.</summary>
    public class Editor
    {
        private readonly Autodesk.AutoCAD.ApplicationServices.Document document;
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        internal Editor(Autodesk.AutoCAD.ApplicationServices.Document document) { this.document = document; }

        internal ViewTableRecord view = new ViewTableRecord { CenterPoint = new Point2d(0, 0), Height = 100, Width = 100 };
        public Autodesk.AutoCAD.ApplicationServices.Document Document => document;

        public void WriteMessage(string message) => Host.Output.Write(message);
        public void WriteMessage(string message, params object[] parameter) => Host.Output.Write(string.Format(message, parameter));
        /// <summary>
        /// Regen and UpdateScreen do nothing in this stub, unlike AutoCAD, which regenerates and
        /// redraws the drawing display.
        /// </summary>
        public void Regen() { }
        public void UpdateScreen() { }
        public ViewTableRecord GetCurrentView() => view.Copy();
        public void SetCurrentView(ViewTableRecord value) => view = value.Copy();

        private static string Ask(string text) => Host.Prompt(text);

        private static bool Parse(string s, out double d) => double.TryParse(s, NumberStyles.Float, Inv, out d);

        private static bool ParsePoint(string s, out Point3d p)
        {
            var a = s.Split(',');
            p = Point3d.Origin;
            if (a.Length < 2 || a.Length > 3) return false;
            var d = new double[3];
            for (int i = 0; i < a.Length; i++) if (!Parse(a[i].Trim(), out d[i])) return false;
            p = new Point3d(d);
            return true;
        }

        /// <summary>Asks until the answer is valid: null ends with Cancel, "" with None, a keyword with Keyword.</summary>
        private static T Loop<T>(PromptOptions o, bool allowNone, Func<string, T> valid, Func<PromptStatus, string, T> other) where T : class
        {
            while (true)
            {
                var s = Ask(o.Text);
                if (s == null || s == "*Cancel*") return other(PromptStatus.Cancel, "");
                if (s.Length == 0)
                {
                    if (o.Keywords.Default != null) return other(PromptStatus.Keyword, o.Keywords.Default);
                    if (allowNone || !(o is PromptNumericalOptions || o is PromptPointOptions || o is PromptKeywordOptions)) return other(PromptStatus.None, "");
                    continue;
                }
                var k = o.Keywords.Match(s);
                if (k != null) return other(PromptStatus.Keyword, k);
                var r = valid(s);
                if (r != null) return r;
                Host.Output.WriteLine("Invalid input.");
            }
        }

        public PromptPointResult GetPoint(string message) => GetPoint(new PromptPointOptions(message));
        public PromptPointResult GetPoint(PromptPointOptions options) =>
            Loop(options, options.AllowNone, s => ParsePoint(s, out var p) ? new PromptPointResult(PromptStatus.OK, "", p) : null,
                (st, k) => new PromptPointResult(st, k, Point3d.Origin));
        public PromptPointResult GetCorner(string message, Point3d basePoint) => GetPoint(new PromptCornerOptions(message, basePoint));

        public PromptDoubleResult GetDouble(PromptDoubleOptions options) => Number(options, 1);
        public PromptDoubleResult GetDistance(PromptDistanceOptions options) => Number(options, 1);
        /// <summary>Angles are typed in degrees and returned in radians.</summary>
        public PromptDoubleResult GetAngle(PromptAngleOptions options) => Number(options, Math.PI / 180);

        private PromptDoubleResult Number(PromptDoubleOptions o, double factor) =>
            Loop(o, o.AllowNone || o.UseDefaultValue, s => Parse(s, out var d) && (o.AllowNegative || d >= 0) && (o.AllowZero || d != 0)
                    ? new PromptDoubleResult(PromptStatus.OK, "", d * factor) : null,
                (st, k) => st == PromptStatus.None && o.UseDefaultValue ? new PromptDoubleResult(PromptStatus.OK, "", o.DefaultValue) : new PromptDoubleResult(st, k, 0));

        public PromptResult GetKeywords(PromptKeywordOptions o) =>
            Loop(o, o.AllowNone, s => o.AllowArbitraryInput ? new PromptResult(PromptStatus.OK, s) : null,
                (st, k) => new PromptResult(st == PromptStatus.Keyword ? PromptStatus.OK : st, k));

        public PromptResult GetString(PromptStringOptions o)
        {
            var s = Ask(o.Text);
            if (s == null || s == "*Cancel*") return new PromptResult(PromptStatus.Cancel, "");
            if (s.Length == 0 && o.UseDefaultValue) s = o.DefaultValue;
            if (!o.AllowSpaces && s.Contains(" ")) s = s.Substring(0, s.IndexOf(' '));
            return new PromptResult(PromptStatus.OK, s);
        }

        public PromptFileNameResult GetFileNameForOpen(PromptOpenFileOptions o) => FileName(o);
        public PromptFileNameResult GetFileNameForSave(PromptSaveFileOptions o) => FileName(o);

        private static PromptFileNameResult FileName(PromptFileOptions o)
        {
            var s = Ask(o.Text);
            if (s == null || s == "*Cancel*" || s.Length == 0) return new PromptFileNameResult(PromptStatus.Cancel, "");
            return new PromptFileNameResult(PromptStatus.OK, s.Trim('"'));
        }

        /// <summary>An entity picked by its hex handle; one the options do not allow prints the reject message.</summary>
        public PromptEntityResult GetEntity(PromptEntityOptions o) =>
            Loop(o, true, s =>
                {
                    var e = document.Database.Pick(s) as Entity;
                    if (e != null && o.Allows(e)) return new PromptEntityResult(PromptStatus.OK, "", e.ObjectId);
                    Host.Output.WriteLine(e == null ? "No object found." : (o.RejectMessage ?? "Object not allowed."));
                    return null;
                },
                (st, k) => new PromptEntityResult(st == PromptStatus.None ? PromptStatus.Error : st, k, ObjectId.Null));

        private IEnumerable<Entity> Space => document.Database.Objects<Entity>().Where(e => e.OwnerId.IsNull || e.OwnerId == document.Database.CurrentSpaceId);

        public PromptSelectionResult SelectAll(SelectionFilter filter) =>
            Result(document.Database.Objects<Entity>().Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId));

        public PromptSelectionResult SelectImplied() => Result(implied);
        internal List<ObjectId> implied = new List<ObjectId>();

        /// <summary>Entities with a bounding point inside the window.</summary>
        public PromptSelectionResult SelectCrossingWindow(Point3d pt1, Point3d pt2, SelectionFilter filter)
        {
            // Only the entity's extent points are tested against the window, so an entity that
            // crosses the window without one of those points inside is left out, unlike AutoCAD's
            // crossing selection, which takes it.
            double x0 = Math.Min(pt1.X, pt2.X), x1 = Math.Max(pt1.X, pt2.X), y0 = Math.Min(pt1.Y, pt2.Y), y1 = Math.Max(pt1.Y, pt2.Y);
            return Result(Space.Where(e => (filter == null || filter.Matches(e)) && e.ExtentPoints.Any(p => p.X >= x0 && p.X <= x1 && p.Y >= y0 && p.Y <= y1)).Select(e => e.ObjectId));
        }

        private static PromptSelectionResult Result(IEnumerable<ObjectId> ids)
        {
            var list = ids.ToList();
            return list.Count == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(list));
        }

        public PromptSelectionResult GetSelection(PromptSelectionOptions options) => GetSelection(options, null);
        /// <summary>
        /// One line of handles, or ALL; a keyword raises KeywordInput and the prompt goes on; other text raises
        /// UnknownInput. Objects the filter does not take are left out.
        /// </summary>
        public PromptSelectionResult GetSelection(PromptSelectionOptions options, SelectionFilter filter)
        {
            var chosen = new List<ObjectId>();
            while (true)
            {
                var s = Ask((options.MessageForAdding ?? "Select objects") + options.Keywords.Listing + ": ");
                if (s == null || s == "*Cancel*") return new PromptSelectionResult(PromptStatus.Cancel, null);
                if (s.Length == 0) break;
                var k = options.Keywords.Match(s);
                if (k != null) { chosen.AddRange(options.RaiseKeyword(k).Added); continue; }
                var found = s.Equals("ALL", StringComparison.OrdinalIgnoreCase)
                    ? Space.ToList()
                    : s.Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries).Select(h => document.Database.Pick(h) as Entity).ToList();
                if (found.Any(e => e == null)) { chosen.AddRange(options.RaiseUnknown(s).Added); continue; }
                chosen.AddRange(found.Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId));
                break;
            }
            return Result(chosen);
        }
    }
}
