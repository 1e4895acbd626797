// Stand-in for the AutoCAD database: one in-memory model per document, objects by handle, transactions that
// commit or roll back, symbol tables and the entity base classes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Civil3DStandIn;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum OpenMode { ForRead = 0, ForWrite = 1 }

    public struct Handle
    {
        public Handle(long value) { Value = value; }
        public long Value { get; }
        public override string ToString() => Value.ToString("X");
        public static bool operator ==(Handle a, Handle b) => a.Value == b.Value;
        public static bool operator !=(Handle a, Handle b) => a.Value != b.Value;
        public override bool Equals(object obj) => obj is Handle h && h.Value == Value;
        public override int GetHashCode() => Value.GetHashCode();
    }

    /// <summary>Names an object of a database by its handle.</summary>
    public struct ObjectId : IComparable<ObjectId>
    {
        internal readonly Database db;
        internal readonly long handle;

        internal ObjectId(Database database, long handle) { db = database; this.handle = handle; }
        /// <summary>The old-style id of the COM face: the handle, in the working database.</summary>
        public ObjectId(IntPtr oldId) : this(HostApplicationServices.WorkingDatabase, (long)oldId) { }

        public static ObjectId Null => default;
        public bool IsNull => handle == 0;
        public bool IsValid => !IsNull && db?.Find(handle) != null;
        public bool IsErased => Find()?.IsErased ?? true;
        public Handle Handle => new Handle(handle);
        public Database Database => db;
        public long OldId => handle;
        internal DBObject Find() => IsNull ? null : db?.Find(handle);

        public DBObject GetObject(OpenMode mode) => GetObject(mode, false);
        public DBObject GetObject(OpenMode mode, bool openErased)
        {
            var top = db?.TransactionManager.TopTransaction;
            // With no transaction, this stub opens the object directly. AutoCAD's
            // ObjectId.GetObject needs a top transaction and throws when there is none.
            return top != null ? top.GetObject(this, mode, openErased) : Transaction.Open(this, mode, openErased, null);
        }

        public static bool operator ==(ObjectId a, ObjectId b) => a.handle == b.handle && (a.handle == 0 || a.db == b.db);
        public static bool operator !=(ObjectId a, ObjectId b) => !(a == b);
        public override bool Equals(object obj) => obj is ObjectId o && o == this;
        public override int GetHashCode() => handle.GetHashCode();
        public int CompareTo(ObjectId other) => handle.CompareTo(other.handle);
        public override string ToString() => "(" + handle + ")";
    }

    public class ObjectIdCollection : IEnumerable
    {
        private readonly List<ObjectId> ids = new List<ObjectId>();
        public ObjectIdCollection() { }
        public ObjectIdCollection(ObjectId[] values) { ids.AddRange(values); }
        public int Count => ids.Count;
        public ObjectId this[int index] { get => ids[index]; set => ids[index] = value; }
        public int Add(ObjectId id) { ids.Add(id); return ids.Count - 1; }
        public void Remove(ObjectId id) => ids.Remove(id);
        public void Insert(int index, ObjectId id) => ids.Insert(index, id);
        public bool Contains(ObjectId id) => ids.Contains(id);
        public int IndexOf(ObjectId id) => ids.IndexOf(id);
        public void Clear() => ids.Clear();
        public IEnumerator GetEnumerator() => ids.GetEnumerator();
    }

    public class DBObjectCollection : IEnumerable
    {
        private readonly List<DBObject> items = new List<DBObject>();
        public int Count => items.Count;
        public DBObject this[int index] => items[index];
        public int Add(DBObject o) { items.Add(o); return items.Count - 1; }
        public void Remove(DBObject o) => items.Remove(o);
        public void Clear() => items.Clear();
        public bool Contains(DBObject o) => items.Contains(o);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
        public void Dispose() { }
    }

    public static class HostApplicationServices
    {
        private static Database working;
        public static Database WorkingDatabase
        {
            get => working ?? Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument?.Database;
            set => working = value;
        }
    }

    /// <summary>The objects of one drawing, by handle, in the order they were added.</summary>
    public class Database : IDisposable
    {
        internal const long BlockTableHandle = 1, LayerTableHandle = 2, ModelSpaceHandle = 3, LayerZeroHandle = 4;
        private readonly Dictionary<long, DBObject> objects = new Dictionary<long, DBObject>();
        private readonly List<DBObject> order = new List<DBObject>();
        private long nextHandle = 0x10;

        public Database() : this(true, true) { }
        /// <summary>
        /// This stub ignores both arguments and always builds the block table, layer table, model
        /// space and layer 0. AutoCAD leaves the database empty when buildDefaultDrawing is false.
        /// </summary>
        public Database(bool buildDefaultDrawing, bool noDocument)
        {
            TransactionManager = new TransactionManager(this);
            Add(new BlockTable(), BlockTableHandle);
            Add(new LayerTable(), LayerTableHandle);
            Add(new BlockTableRecord { Name = BlockTableRecord.ModelSpace }, ModelSpaceHandle);
            Add(new LayerTableRecord { Name = "0" }, LayerZeroHandle);
            Clayer = new ObjectId(this, LayerZeroHandle);
        }

        public TransactionManager TransactionManager { get; }
        public string Filename { get; internal set; } = "";
        public ObjectId BlockTableId => new ObjectId(this, BlockTableHandle);
        public ObjectId LayerTableId => new ObjectId(this, LayerTableHandle);
        public ObjectId CurrentSpaceId => new ObjectId(this, ModelSpaceHandle);
        public ObjectId Clayer { get; set; }

        public ObjectId GetObjectId(bool createIfNotFound, Handle objHandle, int reserved)
        {
            if (Find(objHandle.Value) == null && !createIfNotFound)
                throw new Runtime.Exception(ErrorStatus.KeyNotFound, "No object with handle " + objHandle);
            return new ObjectId(this, objHandle.Value);
        }

        /// <summary>Adds an object to the database, giving it the next free handle or the one asked for.</summary>
        internal ObjectId Add(DBObject o, long handle = 0)
        {
            if (handle == 0) handle = nextHandle;
            if (objects.TryGetValue(handle, out var old)) order.Remove(old);
            nextHandle = Math.Max(nextHandle, handle + 1);
            objects[handle] = o;
            order.Add(o);
            o.Attach(this, handle);
            TransactionManager.TopTransaction?.Added(o);
            return o.ObjectId;
        }

        /// <summary>Gives a polyline's vertex a handle of its own; it is not one of the drawing's objects and is not saved.</summary>
        internal void AddVertex(DBObject vertex) { objects[nextHandle] = vertex; vertex.Attach(this, nextHandle++); }

        /// <summary>Takes an object out of the database for good (a rolled-back creation).</summary>
        internal void Remove(DBObject o)
        {
            objects.Remove(o.ObjectId.handle);
            order.Remove(o);
        }

        internal DBObject Find(long handle) => objects.TryGetValue(handle, out var o) ? o : null;

        /// <summary>A live object named by a typed hex handle, or null.</summary>
        internal DBObject Pick(string hex) =>
            long.TryParse(hex.Trim(), System.Globalization.NumberStyles.HexNumber, null, out var h) && Find(h) is DBObject o && !o.IsErased ? o : null;

        /// <summary>The live (not erased) objects of a type, in the order they were added.</summary>
        internal IEnumerable<T> Objects<T>() where T : DBObject => order.OfType<T>().Where(o => !o.IsErased).ToList();
        internal IEnumerable<DBObject> AllObjects => order;

        public void Dispose() { }
    }

    public class TransactionManager : IDisposable
    {
        internal readonly Database db;
        internal readonly List<Transaction> stack = new List<Transaction>();
        internal TransactionManager(Database database) { db = database; }
        protected TransactionManager(TransactionManager shared) { db = shared.db; stack = shared.stack; }

        public Transaction TopTransaction => stack.Count > 0 ? stack[stack.Count - 1] : null;
        public Transaction StartTransaction() { var t = new Transaction(this); stack.Add(t); return t; }
        public DBObject GetObject(ObjectId id, OpenMode mode) => id.GetObject(mode);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased) => id.GetObject(mode, openErased);
        public void AddNewlyCreatedDBObject(DBObject obj, bool add) => TopTransaction?.AddNewlyCreatedDBObject(obj, add);
        public void Dispose() { }
    }

    /// <summary>
    /// Keeps a copy of each object opened for write and of each object added; Commit keeps the changes,
    /// disposing without Commit puts the copies back and takes the added objects out.
    /// </summary>
    public class Transaction : IDisposable
    {
        private readonly TransactionManager manager;
        private readonly Dictionary<DBObject, object> saved = new Dictionary<DBObject, object>();
        private readonly List<DBObject> added = new List<DBObject>();
        private bool done;

        internal Transaction(TransactionManager manager) { this.manager = manager; }
        public TransactionManager TransactionManager => manager;

        public DBObject GetObject(ObjectId id, OpenMode mode) => GetObject(id, mode, false);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased) => Open(id, mode, openErased, this);
        /// <summary>
        /// The lock flag is ignored because this stub never checks locked layers. AutoCAD throws
        /// when an entity on a locked layer is opened for write, unless the open is forced.
        /// </summary>
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased, bool forceOpenOnLockedLayer) => Open(id, mode, openErased, this);

        internal static DBObject Open(ObjectId id, OpenMode mode, bool openErased, Transaction t)
        {
            var o = id.Find();
            if (id.IsNull) throw new Runtime.Exception(ErrorStatus.NullObjectId);
            if (o == null) throw new Runtime.Exception(ErrorStatus.InvalidInput, "No object with handle " + id.Handle);
            if (o.IsErased && !openErased) throw new Runtime.Exception(ErrorStatus.WasErased);
            // Here write mode only records a copy for rollback, and nothing stops changes to an
            // object opened for read. AutoCAD throws when an object opened for read is modified.
            if (mode == OpenMode.ForWrite) t?.Saving(o);
            return o;
        }

        internal void Saving(DBObject o)
        {
            if (!done && !saved.ContainsKey(o) && !added.Contains(o)) saved[o] = ModelCopy.Snapshot(o);
        }

        internal void Added(DBObject o) { if (!done && !added.Contains(o)) added.Add(o); }

        public void AddNewlyCreatedDBObject(DBObject obj, bool add)
        {
            if (obj.ObjectId.IsNull && add) manager.db.Add(obj);
            else if (add) Added(obj);
        }

        public void Commit()
        {
            if (done) return;
            done = true;
            manager.stack.Remove(this);
            var outer = manager.TopTransaction;
            if (outer == null) return;
            foreach (var kv in saved) if (!outer.saved.ContainsKey(kv.Key) && !outer.added.Contains(kv.Key)) outer.saved[kv.Key] = kv.Value;
            foreach (var o in added) outer.Added(o);
        }

        public void Abort()
        {
            if (done) return;
            done = true;
            manager.stack.Remove(this);
            foreach (var kv in saved) ModelCopy.Restore(kv.Key, kv.Value);
            foreach (var o in added) manager.db.Remove(o);
        }

        public void Dispose() => Abort();
    }

    /// <summary>The base of every object of a drawing.</summary>
    public abstract class DBObject : Autodesk.AutoCAD.GraphicsInterface.Drawable
    {
        internal Database database;
        internal long handle;
        private object face;

        internal void Attach(Database db, long h) { database = db; handle = h; }

        public ObjectId ObjectId => database == null ? ObjectId.Null : new ObjectId(database, handle);
        public ObjectId Id => ObjectId;
        public Handle Handle => new Handle(handle);
        public Database Database => database;
        [Dwg] public ObjectId OwnerId { get; set; }
        public bool IsErased { get; internal set; }

        /// <summary>The COM face of this object; it leads back through its ObjectID.</summary>
        public object AcadObject => face ?? (face = CreateFace());
        protected internal virtual object CreateFace() => this is Entity e ? new Civil3DStandIn.Faces.AcadEntityFace(e) : new Civil3DStandIn.Faces.AcadObjectFace(this);

        public void Erase() => Erase(true);
        public virtual void Erase(bool erasing)
        {
            database?.TransactionManager.TopTransaction?.Saving(this);
            IsErased = erasing;
        }
        public void UpgradeOpen() => database?.TransactionManager.TopTransaction?.Saving(this);
        public void Close() { }
        /// <summary>
        /// Cancel does nothing in this stub. In AutoCAD it undoes the changes made since the object
        /// was opened.
        /// </summary>
        public void Cancel() { }

        /// <summary>A copy of the object that belongs to no drawing.</summary>
        public object Clone()
        {
            var copy = (DBObject)MemberwiseClone();
            copy.database = null; copy.handle = 0; copy.face = null;
            return copy;
        }
        public override void Dispose() { }

        /// <summary>The DXF name that selection filters compare.</summary>
        internal virtual string DxfName => GetType().Name.ToUpperInvariant();
    }

    public class Extents3d
    {
        public Extents3d() { }
        private bool empty = true;
        public Point3d MinPoint { get; private set; }
        public Point3d MaxPoint { get; private set; }
        public void AddPoint(Point3d p)
        {
            if (empty) { MinPoint = MaxPoint = p; empty = false; return; }
            MinPoint = new Point3d(Math.Min(MinPoint.X, p.X), Math.Min(MinPoint.Y, p.Y), Math.Min(MinPoint.Z, p.Z));
            MaxPoint = new Point3d(Math.Max(MaxPoint.X, p.X), Math.Max(MaxPoint.Y, p.Y), Math.Max(MaxPoint.Z, p.Z));
        }
    }

    /// <summary>An object drawn in a space, on a layer.</summary>
    public abstract partial class Entity : DBObject
    {
        [Dwg] public string Layer { get; set; } = "0";
        [Dwg] public int ColorIndex { get; set; } = 256;
        [Dwg] public string Linetype { get; set; } = "ByLayer";
        [Dwg] public bool Visible { get; set; } = true;
        public bool Highlighted { get; private set; }

        public ObjectId LayerId
        {
            get => database?.Objects<LayerTableRecord>().FirstOrDefault(l => l.Name.Equals(Layer, StringComparison.OrdinalIgnoreCase))?.ObjectId ?? ObjectId.Null;
            set => Layer = ((LayerTableRecord)value.Find()).Name;
        }
        public void Highlight() => Highlighted = true;
        public void Unhighlight() => Highlighted = false;
        /// <summary>
        /// This stub sets only the layer, taken from the current layer. AutoCAD also sets the
        /// color, linetype, linetype scale, lineweight and other defaults.
        /// </summary>
        public void SetDatabaseDefaults() { if (database != null || HostApplicationServices.WorkingDatabase is Database db) Layer = ((LayerTableRecord)(database ?? HostApplicationServices.WorkingDatabase).Clayer.Find())?.Name ?? "0"; }

        /// <summary>The points that bound the entity; the extents are computed from them.</summary>
        internal virtual IEnumerable<Point3d> ExtentPoints => Enumerable.Empty<Point3d>();
        public Extents3d GeometricExtents
        {
            get
            {
                var e = new Extents3d();
                foreach (var p in ExtentPoints) e.AddPoint(p);
                return e;
            }
        }
        /// <summary>
        /// Entities without their own override throw in this stub, among them Arc, Circle and the
        /// 2D and 3D polylines. AutoCAD transforms all of these.
        /// </summary>
        public virtual void TransformBy(Matrix3d transform) => throw new Runtime.Exception(ErrorStatus.NotApplicable);
    }

    public abstract class SymbolTableRecord : DBObject
    {
        [Dwg] public string Name { get; set; } = "";
    }

    /// <summary>A table lists the live records of its kind in the database.</summary>
    public abstract class SymbolTable : DBObject, IEnumerable
    {
        internal abstract IEnumerable<SymbolTableRecord> Records { get; }
        public bool Has(string name) => Records.Any(r => r.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
        public bool Has(ObjectId id) => Records.Any(r => r.ObjectId == id);
        public ObjectId this[string name] =>
            Records.FirstOrDefault(r => r.Name.Equals(name, StringComparison.OrdinalIgnoreCase))?.ObjectId
            ?? throw new Runtime.Exception(ErrorStatus.KeyNotFound, name);
        /// <summary>
        /// This stub adds a record even when its name is already in the table. AutoCAD refuses a
        /// duplicate record name.
        /// </summary>
        public ObjectId Add(SymbolTableRecord record) => database.Add(record);
        public IEnumerator GetEnumerator() => Records.Select(r => r.ObjectId).ToList().GetEnumerator();
    }

    public class LayerTable : SymbolTable
    {
        internal override IEnumerable<SymbolTableRecord> Records => database.Objects<LayerTableRecord>();
    }

    public class LayerTableRecord : SymbolTableRecord
    {
        [Dwg] public bool IsFrozen { get; set; }
        [Dwg] public bool IsOff { get; set; }
        [Dwg] public bool IsLocked { get; set; }
        [Dwg] public int LayerColorIndex { get; set; } = 7;
    }

    public class BlockTable : SymbolTable
    {
        internal override IEnumerable<SymbolTableRecord> Records => database.Objects<BlockTableRecord>();
    }

    /// <summary>A space: it holds the entities whose owner it is.</summary>
    public class BlockTableRecord : SymbolTableRecord, IEnumerable
    {
        public const string ModelSpace = "*Model_Space";

        public ObjectId AppendEntity(Entity entity)
        {
            var id = database.Add(entity);
            entity.OwnerId = ObjectId;
            return id;
        }

        internal IEnumerable<Entity> Entities => database.Objects<Entity>().Where(e => e.OwnerId == ObjectId || (e.OwnerId.IsNull && handle == Database.ModelSpaceHandle));
        public IEnumerator GetEnumerator() => Entities.Select(e => e.ObjectId).ToList().GetEnumerator();
    }

    /// <summary>A view of the drawing: the stand-in's editor keeps the current one.</summary>
    public class ViewTableRecord : SymbolTableRecord
    {
        public Point2d CenterPoint { get; set; }
        public double Height { get; set; }
        public double Width { get; set; }
        public Point3d Target { get; set; }
        internal ViewTableRecord Copy() => new ViewTableRecord { CenterPoint = CenterPoint, Height = Height, Width = Width, Target = Target };
    }

    public enum DxfCode { Invalid = -9999, Operator = -4, Start = 0, Text = 1, LayerName = 8, LinetypeName = 6, Color = 62 }

    public struct TypedValue
    {
        public TypedValue(int typeCode, object value) { TypeCode = (short)typeCode; Value = value; }
        public short TypeCode { get; }
        public object Value { get; }
    }
}

namespace Autodesk.AutoCAD.LayerManager
{
    /// <summary>A layer filter. The namespace is imported by 001's export form, which reads no filter.</summary>
    public class LayerFilter
    {
        public string Name { get; set; } = "";
    }
}
