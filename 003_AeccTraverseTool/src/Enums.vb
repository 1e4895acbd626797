''' <summary>
''' Three enumerations give fixed integer codes to side, adjustment and angle kinds, with SideType
''' and AngleType starting at 1.
''' </summary>
Public Enum SideType
    eLine = 1
    eTangentCurve = 2
    eChordCurve = 3
    eRadialCurve = 4
    eSideShot = 5
End Enum

Public Enum eAdjustment
    ''' <summary>
    ''' Zero is the default value of an unassigned eAdjustment variable, so such a variable reads as
    ''' eNone.
    ''' </summary>
    eNone = 0
    eCompas = 1
    eTransit = 2
    eCrandall = 3
    eScaleRotate = 4
    eResolveUnknowns = 5
    eLeastSquares = 6
End Enum

Public Enum AngleType
    eCourseAngle = 1
    eDeflectionAngle = 2
    eBearing = 3
    eUnknown = 4
End Enum
