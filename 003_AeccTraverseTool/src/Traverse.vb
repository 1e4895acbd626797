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
    ''' starts at the end of the one before, the first at the point of beginning. Legs after an
    ''' unknown direction or distance are worked back from the point of closure.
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
        If bUnknown AndAlso pPOC.bValid Then ComputeBack()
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

    ''' <summary>Works the legs after the last unknown back from the point of closure.</summary>
    Private Sub ComputeBack()
        Dim pt As Point3d = pPOC.pt
        For i As Integer = cLegs.Count To 1 Step -1
            Dim leg As TraverseLegLine = cLegs(i)
            If leg.bUnknownA OrElse leg.bUnknownD Then Exit For
            pt = leg.ComputeBack(pt)
            leg.Draw()
        Next
    End Sub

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
    ' adjustment, reports and output (see Traverse.Adjust.vb)
    '***************************************************************
    Public Sub Adjust(ByVal sMethod As String)
    End Sub

    Public Sub AddAsPolyline()
    End Sub

    Public Sub AddCOGOPoints()
    End Sub

    Public Function PrintClosureReport(ByRef sText As String) As String
        sText = ""
        Return ""
    End Function

    Public Function PrintPointInformation(ByRef sText As String) As String
        sText = ""
        Return ""
    End Function

    Public Function PrintRawValues(ByRef sText As String) As String
        sText = ""
        Return ""
    End Function

    Public Function PrintRecordData(ByRef sText As String, ByVal bRotated As Boolean) As String
        sText = ""
        Return ""
    End Function

    Public Function PrintAdjustmentReport(ByRef sText As String) As String
        sText = ""
        Return ""
    End Function
End Class
