// Stand-in for the Civil 3D application services and drawing settings: the Civil document of the active
// drawing, its COGO points, and the ambient settings (precisions, distance unit, direction format), kept in the
// drawing as one SettingsAmbient record (defaults where the drawing has none).
using System;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Civil3DStandIn;

namespace Autodesk.Civil
{
    public enum LinearUnitType { Millimeter = 1, Centimeter = 2, Meter = 3, Kilometer = 4, Inch = 5, Foot = 6, Yard = 7, Mile = 8, Decimeter = 9, SurveyFoot = 10 }

    public enum AngleFormatType { Decimal = 0, DecimalDegreesMinuteSecond = 1, DegreesMinuteSecond = 2, DegreesMinuteSecondSpaced = 3 }
}

namespace Autodesk.Civil.ApplicationServices
{
    public static class CivilApplication
    {
        public static CivilDocument ActiveDocument => CivilDocument.GetCivilDocument(Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database);
    }

    public partial class CivilDocument
    {
        private readonly Database db;
        private CivilDocument(Database database) { db = database; }
        internal Database Database => db;

        public static CivilDocument GetCivilDocument(Database db) => new CivilDocument(db);

        public Autodesk.Civil.Settings.SettingsRoot Settings => new Autodesk.Civil.Settings.SettingsRoot(db);

        /// <summary>The COGO points of the drawing, in the order they were added.</summary>
        public ObjectIdCollection GetAllPointIds() =>
            new ObjectIdCollection(db.Objects<Autodesk.Civil.Land.DatabaseServices.PointEntity>().Select(p => p.ObjectId).ToArray());
    }
}

namespace Autodesk.Civil.Settings
{
    public class PropertyInt32
    {
        private readonly Func<int> get; private readonly Action<int> set;
        internal PropertyInt32(Func<int> get, Action<int> set) { this.get = get; this.set = set; }
        public int Value { get => get(); set => set(value); }
    }

    public class PropertyEnum<T> where T : struct
    {
        private readonly Func<T> get; private readonly Action<T> set;
        internal PropertyEnum(Func<T> get, Action<T> set) { this.get = get; this.set = set; }
        public T Value { get => get(); set => set(value); }
    }

    public class SettingsRoot
    {
        private readonly Database db;
        internal SettingsRoot(Database database) { db = database; }
        public SettingsDrawing DrawingSettings => new SettingsDrawing(db);
    }

    public class SettingsDrawing
    {
        private readonly Database db;
        internal SettingsDrawing(Database database) { db = database; }
        /// <summary>
        /// A drawing without a SettingsAmbient record gets one default record per Database in this
        /// stub. The record is kept only while that Database lives and is never added to the
        /// drawing's objects, so changes made through it stay in memory. Civil 3D, by contrast,
        /// keeps ambient settings in every drawing.
        /// </summary>
        private static readonly System.Runtime.CompilerServices.ConditionalWeakTable<Database, SettingsAmbient> defaults =
            new System.Runtime.CompilerServices.ConditionalWeakTable<Database, SettingsAmbient>();
        /// <summary>The drawing's SettingsAmbient record, or (for a drawing without one) the defaults.</summary>
        public SettingsAmbient AmbientSettings => db.Objects<SettingsAmbient>().FirstOrDefault() ?? defaults.GetValue(db, d => new SettingsAmbient());
    }

    /// <summary>The ambient settings of a drawing: what its record keeps, seen through the settings' properties.</summary>
    public partial class SettingsAmbient : DBObject
    {
        [Dwg] internal int CoordinatePrecision = 3;
        [Dwg] internal int DistancePrecision = 3;
        [Dwg] internal LinearUnitType DistanceUnit = LinearUnitType.Foot;
        [Dwg] internal int DirectionPrecision = 4;
        [Dwg] internal AngleFormatType DirectionFormat = AngleFormatType.DegreesMinuteSecond;
        [Dwg] internal int AnglePrecision = 4;

        public SettingsCoordinate Coordinate => new SettingsCoordinate(this);
        public SettingsDistance Distance => new SettingsDistance(this);
        public SettingsDirection Direction => new SettingsDirection(this);
        public SettingsAngle Angle => new SettingsAngle(this);

        public abstract class SettingsUnitlessNumber
        {
            protected readonly SettingsAmbient owner;
            internal SettingsUnitlessNumber(SettingsAmbient owner) { this.owner = owner; }
            public abstract PropertyInt32 Precision { get; }
        }

        public class SettingsCoordinate : SettingsUnitlessNumber
        {
            internal SettingsCoordinate(SettingsAmbient o) : base(o) { }
            public override PropertyInt32 Precision => new PropertyInt32(() => owner.CoordinatePrecision, v => owner.CoordinatePrecision = v);
        }

        public class SettingsDistance : SettingsUnitlessNumber
        {
            internal SettingsDistance(SettingsAmbient o) : base(o) { }
            public override PropertyInt32 Precision => new PropertyInt32(() => owner.DistancePrecision, v => owner.DistancePrecision = v);
            public PropertyEnum<LinearUnitType> Unit => new PropertyEnum<LinearUnitType>(() => owner.DistanceUnit, v => owner.DistanceUnit = v);
        }

        public class SettingsDirection : SettingsUnitlessNumber
        {
            internal SettingsDirection(SettingsAmbient o) : base(o) { }
            public override PropertyInt32 Precision => new PropertyInt32(() => owner.DirectionPrecision, v => owner.DirectionPrecision = v);
            public PropertyEnum<AngleFormatType> Format => new PropertyEnum<AngleFormatType>(() => owner.DirectionFormat, v => owner.DirectionFormat = v);
        }

        public class SettingsAngle : SettingsUnitlessNumber
        {
            internal SettingsAngle(SettingsAmbient o) : base(o) { }
            public override PropertyInt32 Precision => new PropertyInt32(() => owner.AnglePrecision, v => owner.AnglePrecision = v);
        }
    }
}
