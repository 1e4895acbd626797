Imports System.Linq
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

''' <summary>
''' A control point of the traverse (point of beginning or of closure): where it is, the COGO point
''' it came from (if any), and its marker in the drawing.
''' </summary>
Public Class TraversePoint
    Public pt As Point3d
    Public sName As String = ""
    Public bValid As Boolean = False
    Friend oMarker As New Circle

    Public Function X() As Double
        Return pt.X
    End Function

    Public Function Y() As Double
        Return pt.Y
    End Function
End Class

''' <summary>
''' The traverse behind the Traverse Tool window: its control points, its legs (one per grid row,
''' keyed by side number), the scale and rotation applied to its output, and the transient
''' graphics that show it.
''' </summary>
Public Class Traverse
    Public g_Dialog As DialogBase
    Public g_tm As TransientManager
    Public m3 As Matrix3d = Matrix3d.Identity
    Public bScaleRotate As Boolean = False
    Public dScaleFactor As Double = 1.0
    Public dRotation As Double = 0.0
    Public pPOB As New TraversePoint
    Public pPOC As New TraversePoint
    Public cLegs As New Collection
    Public iCurrentSide As Integer = 0
    Public bHasUnknowns As Boolean = False
    Private sScaleText As String = "1.000"
    Private sRotationText As String = "0.000000"
    Private ic As New IntegerCollection

    Public Sub New()
        g_tm = TransientManager.CurrentTransientManager
    End Sub

    Public Sub SetHost(ByVal dlg As DialogBase)
        g_Dialog = dlg
    End Sub

    '***************************************************************
    ' control points
    '***************************************************************
    Private Function SetPoint(ByVal p As TraversePoint, ByVal pt As Point3d, ByVal name As String) As Boolean
        Dim bValid As Boolean = Not (pt = Nothing AndAlso name = "")
        If p.bValid = bValid AndAlso p.pt = pt AndAlso p.sName = name Then Return False
        p.pt = pt
        p.sName = name
        p.bValid = bValid
        Return True
    End Function

    ''' <summary>Sets the point of beginning; Nothing clears it. True when it changed.</summary>
    Public Function SetPOB(ByVal pt As Point3d, ByVal name As String) As Boolean
        Return SetPoint(pPOB, pt, name)
    End Function

    Public Function SetPOC(ByVal pt As Point3d, ByVal name As String) As Boolean
        Return SetPoint(pPOC, pt, name)
    End Function

    ''' <summary>Draws the markers of the control points (a circle the size of a leg's arrow).</summary>
    Public Sub UpdateControlPoints()
        DrawMarker(pPOB, My.Settings.TempGraphicsPOB)
        DrawMarker(pPOC, My.Settings.TempGraphicsPOC)
    End Sub

    Private Sub DrawMarker(ByVal p As TraversePoint, ByVal iColor As Short)
        g_tm.EraseTransient(p.oMarker, ic)
        If Not p.bValid Then Return
        p.oMarker.Center = p.pt
        p.oMarker.Radius = Math.Max(CDbl(Application.GetSystemVariable("VIEWSIZE")) * 0.01, 0.0001)
        p.oMarker.ColorIndex = iColor
        g_tm.AddTransient(p.oMarker, TransientDrawingMode.DirectTopmost, 0, ic)
    End Sub

    '***************************************************************
    ' scale and rotation
    '***************************************************************
    ''' <summary>
    ''' Takes the scale factor and rotation (a degree string or number) from the grid; the output is
    ''' scaled and rotated about the point of beginning.
    ''' </summary>
    Public Sub SetScaleRotate(ByVal sScale As String, ByVal sRotation As String, ByVal bOn As Boolean)
        bScaleRotate = bOn
        If Not bOn Then Return
        sScaleText = sScale
        sRotationText = sRotation
        If IsNumeric(sScale) AndAlso CDbl(sScale) <> 0 Then dScaleFactor = CDbl(sScale) Else dScaleFactor = 1.0
        If Not Utilities.GetAngleFromString(sRotation, dRotation) Then dRotation = 0.0
        m3 = Matrix3d.Rotation(dRotation, Vector3d.ZAxis, pPOB.pt) * Matrix3d.Scaling(dScaleFactor, pPOB.pt)
        UpdateTraverse(1)
    End Sub

    '***************************************************************
    ' legs
    '***************************************************************
    Private Function Cell(ByVal row As DataGridViewRow, ByVal i As Integer) As String
        If row.Cells(i).Value Is Nothing Then Return ""
        Return row.Cells(i).Value.ToString
    End Function

    Private Function NewLeg(ByVal row As DataGridViewRow) As TraverseLegLine
        Dim side As Integer = row.Index + 1
        Dim bHold As Boolean = row.Cells(6).Value IsNot Nothing AndAlso CBool(row.Cells(6).Value)
        Select Case Cell(row, 0)
            Case "Tangent Curve"
                Return New TraverseLegCurveTangent(side, Cell(row, 0), Cell(row, 1), Cell(row, 2), Cell(row, 3), Cell(row, 4), Cell(row, 5), bHold, Me)
            Case "Chord Curve"
                Return New TraverseLegCurveChord(side, Cell(row, 0), Cell(row, 1), Cell(row, 2), Cell(row, 3), Cell(row, 4), Cell(row, 5), bHold, Me)
            Case "Radial Curve"
                Return New TraverseLegCurveRadial(side, Cell(row, 0), Cell(row, 1), Cell(row, 2), Cell(row, 3), Cell(row, 4), Cell(row, 5), bHold, Me)
            Case "Side Shot"
                Return New TraverseLegSideShot(side, Cell(row, 0), Cell(row, 1), Cell(row, 2), Cell(row, 3), Cell(row, 4), Cell(row, 5), bHold, Me)
            Case Else
                Return New TraverseLegLine(side, Cell(row, 0), Cell(row, 1), Cell(row, 2), Cell(row, 3), Cell(row, 4), Cell(row, 5), bHold, Me)
        End Select
    End Function

    ''' <summary>
    ''' Creates or refreshes the leg of a grid row (side = row index + 1) from its cells, then
    ''' computes and draws it from the leg before.
    ''' </summary>
    Public Sub UpdateLeg(ByVal row As DataGridViewRow)
        Dim side As Integer = row.Index + 1
        Dim key As String = side.ToString
        Dim leg As TraverseLegLine = Nothing
        If cLegs.Contains(key) Then leg = cLegs(key)
        If leg IsNot Nothing AndAlso leg.sCode = Cell(row, 0) Then
            leg.SetRawAngle(Cell(row, 1))
            leg.SetRawDistance(Cell(row, 2))
            leg.SetRawRadius(Cell(row, 3))
            leg.SetRawDelta(Cell(row, 4))
            leg.sDesc = Cell(row, 5)
            leg.bHoldSide = row.Cells(6).Value IsNot Nothing AndAlso CBool(row.Cells(6).Value)
        Else
            If leg IsNot Nothing Then
                leg.EraseGraphics()
                leg.EraseGraphics(True)
                cLegs.Remove(key)
            End If
            leg = NewLeg(row)
            Dim before As TraverseLeg = Nothing
            For Each l As TraverseLeg In cLegs
                If l.iSide > side Then
                    before = l
                    Exit For
                End If
            Next
            If before Is Nothing Then cLegs.Add(leg, key) Else cLegs.Add(leg, key, before.iSide.ToString)
        End If
        UpdateTraverse(side, side)
    End Sub

    ''' <summary>
    ''' Computes the legs from a side on (to the last one, or to lastSide) and draws them: each leg
    ''' starts at the end of the one before, the first at the point of beginning. A traverse with
    ''' unknown directions or distances is solved on the point of closure.
    ''' </summary>
    Public Sub UpdateTraverse(ByVal fromSide As Integer, Optional ByVal lastSide As Integer = Integer.MaxValue)
        Dim pt As Point3d = pPOB.pt
        Dim ang As Double = 0.0
        Dim bUnknown As Boolean = False
        Dim i As Integer = 0
        For Each leg As TraverseLegLine In cLegs
            i += 1
            If leg.bUnknownA OrElse leg.bUnknownD Then
                bUnknown = True
                Continue For
            End If
            If bUnknown Then Continue For
            If i >= fromSide AndAlso i <= lastSide Then
                ang = leg.Compute(pt, ang, False)
                leg.Draw()
            Else
                ang = AheadOf(leg, ang)
            End If
            pt = leg.ePt
        Next
        If bUnknown Then
            EraseAdjusted()
            SolveUnknowns()
        End If
    End Sub

    ''' <summary>The direction ahead at the end of an already computed leg.</summary>
    Private Function AheadOf(ByVal leg As TraverseLegLine, ByVal lastAng As Double) As Double
        Select Case leg.eSideType
            Case SideType.eSideShot
                Return lastAng
            Case SideType.eLine
                Return leg.dDirection
            Case Else
                Dim c As TraverseLegCurve = leg
                Return c.cPt.GetVectorTo(leg.ePt).AngleOnPlane(New Plane(New Point3d(0, 0, 0), Vector3d.ZAxis)) + Math.Sign(c.Bulge()) * Math.PI / 2.0
        End Select
    End Function

    Public Sub DrawLeg(ByVal side As Integer)
        If cLegs.Contains(side.ToString) Then CType(cLegs(side.ToString), TraverseLeg).Draw()
    End Sub

    ''' <summary>
    ''' Erases the traverse graphics and drops the legs (the grid rebuilds them); without
    ''' bSavePoints the control points go too.
    ''' </summary>
    Public Sub EraseTraverse(ByVal bSavePoints As Boolean)
        For Each leg As TraverseLeg In cLegs
            leg.EraseGraphics()
            leg.EraseGraphics(True)
            leg.EraseSolution2()
        Next
        cLegs.Clear()
        If Not bSavePoints Then
            g_tm.EraseTransient(pPOB.oMarker, ic)
            g_tm.EraseTransient(pPOC.oMarker, ic)
            SetPOB(Nothing, "")
            SetPOC(Nothing, "")
        End If
    End Sub

    ''' <summary>Writes the traverse's line legs back to the polyline it was loaded from.</summary>
    Public Sub UpdatePolyline()
        If Not DialogBase.g_bUpdatePolyline Then Return
        For Each leg As TraverseLeg In cLegs
            leg.Draw()
        Next
    End Sub

    '***************************************************************
    ' file
    '***************************************************************
    Private Function PointLine(ByVal p As TraversePoint) As String
        If p.sName <> "" Then Return p.sName
        If Not p.bValid Then Return ""
        Return p.X.ToString(DialogBase.g_formatCoordXY) & "," & p.Y.ToString(DialogBase.g_formatCoordXY)
    End Function

    ''' <summary>
    ''' Writes the traverse file: the .trvx layout ReadNewFile reads (header, POB, POC, scale and
    ''' rotation block, one line per leg), or for a .trv name the old layout ReadOldFile reads.
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        Dim grid As DataGridView = g_Dialog.ScaleRotateDataGridView
        Dim s As New System.Text.StringBuilder
        If New IO.FileInfo(fileName).Extension = ".trv" Then
            s.AppendLine("""Traverse Record""")
            s.AppendLine("""" & pPOB.sName & """")
            s.AppendLine("""" & pPOC.sName & """")
            s.AppendLine("""" & Cell(grid.Rows(0), 1) & """")
            s.AppendLine("""""")
            s.AppendLine("""""")
            s.AppendLine("""" & Cell(grid.Rows(0), 6) & """")
            For Each leg As TraverseLeg In cLegs
                s.AppendLine(leg.FileOut(True))
            Next
        Else
            s.AppendLine("Traverse Data")
            s.AppendLine(PointLine(pPOB))
            s.AppendLine(PointLine(pPOC))
            s.AppendLine("Use Scale Factor")
            s.AppendLine(If(bScaleRotate, "1", "0"))
            s.AppendLine("Scale Factor")
            s.AppendLine(Cell(grid.Rows(0), 1))
            s.AppendLine("rotation 1")
            s.AppendLine(Cell(grid.Rows(0), 2))
            s.AppendLine("rotation 2")
            s.AppendLine(Cell(grid.Rows(0), 4))
            s.AppendLine("Rotation")
            s.AppendLine(Cell(grid.Rows(0), 6))
            For Each leg As TraverseLeg In cLegs
                s.AppendLine(leg.FileOut())
            Next
        End If
        IO.File.WriteAllText(fileName, s.ToString)
    End Sub

    '***************************************************************
    ' adjustment
    '***************************************************************
    Public eAdjust As eAdjustment = eAdjustment.eNone
    Public sAdjustment As String = ""

    ''' <summary>The adjustment of a text of the adjustment list.</summary>
    Public Shared Function AdjustmentOf(ByVal sMethod As String) As eAdjustment
        Select Case sMethod
            Case My.Resources.AECCTRT_STR_COMPASS_RULE : Return eAdjustment.eCompas
            Case My.Resources.AECCTRT_STR_TRANSIT_RULE : Return eAdjustment.eTransit
            Case My.Resources.AECCTRT_STR_CRANDALL_RULE : Return eAdjustment.eCrandall
            Case My.Resources.AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE : Return eAdjustment.eScaleRotate
            Case "Calculate Unknowns" : Return eAdjustment.eResolveUnknowns
            Case Else : Return eAdjustment.eNone
        End Select
    End Function

    ''' <summary>The legs that make the traverse (side shots only hang off it).</summary>
    Private Function Chain() As List(Of TraverseLegLine)
        Dim l As New List(Of TraverseLegLine)
        For Each leg As TraverseLegLine In cLegs
            If leg.eSideType <> SideType.eSideShot Then l.Add(leg)
        Next
        Return l
    End Function

    Private Function HasUnknowns() As Boolean
        For Each leg As TraverseLeg In cLegs
            If leg.bUnknownA OrElse leg.bUnknownD Then Return True
        Next
        Return False
    End Function

    ''' <summary>Where the computed traverse ends: the end of its last leg (the POB with no legs).</summary>
    Public Function EndPoint() As Point3d
        Dim l = Chain()
        If l.Count = 0 Then Return pPOB.pt
        Return l(l.Count - 1).ePt
    End Function

    ''' <summary>The misclosure: from the point of closure to where the traverse ends.</summary>
    Public Function ClosureError() As Vector3d
        If Not pPOC.bValid Then Return New Vector3d(0, 0, 0)
        Return pPOC.pt.GetVectorTo(EndPoint())
    End Function

    Public Function TraverseLength() As Double
        Dim d As Double = 0.0
        For Each leg In Chain()
            d += leg.Length
        Next
        Return d
    End Function

    ''' <summary>
    ''' Corrections of the legs' north and east components that close the traverse on the point of
    ''' closure. Compass: in proportion to the leg lengths; transit: to the absolute north and east
    ''' components; Crandall: directions held, the lengths corrected by least squares with weights
    ''' inverse to the lengths. Held sides get no correction.
    ''' </summary>
    Public Function Corrections(ByVal method As eAdjustment) As List(Of Vector3d)
        Dim legs = Chain()
        Dim c As New List(Of Vector3d)
        Dim e As Vector3d = -ClosureError()
        Dim sumL, sumN, sumE, a11, a12, a22 As Double
        For Each leg In legs
            If leg.bHoldSide Then Continue For
            Dim v = leg.Vector()
            sumL += leg.Length
            sumN += Math.Abs(v.Y)
            sumE += Math.Abs(v.X)
            Dim cs As Double = v.X / leg.Length, sn As Double = v.Y / leg.Length
            a11 += leg.Length * cs * cs
            a12 += leg.Length * cs * sn
            a22 += leg.Length * sn * sn
        Next
        Dim det As Double = a11 * a22 - a12 * a12
        For Each leg In legs
            Dim v = leg.Vector()
            Dim corr As New Vector3d(0, 0, 0)
            If Not leg.bHoldSide Then
                Select Case method
                    Case eAdjustment.eCompas
                        If sumL > 0 Then corr = e * (leg.Length / sumL)
                    Case eAdjustment.eTransit
                        corr = New Vector3d(If(sumE > 0, e.X * Math.Abs(v.X) / sumE, 0), If(sumN > 0, e.Y * Math.Abs(v.Y) / sumN, 0), 0)
                    Case eAdjustment.eCrandall
                        If Math.Abs(det) > 0.000000000001 Then
                            Dim l1 As Double = (e.X * a22 - e.Y * a12) / det
                            Dim l2 As Double = (a11 * e.Y - a12 * e.X) / det
                            Dim cs As Double = v.X / leg.Length, sn As Double = v.Y / leg.Length
                            corr = New Vector3d(cs, sn, 0) * (leg.Length * (l1 * cs + l2 * sn))
                        End If
                End Select
            End If
            c.Add(corr)
        Next
        Return c
    End Function

    ''' <summary>
    ''' Rotates and scales the traverse about the point of beginning so that its end falls on the
    ''' point of closure (a known line from POB to POC).
    ''' </summary>
    Public Function KnownLineTransform() As Matrix3d
        Dim vComputed As Vector3d = pPOB.pt.GetVectorTo(EndPoint())
        Dim vKnown As Vector3d = pPOB.pt.GetVectorTo(pPOC.pt)
        If Not pPOC.bValid OrElse vComputed.Length = 0 Then Return Matrix3d.Identity
        Dim xy As New Plane(New Point3d(0, 0, 0), Vector3d.ZAxis)
        Return Matrix3d.Rotation(vKnown.AngleOnPlane(xy) - vComputed.AngleOnPlane(xy), Vector3d.ZAxis, pPOB.pt) *
               Matrix3d.Scaling(vKnown.Length / vComputed.Length, pPOB.pt)
    End Function

    Private Sub EraseAdjusted()
        For Each leg As TraverseLeg In cLegs
            leg.EraseGraphics(True)
            leg.EraseSolution2()
        Next
    End Sub

    ''' <summary>
    ''' Applies an adjustment (a text of the adjustment list; Nothing while the list is refilled):
    ''' fills each leg's adjusted points, correction and adjusted vector, and draws the adjusted
    ''' traverse. A traverse with unknowns is solved instead.
    ''' </summary>
    Public Sub Adjust(ByVal sMethod As String)
        If sMethod Is Nothing Then Return
        sAdjustment = sMethod
        eAdjust = AdjustmentOf(sMethod)
        EraseAdjusted()
        If HasUnknowns() Then
            eAdjust = eAdjustment.eResolveUnknowns
            SolveUnknowns()
            Return
        End If
        Dim legs = Chain()
        Dim corr = Corrections(eAdjust)
        Dim mKnown As Matrix3d = If(eAdjust = eAdjustment.eScaleRotate, KnownLineTransform(), Matrix3d.Identity)
        Dim pt As Point3d = pPOB.pt
        For Each leg As TraverseLegLine In cLegs
            Dim v As Vector3d = leg.Vector()
            leg.sPtA = pt
            If leg.eSideType = SideType.eSideShot Then
                leg.vecA = v.TransformBy(mKnown)
                leg.deltaVec = leg.vecA - v
                leg.ePtA = pt + leg.vecA
            Else
                leg.vecA = v.TransformBy(mKnown) + corr(legs.IndexOf(leg))
                leg.deltaVec = leg.vecA - v
                leg.ePtA = pt + leg.vecA
                pt = leg.ePtA
            End If
            If eAdjust <> eAdjustment.eNone Then leg.DrawAdjusted1()
        Next
    End Sub

    '***************************************************************
    ' unknowns
    '***************************************************************
    ''' <summary>
    ''' Solves the unknown directions and distances that close the traverse on the point of closure:
    ''' one leg of unknown direction and distance, an unknown distance and an unknown direction (two
    ''' solutions), two unknown distances, or two unknown directions (two solutions). The legs are
    ''' placed by solution 1 and drawn; solution 2 is drawn in its own colour.
    ''' </summary>
    Public Sub SolveUnknowns()
        Dim known As New Dictionary(Of TraverseLeg, Vector3d)
        Dim unknown As New List(Of TraverseLegLine)
        Dim k As New Vector3d(0, 0, 0)
        Dim lastAng As Double = 0.0
        Dim bLastUnknown As Boolean = False
        For Each leg As TraverseLegLine In cLegs
            If leg.bUnknownA OrElse leg.bUnknownD Then
                unknown.Add(leg)
                If leg.bUnknownA Then
                    bLastUnknown = True
                Else
                    leg.SetAngle(lastAng, bLastUnknown)
                    lastAng = leg.dDirection
                    bLastUnknown = False
                End If
                Continue For
            End If
            Dim ahead As Double = leg.Compute(New Point3d(0, 0, 0), lastAng, bLastUnknown)
            known(leg) = leg.Vector()
            If leg.eSideType <> SideType.eSideShot Then
                k += leg.Vector()
                lastAng = ahead
                bLastUnknown = False
            End If
        Next
        If Not pPOC.bValid OrElse unknown.Count = 0 OrElse unknown.Count > 2 Then Return
        Dim r As Vector3d = pPOB.pt.GetVectorTo(pPOC.pt) - k
        Dim sol1 As New Dictionary(Of TraverseLeg, Vector3d)
        Dim sol2 As Dictionary(Of TraverseLeg, Vector3d) = Nothing
        Dim a As TraverseLegLine = unknown(0)
        If unknown.Count = 1 Then
            If a.bUnknownA AndAlso a.bUnknownD Then
                sol1(a) = r
            ElseIf a.bUnknownD Then
                sol1(a) = Unit(a.dDirection) * (r.DotProduct(Unit(a.dDirection)))
            Else
                sol1(a) = Unit(Math.Atan2(r.Y, r.X)) * a.dLength
            End If
        Else
            Dim b As TraverseLegLine = unknown(1)
            If (a.bUnknownA AndAlso a.bUnknownD) OrElse (b.bUnknownA AndAlso b.bUnknownD) Then Return
            If a.bUnknownA AndAlso b.bUnknownD Then
                Dim t = a : a = b : b = t
            End If
            If a.bUnknownD AndAlso b.bUnknownD Then
                ' Two distances: La ua + Lb ub = r.
                Dim ua = Unit(a.dDirection), ub = Unit(b.dDirection)
                Dim det As Double = ua.X * ub.Y - ua.Y * ub.X
                If Math.Abs(det) < 0.000000000001 Then Return
                sol1(a) = ua * ((r.X * ub.Y - r.Y * ub.X) / det)
                sol1(b) = ub * ((ua.X * r.Y - ua.Y * r.X) / det)
            ElseIf a.bUnknownD Then
                ' A distance (a) and a direction (b): |r - La ua| = Lb.
                Dim ua = Unit(a.dDirection)
                Dim p As Double = r.DotProduct(ua)
                Dim q As Double = p * p - r.DotProduct(r) + b.dLength * b.dLength
                If q < 0 Then Return
                Dim roots As New List(Of Double)
                For Each la In {p + Math.Sqrt(q), p - Math.Sqrt(q)}
                    If la > 0 AndAlso Not roots.Contains(la) Then roots.Add(la)
                Next
                For Each la In roots
                    Dim s = If(sol1.Count = 0, sol1, New Dictionary(Of TraverseLeg, Vector3d))
                    s(a) = ua * la
                    s(b) = r - ua * la
                    If s IsNot sol1 Then sol2 = s
                Next
                If roots.Count = 0 Then Return
            Else
                ' Two directions: circles of the two lengths about the ends of r.
                Dim d As Double = r.Length
                If d = 0 OrElse d > a.dLength + b.dLength OrElse d < Math.Abs(a.dLength - b.dLength) Then Return
                Dim x As Double = (a.dLength * a.dLength - b.dLength * b.dLength + d * d) / (2 * d)
                Dim h As Double = Math.Sqrt(Math.Max(a.dLength * a.dLength - x * x, 0))
                Dim ur = r / d, n = New Vector3d(-ur.Y, ur.X, 0)
                sol1(a) = ur * x + n * h
                sol1(b) = r - sol1(a)
                If h > 0 Then
                    sol2 = New Dictionary(Of TraverseLeg, Vector3d)
                    sol2(a) = ur * x - n * h
                    sol2(b) = r - sol2(a)
                End If
            End If
        End If
        If sol2 IsNot Nothing Then PlaceSolution(sol2, known, False)
        PlaceSolution(sol1, known, True)
    End Sub

    Private Shared Function Unit(ByVal ang As Double) As Vector3d
        Return New Vector3d(Math.Cos(ang), Math.Sin(ang), 0)
    End Function

    ''' <summary>
    ''' Places the legs by a solution from the point of beginning: solution 1 sets the legs (the
    ''' unknown ones take the solved direction and length) and is drawn as Solution 1; the other
    ''' is only drawn, as Solution 2.
    ''' </summary>
    Private Sub PlaceSolution(ByVal sol As Dictionary(Of TraverseLeg, Vector3d), ByVal known As Dictionary(Of TraverseLeg, Vector3d), ByVal bFirst As Boolean)
        Dim pt As Point3d = pPOB.pt
        Dim lastAng As Double = 0.0
        For Each leg As TraverseLegLine In cLegs
            Dim v As Vector3d = If(sol.ContainsKey(leg), sol(leg), If(known.ContainsKey(leg), known(leg), New Vector3d(0, 0, 0)))
            leg.sPtA = pt
            leg.ePtA = pt + v
            leg.vecA = v
            leg.deltaVec = New Vector3d(0, 0, 0)
            If bFirst Then
                If sol.ContainsKey(leg) Then
                    leg.SetSolved(pt, pt + v)
                    lastAng = leg.dDirection
                ElseIf known.ContainsKey(leg) Then
                    lastAng = leg.Compute(pt, lastAng, False)
                    leg.Draw()
                End If
                leg.DrawAdjusted1()
            Else
                leg.DrawAdjusted2()
            End If
            If leg.eSideType <> SideType.eSideShot Then pt = leg.ePtA
        Next
    End Sub

    '***************************************************************
    ' reports: each returns its HTML and gives its text ByRef
    '***************************************************************
    Private Shared Function Table(ByVal title As String, ByVal headers As IEnumerable(Of String), ByRef sText As String) As String
        sText = vbCrLf & title & vbCrLf
        Dim html As String = "<h2>" & title & "</h2><table border=""1""><tr>"
        For Each h In headers
            html &= "<th>" & h & "</th>"
            sText &= h.PadLeft(24)
        Next
        sText &= vbCrLf
        Return html & "</tr>"
    End Function

    Private Shared Function Headers(ByVal order As String, ByVal ParamArray names() As String) As List(Of String)
        Dim l As New List(Of String)
        For Each code In Split(order, ",")
            If IsNumeric(code) AndAlso CInt(code) >= 1 AndAlso CInt(code) <= names.Length Then l.Add(names(CInt(code) - 1))
        Next
        Return l
    End Function

    ''' <summary>The closure: traverse length, error, precision, error north and east, direction of the error.</summary>
    Public Function PrintClosureReport(ByRef sText As String) As String
        Dim e As Vector3d = ClosureError()
        Dim total As Double = TraverseLength()
        Dim html As String = "<h2>" & My.Settings.ClosureTitle & "</h2><table border=""1"">"
        sText = vbCrLf & My.Settings.ClosureTitle & vbCrLf
        For Each code In Split(My.Settings.closureFields, ",")
            Dim sLabel As String = "", sValue As String = ""
            Select Case code
                Case "1" : sLabel = My.Settings.closureLength : sValue = total.ToString(DialogBase.g_sDistFormat)
                Case "2" : sLabel = My.Settings.closureError : sValue = e.Length.ToString(DialogBase.g_sDistFormat)
                Case "3" : sLabel = My.Settings.closurePart : sValue = If(e.Length > 0.000000001, (total / e.Length).ToString("0"), "-")
                Case "4" : sLabel = My.Settings.closureNorth : sValue = e.Y.ToString(DialogBase.g_sDistFormat)
                Case "5" : sLabel = My.Settings.closureEast : sValue = e.X.ToString(DialogBase.g_sDistFormat)
                Case "6" : sLabel = My.Settings.closureDirection : sValue = If(e.Length > 0, AngleToBearing(Math.Atan2(e.Y, e.X), DialogBase.g_iDirection), "-")
                Case Else : Continue For
            End Select
            html &= "<tr><td>" & sLabel & "</td><td style=""text-align:right"">" & sValue & "</td></tr>"
            sText &= sLabel.PadRight(30) & sValue.PadLeft(24) & vbCrLf
        Next
        Return html & "</table>"
    End Function

    ''' <summary>The control points: POB and POC rows, name, northing and easting columns, as pointOrder lists them.</summary>
    Public Function PrintPointInformation(ByRef sText As String) As String
        Dim codes = Split(My.Settings.pointOrder, ",")
        Dim cols = codes.Where(Function(c) c = "3" OrElse c = "4" OrElse c = "5").ToList()
        Dim html As String = Table(My.Settings.PointTitle, {""}.Concat(Headers(String.Join(",", cols), "", "", My.Settings.pointName, My.Settings.pointNorthing, My.Settings.pointEasting)), sText)
        For Each code In codes
            If code <> "1" AndAlso code <> "2" Then Continue For
            Dim p As TraversePoint = If(code = "1", pPOB, pPOC)
            Dim sLabel As String = If(code = "1", My.Settings.pointPOB, My.Settings.pointPOC)
            html &= "<tr><td>" & sLabel & "</td>"
            sText &= sLabel.PadLeft(24)
            For Each c In cols
                Dim v As String = ""
                If p.bValid Then v = If(c = "3", p.sName, If(c = "4", p.Y.ToString(DialogBase.g_sCoordFormat), p.X.ToString(DialogBase.g_sCoordFormat)))
                html &= "<td>" & If(v = "", "&nbsp", v) & "</td>"
                sText &= v.PadLeft(24)
            Next
            html &= "</tr>"
            sText &= vbCrLf
        Next
        Return html & "</table>"
    End Function

    ''' <summary>The legs as entered.</summary>
    Public Function PrintRawValues(ByRef sText As String) As String
        With My.Settings
            Dim html = Table(.InputTitle, Headers(.inputOrder, .inputSide, .inputAngle, .inputDistance, .inputRadius, .inputDelta, .inputDescription), sText)
            For Each leg As TraverseLeg In cLegs
                Dim s As String = ""
                html &= leg.PrintRawLeg(s)
                sText &= s
            Next
            Return html & "</table>"
        End With
    End Function

    ''' <summary>The legs as computed: direction, angle, distance, end point.</summary>
    Public Function PrintRecordData(ByRef sText As String, ByVal bRotated As Boolean) As String
        With My.Settings
            Dim html = Table(.TraverseTitle, Headers(.traverseOrder, .traverseSide, .traverseDirection, .traverseAngle, .traverseDistance, .traverseNorth, .traverseEast), sText)
            For Each leg As TraverseLeg In cLegs
                Dim s As String = ""
                html &= leg.PrintADD(s, bRotated)
                sText &= s
            Next
            Return html & "</table>"
        End With
    End Function

    ''' <summary>The adjusted legs, under the name of the adjustment applied.</summary>
    Public Function PrintAdjustmentReport(ByRef sText As String) As String
        With My.Settings
            Dim html = Table(.AdjustmentTitle & ": " & sAdjustment, Headers(.adjustmentOrder, .adjustmentSide, .adjustmentBearing, .adjustmentDistance, .adjustmentDeltaY,
                                                                    .adjustmentDeltaX, .adjustmentDeltaA, .adjustmentDeltaD, .adjustmentNorthing, .adjustmentEasting), sText)
            For Each leg As TraverseLeg In cLegs
                Dim s As String = ""
                html &= leg.PrintAdjustedLeg(s)
                sText &= s
            Next
            Return html & "</table>"
        End With
    End Function

    '***************************************************************
    ' output to the drawing
    '***************************************************************
    ''' <summary>A point of the traverse as it goes into the drawing: adjusted (when an adjustment is applied), scaled and rotated.</summary>
    Private Function OutputPoint(ByVal leg As TraverseLegLine, ByVal pt As Point3d, ByVal ptA As Point3d) As Point3d
        Return leg.Output(If(eAdjust = eAdjustment.eNone, pt, ptA))
    End Function

    ''' <summary>
    ''' Adds the traverse to the drawing as polylines, as the settings ask: the traverse legs as
    ''' straight segments (DrawTraverse, on TraverseLayer), the parcel with its curves
    ''' (DrawChain, on ChainLayer), and the side shots as lines (DrawSideShot, on SideShotLayer).
    ''' </summary>
    Public Sub AddAsPolyline()
        Dim legs = Chain()
        If legs.Count = 0 Then Return
        Dim pts As New List(Of Point3d) From {OutputPoint(legs(0), legs(0).sPt, legs(0).sPtA)}
        Dim bulges As New List(Of Double)
        For Each leg In legs
            pts.Add(OutputPoint(leg, leg.ePt, leg.ePtA))
            bulges.Add(If(TypeOf leg Is TraverseLegCurve, CType(leg, TraverseLegCurve).Bulge(), 0.0))
        Next
        bulges.Add(0.0)
        If My.Settings.DrawTraverse Then AddPolyline(pts, Nothing, My.Settings.TraverseLayer)
        If My.Settings.DrawChain Then AddPolyline(pts, bulges, My.Settings.ChainLayer)
        If My.Settings.DrawSideShot Then
            For Each leg As TraverseLegLine In cLegs
                If leg.eSideType <> SideType.eSideShot Then Continue For
                Dim shot As New Line(OutputPoint(leg, leg.sPt, leg.sPtA), OutputPoint(leg, CType(leg, TraverseLegSideShot).ePtSideShot, leg.ePtA))
                SetEntityLayer(shot, My.Settings.SideShotLayer)
                Utilities.CommitEnt(shot)
            Next
        End If
    End Sub

    Private Shared Sub SetEntityLayer(ByVal ent As Entity, ByVal sLayer As String)
        Dim id As ObjectId = Utilities.SetLayer(sLayer)
        If id.IsValid Then ent.LayerId = id
    End Sub

    ''' <summary>A polyline through the points (closed where the last meets the first), with the bulges given.</summary>
    Private Sub AddPolyline(ByVal pts As List(Of Point3d), ByVal bulges As List(Of Double), ByVal sLayer As String)
        Dim n As Integer = pts.Count
        Dim bClosed As Boolean = n > 2 AndAlso pts(0).DistanceTo(pts(n - 1)) < 0.000001
        If bClosed Then n -= 1
        Dim pl As New Polyline
        For i As Integer = 0 To n - 1
            pl.AddVertexAt(i, New Point2d(pts(i).X, pts(i).Y), If(bulges Is Nothing, 0.0, bulges(i)), 0.0, 0.0)
        Next
        pl.Closed = bClosed
        SetEntityLayer(pl, sLayer)
        Utilities.CommitEnt(pl)
    End Sub

    ''' <summary>
    ''' Adds a COGO point (through the AECC COM API) at the point of beginning and at the end of each
    ''' leg and side shot, adjusted, scaled and rotated as the output is, with the leg's
    ''' description; where a point already stands (a control point from the drawing, or one just
    ''' added) none is added.
    ''' </summary>
    Public Sub AddCOGOPoints()
        If Not InteropUtilities.InitCivil3D() OrElse cLegs.Count = 0 Then Return
        Dim taken As New List(Of Point3d)
        For Each p In {pPOB, pPOC}
            If p.bValid AndAlso p.sName <> "" Then taken.Add(p.pt)
        Next
        Dim first As TraverseLegLine = cLegs(1)
        AddCOGOPoint(taken, OutputPoint(first, first.sPt, first.sPtA), "")
        For Each leg As TraverseLegLine In cLegs
            If leg.eSideType = SideType.eSideShot Then
                AddCOGOPoint(taken, OutputPoint(leg, CType(leg, TraverseLegSideShot).ePtSideShot, leg.ePtA), leg.sDesc)
            Else
                AddCOGOPoint(taken, OutputPoint(leg, leg.ePt, leg.ePtA), leg.sDesc)
            End If
        Next
    End Sub

    Private Sub AddCOGOPoint(ByVal taken As List(Of Point3d), ByVal pt As Point3d, ByVal sDesc As String)
        For Each p In taken
            If p.DistanceTo(pt) < 0.000001 Then Return
        Next
        taken.Add(pt)
        Dim oPoint = InteropUtilities.AeccDb.Points.Add(New Double() {pt.X, pt.Y, pt.Z})
        oPoint.RawDescription = Trim(sDesc)
    End Sub
End Class
