// The stand-in's drawing format: plain text, one object a line, `Type handle Key=value ...`. The type is the
// stand-in's class name; the keys are its members marked [Dwg]. A list of records of a child class is written
// as child lines after its owner, `ChildType ownerhandle Key=value ...`; a child line belongs to the nearest
// line above it that can hold it. Lines starting with # are comments.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Civil3DStandIn
{
    /// <summary>Marks a member that the drawing file keeps.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public class DwgAttribute : Attribute { }

    internal static class DrawingFile
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        private static readonly Dictionary<string, Type> types = typeof(DrawingFile).Assembly.GetTypes()
            .Where(t => !t.IsAbstract && !t.IsGenericTypeDefinition && Members(t).Any())
            .GroupBy(t => t.Name, StringComparer.OrdinalIgnoreCase).ToDictionary(g => g.Key, g => g.First(), StringComparer.OrdinalIgnoreCase);
        private static readonly Dictionary<Type, object> prototypes = new Dictionary<Type, object>();

        internal static IEnumerable<MemberInfo> Members(Type t) =>
            t.GetMembers(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
             .Where(m => m.IsDefined(typeof(DwgAttribute), true) && (m is FieldInfo || m is PropertyInfo))
             .GroupBy(m => m.Name).Select(g => g.First());

        private static Type TypeOf(MemberInfo m) => m is FieldInfo f ? f.FieldType : ((PropertyInfo)m).PropertyType;
        private static object Get(MemberInfo m, object o) => m is FieldInfo f ? f.GetValue(o) : ((PropertyInfo)m).GetValue(o);
        private static void Set(MemberInfo m, object o, object v)
        {
            if (m is FieldInfo f) f.SetValue(o, v);
            else ((PropertyInfo)m).GetSetMethod(true).Invoke(o, new[] { v });
        }

        /// <summary>A list member whose elements are records of their own (child lines).</summary>
        private static bool IsChildList(Type t, out Type element)
        {
            element = t.IsGenericType && t.GetGenericTypeDefinition() == typeof(List<>) ? t.GetGenericArguments()[0] : null;
            return element != null && Members(element).Any() && !typeof(DBObject).IsAssignableFrom(element);
        }

        public static void Load(Database db, string path)
        {
            db.Filename = path;
            var lineNo = 0;
            var chain = new List<object>();
            foreach (var raw in File.ReadAllLines(path))
            {
                lineNo++;
                var line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                var words = Split(line);
                if (words.Count < 2 || !types.TryGetValue(words[0], out var type))
                    throw new InvalidDataException($"{path}:{lineNo}: unknown record '{words[0]}'");
                var handle = long.Parse(words[1], NumberStyles.HexNumber);
                object target;
                if (typeof(DBObject).IsAssignableFrom(type))
                {
                    var existing = db.Find(handle);
                    target = existing != null && existing.GetType() == type ? existing : Activator.CreateInstance(type, true);
                    if (target != existing) db.Add((DBObject)target, handle);
                    chain.Clear();
                }
                else
                {
                    target = Activator.CreateInstance(type, true);
                    var owner = db.Find(handle);
                    if (chain.Count == 0 || chain[0] != owner) { chain.Clear(); chain.Add(owner); }
                    var level = chain.Count - 1;
                    while (level >= 0 && ChildList(chain[level], type) == null) level--;
                    if (level < 0) throw new InvalidDataException($"{path}:{lineNo}: '{words[0]}' has no owner above it");
                    ChildList(chain[level], type).Add(target);
                    chain.RemoveRange(level + 1, chain.Count - level - 1);
                    (target as IDrawingChild)?.SetOwner(chain[level]);
                }
                chain.Add(target);
                var members = Members(type).ToDictionary(m => m.Name, StringComparer.OrdinalIgnoreCase);
                foreach (var word in words.Skip(2))
                {
                    var eq = word.IndexOf('=');
                    if (eq < 0 || !members.TryGetValue(word.Substring(0, eq), out var m))
                        throw new InvalidDataException($"{path}:{lineNo}: unknown key in '{word}'");
                    Set(m, target, Parse(TypeOf(m), word.Substring(eq + 1), db));
                }
                (target as IDrawingChild)?.Loaded();
            }
            foreach (var o in db.AllObjects.OfType<IDrawingChild>().ToList()) o.Loaded();
        }

        private static IList ChildList(object owner, Type element) =>
            Members(owner.GetType()).Where(m => IsChildList(TypeOf(m), out var e) && e.IsAssignableFrom(element))
                .Select(m => (IList)Get(m, owner)).FirstOrDefault();

        public static void Save(Database db, string path)
        {
            var sb = new StringBuilder();
            foreach (var o in db.AllObjects)
            {
                if (o.IsErased || o is SymbolTable || o.Handle.Value == Database.ModelSpaceHandle) continue;
                Write(sb, o, o.Handle.ToString());
            }
            File.WriteAllText(path, sb.ToString());
        }

        /// <summary>Writes some objects of a drawing in the same format, after a comment line (the host's DGN export).</summary>
        internal static void Save(IEnumerable<DBObject> objects, string path, string comment)
        {
            var sb = new StringBuilder(comment).AppendLine();
            foreach (var o in objects) Write(sb, o, o.Handle.ToString());
            File.WriteAllText(path, sb.ToString());
        }

        private static void Write(StringBuilder sb, object o, string handle)
        {
            var type = o.GetType();
            if (!prototypes.TryGetValue(type, out var proto)) prototypes[type] = proto = Activator.CreateInstance(type, true);
            sb.Append(type.Name).Append(' ').Append(handle);
            var children = new List<IList>();
            foreach (var m in Members(type))
            {
                var v = Get(m, o);
                if (IsChildList(TypeOf(m), out _)) { if (v != null) children.Add((IList)v); continue; }
                var text = Format(v);
                if (text == Format(Get(m, proto))) continue;
                sb.Append(' ').Append(m.Name).Append('=').Append(Quote(text));
            }
            sb.AppendLine();
            foreach (var list in children)
                foreach (var child in list) Write(sb, child, handle);
        }

        private static string Quote(string s) =>
            s.Length > 0 && s.IndexOfAny(new[] { ' ', '"', '\\', '\t' }) < 0 ? s : "\"" + s.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";

        private static List<string> Split(string line)
        {
            var words = new List<string>();
            var sb = new StringBuilder();
            bool quoted = false, any = false;
            for (int i = 0; i < line.Length; i++)
            {
                var c = line[i];
                if (quoted && c == '\\' && i + 1 < line.Length) { sb.Append(line[++i]); continue; }
                if (c == '"') { quoted = !quoted; any = true; continue; }
                if (!quoted && char.IsWhiteSpace(c))
                {
                    if (sb.Length > 0 || any) words.Add(sb.ToString());
                    sb.Clear(); any = false;
                    continue;
                }
                sb.Append(c);
            }
            if (sb.Length > 0 || any) words.Add(sb.ToString());
            return words;
        }

        internal static string Format(object v)
        {
            switch (v)
            {
                case null: return "";
                case string s: return s;
                case double d: return d.ToString("R", Inv);
                case bool b: return b ? "true" : "false";
                case Enum e: return e.ToString();
                case Point3d p: return Format(p.X) + "," + Format(p.Y) + "," + Format(p.Z);
                case Point2d p: return Format(p.X) + "," + Format(p.Y);
                case ObjectId id: return id.Handle.ToString();
                case IFormattable f: return f.ToString(null, Inv);
                case IDictionary dict: return string.Join(";", dict.Keys.Cast<object>().Select(k => Format(k) + ":" + Format(dict[k])));
                case IEnumerable list: return string.Join(v is IEnumerable<string> ? "|" : ";", list.Cast<object>().Select(Format));
            }
            return v.ToString();
        }

        internal static object Parse(Type t, string s, Database db)
        {
            if (t == typeof(string)) return s;
            if (t == typeof(double)) return double.Parse(s, Inv);
            if (t == typeof(int)) return int.Parse(s, Inv);
            if (t == typeof(uint)) return uint.Parse(s, Inv);
            if (t == typeof(long)) return long.Parse(s, Inv);
            if (t == typeof(uint)) return uint.Parse(s, Inv);
            if (t == typeof(short)) return short.Parse(s, Inv);
            if (t == typeof(bool)) return s.Equals("true", StringComparison.OrdinalIgnoreCase) || s == "1";
            if (t.IsEnum) return Enum.Parse(t, s, true);
            if (t == typeof(ObjectId)) return new ObjectId(db, long.Parse(s, NumberStyles.HexNumber));
            if (t == typeof(Point3d)) { var a = Doubles(s, ','); return new Point3d(a[0], a[1], a.Length > 2 ? a[2] : 0); }
            if (t == typeof(Point2d)) { var a = Doubles(s, ','); return new Point2d(a[0], a[1]); }
            if (t.IsGenericType && t.GetGenericTypeDefinition() == typeof(Dictionary<,>))
            {
                var dict = (IDictionary)Activator.CreateInstance(t);
                var args = t.GetGenericArguments();
                foreach (var pair in s.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    var c = pair.IndexOf(':');
                    dict[Parse(args[0], pair.Substring(0, c), db)] = Parse(args[1], pair.Substring(c + 1), db);
                }
                return dict;
            }
            if (t.IsGenericType && t.GetGenericTypeDefinition() == typeof(List<>))
            {
                var e = t.GetGenericArguments()[0];
                var list = (IList)Activator.CreateInstance(t);
                var parts = e == typeof(string) ? s.Split('|') : s.Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
                if (s.Length > 0) foreach (var p in parts) list.Add(Parse(e, p, db));
                return list;
            }
            throw new InvalidDataException("no drawing-file form for " + t.Name);
        }

        private static double[] Doubles(string s, char sep) => s.Split(sep).Select(x => double.Parse(x, Inv)).ToArray();
    }

    /// <summary>A child record that wants its owner, or work done once the drawing is read.</summary>
    internal interface IDrawingChild
    {
        void SetOwner(object owner);
        void Loaded();
    }

    /// <summary>Copies of model objects for transactions that roll back.</summary>
    internal static class ModelCopy
    {
        private static readonly MethodInfo clone = typeof(object).GetMethod("MemberwiseClone", BindingFlags.Instance | BindingFlags.NonPublic);

        private static IEnumerable<FieldInfo> Fields(Type t)
        {
            for (; t != null && t != typeof(object); t = t.BaseType)
                foreach (var f in t.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly))
                    yield return f;
        }

        private static bool IsModel(object v) => v != null && !(v is DBObject) && v.GetType().Assembly == typeof(ModelCopy).Assembly
                                                 && v.GetType().IsClass && DrawingFile.Members(v.GetType()).Any();

        /// <summary>A copy of the object's state, with its lists and child records copied too.</summary>
        public static object Snapshot(object o) => Copy(o, new Dictionary<object, object>(), true);

        private static object Copy(object o, Dictionary<object, object> seen, bool top)
        {
            if (o == null) return null;
            if (seen.TryGetValue(o, out var done)) return done;
            var c = clone.Invoke(o, null);
            seen[o] = c;
            foreach (var f in Fields(o.GetType()))
            {
                var v = f.GetValue(o);
                if (v is IList list && v.GetType().IsGenericType)
                {
                    var copy = (IList)Activator.CreateInstance(v.GetType());
                    foreach (var e in list) copy.Add(IsModel(e) ? Copy(e, seen, false) : e);
                    f.SetValue(c, copy);
                }
                else if (v is IDictionary dict && v.GetType().IsGenericType)
                {
                    var copy = (IDictionary)Activator.CreateInstance(v.GetType());
                    foreach (DictionaryEntry e in dict) copy[e.Key] = IsModel(e.Value) ? Copy(e.Value, seen, false) : e.Value;
                    f.SetValue(c, copy);
                }
                else if (IsModel(v)) f.SetValue(c, Copy(v, seen, false));
            }
            return c;
        }

        public static void Restore(object o, object snapshot)
        {
            foreach (var f in Fields(o.GetType())) f.SetValue(o, f.GetValue(snapshot));
        }
    }
}
