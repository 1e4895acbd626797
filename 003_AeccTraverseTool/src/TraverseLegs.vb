Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

''' <summary>
''' A line leg: it runs from the end of the leg before it, in its direction, for its length. The
''' other kinds of leg derive from it and work out their own end points.
''' </summary>
Public Class TraverseLegLine
    Inherits TraverseLeg

    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        MyBase.New(side, code, rawAngle, rawDistance, rawRadius, rawDelta, desc, holdSide, host)
    End Sub

    ''' <summary>
    ''' Sets sPt, ePt and the leg vector from the start point and the direction ahead at the end of
    ''' the leg before; returns the direction ahead at this leg's end. Radians counter-clockwise
    ''' from east.
    ''' </summary>
    Public Overridable Function Compute(ByVal pStart As Point3d, ByVal lastAng As Double, ByVal bLastUnknown As Boolean) As Double
        sPt = pStart
        SetAngle(lastAng, bLastUnknown)
        ePt = sPt + New Vector3d(dLength * Math.Cos(dDirection), dLength * Math.Sin(dDirection), 0)
        vec = sPt.GetVectorTo(ePt)
        Return dDirection
    End Function


    ''' <summary>
    ''' Sets the leg from a solved start and end point (unknowns), in its direction and length.
    ''' </summary>
    Public Sub SetSolved(ByVal p1 As Point3d, ByVal p2 As Point3d)
        sPt = p1
        ePt = p2
        vec = p1.GetVectorTo(p2)
        dLength = vec.Length
        dDirection = vec.AngleOnPlane(xyz)
    End Sub

    ''' <summary>The (scaled and rotated, where set) point as it is drawn and added to the drawing.</summary>
    Public Function Output(ByVal pt As Point3d) As Point3d
        If gHost.bScaleRotate Then Return pt.TransformBy(gHost.m3)
        Return pt
    End Function

    Public Function DeflectionAngle() As Double
        Return dDeflectionAngle
    End Function
End Class

''' <summary>
''' A side shot: a line from the end of the leg before to a point off the traverse. The traverse
''' goes on from where the shot was taken (ePt = sPt), in the direction it had.
''' </summary>
Public Class TraverseLegSideShot
    Inherits TraverseLegLine
    Public ePtSideShot As Point3d

    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        MyBase.New(side, code, rawAngle, rawDistance, rawRadius, rawDelta, desc, holdSide, host)
    End Sub

    Public Overrides Function Compute(ByVal pStart As Point3d, ByVal lastAng As Double, ByVal bLastUnknown As Boolean) As Double
        MyBase.Compute(pStart, lastAng, bLastUnknown)
        ePtSideShot = ePt
        ePt = sPt
        Return lastAng
    End Function


    Public Overrides Sub Draw()
        If bUnknownA OrElse bUnknownD Then Return
        Try
            oLine.StartPoint = sPt
            oLine.EndPoint = ePtSideShot
            If gHost.bScaleRotate Then oLine.TransformBy(gHost.m3)
            oLine.ColorIndex = My.Settings.TempGraphicsSideShots
            If gHost.iCurrentSide = iSide Then oLine.ColorIndex = My.Settings.TempGraphicsCurrentSide
            oArrow1.ColorIndex = oLine.ColorIndex
            oArrow2.ColorIndex = oLine.ColorIndex
            gHost.g_tm.UpdateTransient(oLine, ic)
            DrawArrow(oLine.EndPoint, oLine.Angle + Math.PI)
        Catch ex As Exception
            Utilities.PrintError("error Draw side shot " + iSide.ToString)
        End Try
    End Sub
End Class

''' <summary>
''' The curves: a leg whose end is worked out from a radius and an arc. Its direction and length
''' are those of the chord; the arc is drawn as well, in the curve colour. A positive radius (or
''' delta) turns left (counter-clockwise), a negative one right, as a polyline's bulge does.
''' </summary>
Public MustInherit Class TraverseLegCurve
    Inherits TraverseLegLine
    Public cPt As Point3d
    Public dRadius As Double
    Public dDelta As Double
    Protected oArc As Arc

    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        MyBase.New(side, code, rawAngle, rawDistance, rawRadius, rawDelta, desc, holdSide, host)
        oArc = New Arc
        gHost.g_tm.AddTransient(oArc, TransientDrawingMode.DirectTopmost, 0, ic)
    End Sub

    ''' <summary>Reads the radius and delta cells; False (and the cell marked) where they do not parse.</summary>
    Protected Function ReadCurve(ByVal bDeltaToo As Boolean) As Boolean
        Dim ok As Boolean = True
        If Utilities.GetDistance(Trim(sRawRadius), dRadius) AndAlso dRadius <> 0 Then
            gHost.g_Dialog.ClearErrorOnCell(3, iSide - 1)
        Else
            gHost.g_Dialog.SetErrorOnCell(3, iSide - 1, "Invalid radius value")
            ok = False
        End If
        If bDeltaToo Then
            If Utilities.GetAngleFromString(Trim(sRawDelta), dDelta) AndAlso dDelta <> 0 Then
                gHost.g_Dialog.ClearErrorOnCell(4, iSide - 1)
            Else
                gHost.g_Dialog.SetErrorOnCell(4, iSide - 1, "Invalid delta value")
                ok = False
            End If
        End If
        Return ok
    End Function

    ''' <summary>The turn: 1 counter-clockwise (left), -1 clockwise (right).</summary>
    Protected Function Turn() As Double
        Return Math.Sign(dRadius) * Math.Sign(If(dDelta = 0, 1.0, dDelta))
    End Function

    Protected Shared Function Polar(ByVal pt As Point3d, ByVal ang As Double, ByVal dist As Double) As Point3d
        Return pt + New Vector3d(dist * Math.Cos(ang), dist * Math.Sin(ang), 0)
    End Function

    ''' <summary>The chord from sPt to ePt becomes the leg's direction and length.</summary>
    Protected Sub SetChord()
        vec = sPt.GetVectorTo(ePt)
        dLength = vec.Length
        dDirection = vec.AngleOnPlane(xyz)
    End Sub

    ''' <summary>The included angle, in radians (positive).</summary>
    Public Function ArcAngle() As Double
        Return Math.Abs(dDelta)
    End Function

    ''' <summary>The bulge of the arc from sPt to ePt, for a polyline vertex.</summary>
    Public Function Bulge() As Double
        Return Turn() * Math.Tan(ArcAngle() / 4.0)
    End Function

    Public Overrides Sub Draw()
        MyBase.Draw()
        If bUnknownA OrElse bUnknownD Then Return
        Try
            Dim c As Point3d = Output(cPt)
            Dim p1 As Point3d = Output(If(Turn() > 0, sPt, ePt))
            Dim p2 As Point3d = Output(If(Turn() > 0, ePt, sPt))
            oArc.Center = c
            oArc.Radius = c.DistanceTo(p1)
            oArc.StartAngle = c.GetVectorTo(p1).AngleOnPlane(xyz)
            oArc.EndAngle = c.GetVectorTo(p2).AngleOnPlane(xyz)
            oArc.ColorIndex = My.Settings.TempGraphicsChain
            gHost.g_tm.AddTransient(oArc, TransientDrawingMode.DirectTopmost, 0, ic)
            gHost.g_tm.UpdateTransient(oArc, ic)
        Catch ex As Exception
            Utilities.PrintError("error Draw curve " + iSide.ToString)
        End Try
    End Sub

    Public Overrides Sub EraseGraphics(Optional ByVal bAdj As Boolean = False)
        MyBase.EraseGraphics(bAdj)
        If Not bAdj Then gHost.g_tm.EraseTransient(oArc, ic)
    End Sub
End Class

''' <summary>A curve tangent to the leg before it, from its radius and delta.</summary>
Public Class TraverseLegCurveTangent
    Inherits TraverseLegCurve

    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        MyBase.New(side, code, rawAngle, rawDistance, rawRadius, rawDelta, desc, holdSide, host)
    End Sub

    Public Overrides Function Compute(ByVal pStart As Point3d, ByVal lastAng As Double, ByVal bLastUnknown As Boolean) As Double
        sPt = pStart
        ePt = pStart
        If Not ReadCurve(True) Then Return lastAng
        Dim t As Double = Turn()
        cPt = Polar(sPt, lastAng + t * Math.PI / 2.0, Math.Abs(dRadius))
        Dim ahead As Double = lastAng + t * ArcAngle()
        ePt = Polar(cPt, ahead - t * Math.PI / 2.0, Math.Abs(dRadius))
        SetChord()
        Return ahead
    End Function
End Class

''' <summary>A curve given by its chord (direction and length) and radius.</summary>
Public Class TraverseLegCurveChord
    Inherits TraverseLegCurve

    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        MyBase.New(side, code, rawAngle, rawDistance, rawRadius, rawDelta, desc, holdSide, host)
    End Sub

    Private Function Finish(ByVal chordDirection As Double) As Double
        Dim half As Double = dLength / 2.0
        If Not ReadCurve(False) OrElse Math.Abs(dRadius) < half Then Return chordDirection
        dDelta = 2.0 * Math.Asin(half / Math.Abs(dRadius))
        Dim t As Double = Turn()
        Dim mid As Point3d = sPt + vec / 2.0
        cPt = Polar(mid, chordDirection + t * Math.PI / 2.0, Math.Sqrt(dRadius * dRadius - half * half))
        Return chordDirection + t * ArcAngle() / 2.0
    End Function

    Public Overrides Function Compute(ByVal pStart As Point3d, ByVal lastAng As Double, ByVal bLastUnknown As Boolean) As Double
        MyBase.Compute(pStart, lastAng, bLastUnknown)
        Return Finish(dDirection)
    End Function

End Class

''' <summary>
''' A curve that starts on a radial line: the direction cell gives the direction from the start
''' point to the centre; the radius and delta give the arc.
''' </summary>
Public Class TraverseLegCurveRadial
    Inherits TraverseLegCurve

    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        MyBase.New(side, code, rawAngle, rawDistance, rawRadius, rawDelta, desc, holdSide, host)
    End Sub

    Public Overrides Function Compute(ByVal pStart As Point3d, ByVal lastAng As Double, ByVal bLastUnknown As Boolean) As Double
        sPt = pStart
        ePt = pStart
        SetAngle(lastAng, bLastUnknown)
        If Not ReadCurve(True) Then Return lastAng
        Dim t As Double = Turn()
        cPt = Polar(sPt, dDirection, Math.Abs(dRadius))
        Dim outward As Double = dDirection + Math.PI + t * ArcAngle()
        ePt = Polar(cPt, outward, Math.Abs(dRadius))
        SetChord()
        Return outward + t * Math.PI / 2.0
    End Function
End Class
