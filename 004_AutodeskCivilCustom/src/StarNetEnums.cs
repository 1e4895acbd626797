/*
 * Declares internal enums that list fixed choices: two or three dimensions, north-east or
 * east-north coordinate order, US feet, international feet or meters, DMS or gons angles, the form
 * of distance and vertical data, and the station order of angle data.
 */
using Autodesk.AECC.Interop.Land;

namespace Autodesk.Civil.Custom
{
    internal enum StarNetAdjustmentType { TwoD, ThreeD }

    internal enum StarNetCoordinateOrder { NorthEast, EastNorth }

    internal enum StarNetLinearUnit { FeetUS, FeetInt, Meters }

    internal enum StarNetAngularUnit { DMS, GONS }

    internal enum StarNetDistVertDataType { SlopeDistZenith, HorizDistElevDiff }

    internal enum StarNetAngleDataStationOrder { AtFromTo, FromAtTo }

}
