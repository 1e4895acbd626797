// Stand-in for the AECC COM settings (Autodesk.AECC.Interop.Land): the drawing's ambient settings (units,
// precision, rounding, formats, station delimiter) and their enums. Where the plug-ins use two names for one
// enum member, both are declared with one value. They are read from the drawing's SettingsAmbient record (the
// same settings the .NET API shows), which keeps the elevation and station settings too.
using System.Collections.Generic;
using Autodesk.AutoCAD.DatabaseServices;
using Civil3DStandIn;
using Autodesk.Civil;

namespace Autodesk.AECC.Interop.Land
{
    public enum AeccAngleUnitType { aeccDegreeAngle = 1, aeccRadianAngle = 2, aeccGradsAngle = 3, aeccAngleUnitDegree = 1, aeccAngleUnitRadian = 2, aeccAngleUnitGrad = 3 }
    public enum AeccAreaUnitType { aeccSquareMeters = 1, aeccSquareFeet = 2, aeccAcres = 3, aeccHectares = 4, aeccSquareKilometers = 5, aeccSquareMiles = 6, aeccSquareYards = 7 }
    public enum AeccVolumeUnitType { aeccCubicMeters = 1, aeccCubicFeet = 2, aeccCubicYards = 3 }
    public enum AeccCoordinateUnitType { aeccCoordinateMeters = 1, aeccCoordinateKilometers = 2, aeccCoordinateFeet = 3, aeccCoordinateInches = 4, aeccCoordinateYards = 5, aeccCoordinateMiles = 6 }
    public enum AeccCapitalizationType { aeccUppercaseDirection = 1, aeccLowercaseDirection = 2, aeccTitleCaseDirection = 3 }
    public enum AeccDirectionType
    {
        aeccShortDirection = 1, aeccLongDirection = 2, aeccLongDirectionWithSpace = 3, aeccShortDirectionWithSpace = 4,
        aeccDirectionShortName = 1, aeccDirectionLongName = 2, aeccDirectionLongNameSpaced = 3, aeccDirectionShortNameSpaced = 4
    }
    public enum AeccFormatType
    {
        aeccDecimalFormat = 1, aeccDmsFormat = 2, aeccSymbolFormat = 3, aeccNSEWFormat = 4, aeccSpacedFormat = 5,
        aeccFormatDecimal = 1, aeccFormatDecimalDegreeMinuteSecond = 2, aeccFormatDegreeMinuteSecond = 3, aeccFormatDegreeMinuteSecondSpaced = 5
    }
    public enum AeccMeasurementType
    {
        aeccBearings = 1, aeccAngleFromNorthClockwise = 2, aeccAngleFromSouthClockwise = 3,
        aeccNorthAzimuth = 2, aeccSouthAzimuth = 3, aeccAzimuth = 1
    }
    public enum AeccBearingQuadrantType { aeccQuadrantNE = 1, aeccQuadrantSE = 2, aeccQuadrantSW = 3, aeccQuadrantNW = 4 }
    public enum AeccRoundingType { aeccRoundUpOrDown = 1, aeccRoundUp = 2, aeccRoundDown = 3 }
    public enum AeccSignType { aeccNoPlusSign = 1, aeccPlusValue = 2, aeccParenthesis = 3 }
    public enum AeccGradeSlopeFormatType { aeccPercentageFormat = 1, aeccFractionalFormat = 2 }
    public enum AeccDrawingUnitType { aeccMetric = 1, aeccImperial = 2, aeccDrawingUnitMeter = 1, aeccDrawingUnitFeet = 2 }
    public enum AeccFootToMeterConversionFlag { aeccInternationalFoot = 1, aeccUSSurveyFoot = 2 }
    public enum AeccStationDelimiterCharacterType
    {
        aeccCharacterPlus = 1, aeccCharacterMinus = 2, aeccCharacterPipe = 3, aeccCharacterUnderscore = 4, aeccCharacterSpace = 5,
        AeccPlusSign = 1, AeccMinusSign = 2, AeccPlusSignWithSpaces = 3, AeccUnderscore = 4, AeccSpace = 5
    }

    /// <summary>One setting: its value.</summary>
    public class AeccSettingsProperty<T>
    {
        internal AeccSettingsProperty(T value) { Value = value; }
        /// <summary>
        /// In this stub, a value written here stays only in this object. The settings objects are
        /// copied from the drawing's SettingsAmbient each time Settings is read, and nothing writes
        /// a change back. In Civil 3D, setting Value changes the drawing's own setting.
        /// </summary>
        public T Value { get; set; }
    }

    public interface IAeccSettingsDistance
    {
        AeccSettingsProperty<AeccCoordinateUnitType> Unit { get; }
        AeccSettingsProperty<int> Precision { get; }
        AeccSettingsProperty<AeccRoundingType> Rounding { get; }
        AeccSettingsProperty<AeccSignType> Sign { get; }
    }

    /// <summary>A linear setting (distance, coordinate, elevation): unit, precision, rounding, sign.</summary>
    public class AeccSettingsDistance : IAeccSettingsDistance
    {
        internal AeccSettingsDistance(AeccCoordinateUnitType unit, int precision)
        {
            Unit = new AeccSettingsProperty<AeccCoordinateUnitType>(unit);
            Precision = new AeccSettingsProperty<int>(precision);
        }
        public AeccSettingsProperty<AeccCoordinateUnitType> Unit { get; }
        public AeccSettingsProperty<int> Precision { get; }
        /// <summary>
        /// In this stub, rounding and sign are fixed at these defaults and are not read from the
        /// drawing, unlike Civil 3D, which reports the drawing's values.
        /// </summary>
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundUpOrDown);
        public AeccSettingsProperty<AeccSignType> Sign { get; } = new AeccSettingsProperty<AeccSignType>(AeccSignType.aeccNoPlusSign);
    }

    public class AeccSettingsCoordinate : AeccSettingsDistance { internal AeccSettingsCoordinate(AeccCoordinateUnitType u, int p) : base(u, p) { } }
    public class AeccSettingsElevation : AeccSettingsDistance { internal AeccSettingsElevation(AeccCoordinateUnitType u, int p) : base(u, p) { } }

    public class AeccSettingsGradeSlope
    {
        /// <summary>
        /// In this stub, every grade and slope setting is a fixed default and none comes from the
        /// drawing, unlike Civil 3D, which reports the drawing's values.
        /// </summary>
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(2);
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundUpOrDown);
        public AeccSettingsProperty<AeccSignType> Sign { get; } = new AeccSettingsProperty<AeccSignType>(AeccSignType.aeccNoPlusSign);
        public AeccSettingsProperty<AeccGradeSlopeFormatType> Format { get; } = new AeccSettingsProperty<AeccGradeSlopeFormatType>(AeccGradeSlopeFormatType.aeccPercentageFormat);
    }

    public class AeccSettingsAngle
    {
        /// <summary>
        /// In this stub, the angle unit is fixed at degrees and rounding at its default. Only
        /// precision and format are taken from the drawing, in AeccSettingsAmbient. Civil 3D
        /// reports the drawing's unit and rounding.
        /// </summary>
        public AeccSettingsProperty<AeccAngleUnitType> Unit { get; } = new AeccSettingsProperty<AeccAngleUnitType>(AeccAngleUnitType.aeccDegreeAngle);
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(4);
        public AeccSettingsProperty<AeccRoundingType> Rounding { get; } = new AeccSettingsProperty<AeccRoundingType>(AeccRoundingType.aeccRoundUpOrDown);
        public AeccSettingsProperty<AeccFormatType> Format { get; } = new AeccSettingsProperty<AeccFormatType>(AeccFormatType.aeccDmsFormat);
    }

    public class AeccSettingsDirection : AeccSettingsAngle
    {
        public AeccSettingsProperty<AeccCapitalizationType> Capitalization { get; } = new AeccSettingsProperty<AeccCapitalizationType>(AeccCapitalizationType.aeccUppercaseDirection);
        public AeccSettingsProperty<AeccDirectionType> Direction { get; } = new AeccSettingsProperty<AeccDirectionType>(AeccDirectionType.aeccShortDirection);
        public AeccSettingsProperty<AeccMeasurementType> MeasurementType { get; } = new AeccSettingsProperty<AeccMeasurementType>(AeccMeasurementType.aeccBearings);
    }

    public class AeccSettingsLatLong
    {
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(4);
        public AeccSettingsProperty<AeccFormatType> Format { get; } = new AeccSettingsProperty<AeccFormatType>(AeccFormatType.aeccDmsFormat);
    }

    public interface IAeccSettingsStation
    {
        AeccSettingsProperty<AeccStationDelimiterCharacterType> StationDelimiterCharacter { get; }
        AeccSettingsProperty<int> Precision { get; }
    }

    public class AeccSettingsStation : IAeccSettingsStation
    {
        public AeccSettingsProperty<AeccStationDelimiterCharacterType> StationDelimiterCharacter { get; } = new AeccSettingsProperty<AeccStationDelimiterCharacterType>(AeccStationDelimiterCharacterType.aeccCharacterPlus);
        public AeccSettingsProperty<int> Precision { get; } = new AeccSettingsProperty<int>(2);
    }

    public interface IAeccSettingsAmbient
    {
        AeccSettingsDistance DistanceSettings { get; }
        AeccSettingsCoordinate CoordinateSettings { get; }
        AeccSettingsElevation ElevationSettings { get; }
    }

    /// <summary>The ambient settings of the drawing or of one object type.</summary>
    public class AeccSettingsAmbient : IAeccSettingsAmbient
    {
        internal AeccSettingsAmbient(AeccCoordinateUnitType unit, Autodesk.Civil.Settings.SettingsAmbient s)
        {
            DistanceSettings = new AeccSettingsDistance(unit, s.DistancePrecision);
            CoordinateSettings = new AeccSettingsCoordinate(unit, s.CoordinatePrecision);
            ElevationSettings = new AeccSettingsElevation(unit, s.ElevationPrecision);
            AngleSettings.Precision.Value = s.AnglePrecision;
            DirectionSettings.Precision.Value = s.DirectionPrecision;
            // Angles and directions show in the drawing's direction format.
            AngleSettings.Format.Value = DirectionSettings.Format.Value = s.DirectionFormat switch
            {
                AngleFormatType.Decimal => AeccFormatType.aeccFormatDecimal,
                AngleFormatType.DecimalDegreesMinuteSecond => AeccFormatType.aeccFormatDecimalDegreeMinuteSecond,
                AngleFormatType.DegreesMinuteSecondSpaced => AeccFormatType.aeccFormatDegreeMinuteSecondSpaced,
                _ => AeccFormatType.aeccFormatDegreeMinuteSecond
            };
            StationSettings.Precision.Value = s.StationPrecision;
            StationSettings.StationDelimiterCharacter.Value = s.StationDelimiter;
        }
        public AeccSettingsDistance DistanceSettings { get; }
        public AeccSettingsCoordinate CoordinateSettings { get; }
        public AeccSettingsElevation ElevationSettings { get; }
        public AeccSettingsGradeSlope GradeSlopeSettings { get; } = new AeccSettingsGradeSlope();
        public AeccSettingsAngle AngleSettings { get; } = new AeccSettingsAngle();
        public AeccSettingsDirection DirectionSettings { get; } = new AeccSettingsDirection();
        public AeccSettingsLatLong LatLongSettings { get; } = new AeccSettingsLatLong();
        public AeccSettingsStation StationSettings { get; } = new AeccSettingsStation();
    }

    public interface IAeccSettingsUnitZone
    {
        AeccDrawingUnitType DrawingUnits { get; }
        AeccFootToMeterConversionFlag FootToMeterConversionFlag { get; }
    }

    public class AeccSettingsUnitZone : IAeccSettingsUnitZone
    {
        public AeccDrawingUnitType DrawingUnits { get; set; }
        public AeccFootToMeterConversionFlag FootToMeterConversionFlag { get; set; }
    }

    /// <summary>The layers new objects go on, by object type.</summary>
    public class AeccSettingsObjectLayer
    {
        public string TinSurfaceLayer { get; set; } = "C-TOPO";
    }

    public interface IAeccSettingsDrawing
    {
        AeccSettingsAmbient AmbientSettings { get; }
        AeccSettingsUnitZone UnitZoneSettings { get; }
    }

    public class AeccSettingsDrawing : IAeccSettingsDrawing
    {
        public AeccSettingsAmbient AmbientSettings { get; internal set; }
        public AeccSettingsUnitZone UnitZoneSettings { get; } = new AeccSettingsUnitZone();
        public AeccSettingsObjectLayer ObjectLayerSettings { get; } = new AeccSettingsObjectLayer();
    }

    /// <summary>The settings of one kind of object: its ambient settings.</summary>
    public class AeccSettingsFeature
    {
        public AeccSettingsAmbient AmbientSettings { get; internal set; }
    }

    /// <summary>The drawing's settings: the drawing-wide ones and those of points, profiles and alignments.</summary>
    public class AeccSettingsRoot
    {
        internal AeccSettingsRoot(Autodesk.Civil.Settings.SettingsAmbient s)
        {
            var unit = s.DrawingUnits == AeccDrawingUnitType.aeccImperial ? AeccCoordinateUnitType.aeccCoordinateFeet : AeccCoordinateUnitType.aeccCoordinateMeters;
            DrawingSettings.UnitZoneSettings.DrawingUnits = s.DrawingUnits;
            DrawingSettings.UnitZoneSettings.FootToMeterConversionFlag = s.DistanceUnit == LinearUnitType.SurveyFoot
                ? AeccFootToMeterConversionFlag.aeccUSSurveyFoot : AeccFootToMeterConversionFlag.aeccInternationalFoot;
            DrawingSettings.AmbientSettings = new AeccSettingsAmbient(unit, s);
            PointSettings.AmbientSettings = new AeccSettingsAmbient(unit, s);
            ProfileSettings.AmbientSettings = new AeccSettingsAmbient(unit, s);
            AlignmentSettings.AmbientSettings = new AeccSettingsAmbient(unit, s);
        }
        public AeccSettingsDrawing DrawingSettings { get; } = new AeccSettingsDrawing();
        public AeccSettingsFeature PointSettings { get; } = new AeccSettingsFeature();
        public AeccSettingsFeature ProfileSettings { get; } = new AeccSettingsFeature();
        public AeccSettingsFeature AlignmentSettings { get; } = new AeccSettingsFeature();
    }
}

namespace Autodesk.Civil.Settings
{
    using Autodesk.AECC.Interop.Land;

    /// <summary>The ambient settings the COM side reads besides the .NET ones.</summary>
    public partial class SettingsAmbient
    {
        [Dwg] internal int ElevationPrecision = 3;
        [Dwg] internal int StationPrecision = 2;
        [Dwg] internal AeccStationDelimiterCharacterType StationDelimiter = AeccStationDelimiterCharacterType.aeccCharacterPlus;

        /// <summary>Feet, inches, yards and miles make an imperial drawing.</summary>
        internal AeccDrawingUnitType DrawingUnits =>
            DistanceUnit == LinearUnitType.Foot || DistanceUnit == LinearUnitType.SurveyFoot || DistanceUnit == LinearUnitType.Inch
            || DistanceUnit == LinearUnitType.Yard || DistanceUnit == LinearUnitType.Mile ? AeccDrawingUnitType.aeccImperial : AeccDrawingUnitType.aeccMetric;
    }
}
