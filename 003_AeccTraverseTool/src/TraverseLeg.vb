' Holds one leg of a traverse as the user typed it, turns its angle and distance text into radians
' and a length, and works out its direction from the previous leg's direction. It draws the leg as
' transient lines with an arrowhead, and can move the matching vertices of a selected polyline.
' The owning Traverse, reached through gHost, supplies the transient manager, the input grid used
' for error marks, the selected row and an optional transform. Parsing runs whenever the raw text
' changes, and SetAngle then combines the parsed angle with the prior leg's direction. Draw uses
' start and end points assigned from outside, and the Print and FileOut functions format the raw
' and solved values for reports and files.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Math

Public Class TraverseLeg
    Public iSide As Integer ' Which leg this is 1,2,3,4, etc
    Public sCode As String = "" 'Line, Arc, Chord or Radial
    ''' <summary>
    ''' sRawAngle and sRawDistance start empty, so the constructor's first setter call with
    ''' non-empty text counts as a change and gets parsed; an empty argument leaves them unparsed.
    ''' </summary>
    Public sRawAngle As String = ""
    Public sRawDistance As String = ""
    ''' <summary>
    ''' Radius, delta and description default to a single space, so PrintRawLeg's &amp;nbsp
    ''' replacement, which only matches truly empty cells, never touches them.
    ''' </summary>
    Public sRawRadius As String = " "
    Public sRawDelta As String = " "
    Public sDesc As String = " "
    Public bHoldSide As Boolean = False 'can only hold specified distance or radius, not both
    ''' <summary>
    ''' dLength holds -99999.9 in place of a measured value while the distance is unknown.
    ''' </summary>
    Public dLength As Double = 0.0
    Public dDirection As Double = 0.0 'Bearing 
    Public eSideType As SideType = SideType.eLine
    ''' <summary>
    ''' Both flags come from "U" input; while either is True, Draw shows nothing and PrintCABD wraps
    ''' the matching value in square brackets.
    ''' </summary>
    Public bUnknownD As Boolean = False
    Public bUnknownA As Boolean = False
    ''' <summary>
    ''' Computed start and end of the leg, assigned from outside; Draw, PrintADD and
    ''' PrintCoordinates read them.
    ''' </summary>
    Public sPt, ePt As Point3d
    ''' <summary>
    ''' Adjusted start and end points, drawn by DrawAdjusted1/DrawAdjusted2 and compared with
    ''' dLength and dDirection in PrintAdjustedLeg.
    ''' </summary>
    Public sPtA, ePtA As Point3d
    Public vecA As Vector3d
    Public deltaVec As Vector3d
    Protected vec As Vector3d
    ''' <summary>
    ''' Set by SetAngleType from the prefix of sRawAngle; it decides how SetAngle combines dAngle
    ''' with the previous direction.
    ''' </summary>
    Protected eAngleType As AngleType
    Protected dDeflectionAngle As Double = 0.0
    ''' <summary>
    ''' dAngle is the parsed angle in radians as typed; dDeflectionAngle is the value SetAngle
    ''' derives for the reports.
    ''' </summary>
    Protected dAngle As Double = 0.0
    ''' <summary>
    ''' XY plane through the origin, used by PrintAdjustedLeg to measure an azimuth with
    ''' AngleOnPlane.
    ''' </summary>
    Protected xyz As Plane = New Plane(New Point3d(0, 0, 0), Vector3d.ZAxis)
    ''' <summary>
    ''' Transient graphics owned by this leg: the leg line, two arrowhead barbs and two
    ''' adjusted-solution lines, reused on every redraw rather than recreated.
    ''' </summary>
    Protected oLine As Line
    Protected oArrow1 As Line
    Protected oArrow2 As Line
    Protected oLineAdjusted1 As Line
    Protected oLineAdjusted2 As Line
    Protected gHost As Traverse
    ''' <summary>
    ''' An empty viewport collection is passed to every transient call, which shows the graphics in
    ''' all viewports.
    ''' </summary>
    Protected ic As IntegerCollection
    '***************************************************************
    Public Sub New(ByVal side As Integer, ByVal code As String, ByVal rawAngle As String, ByVal rawDistance As String, ByVal rawRadius As String, ByVal rawDelta As String, ByVal desc As String, ByVal holdSide As Boolean, ByRef host As Traverse)
        Try
            ' gHost is assigned first because SetRawAngle and SetRawDistance write error marks
            ' through gHost.g_Dialog.
            gHost = host
            iSide = side
            sCode = code
            ' Going through the setters parses angle and distance at once; radius and delta are
            ' only stored as text.
            SetRawAngle(rawAngle)
            SetRawDistance(rawDistance)
            sRawRadius = rawRadius
            sRawDelta = rawDelta
            sDesc = desc
            bHoldSide = holdSide

            ' A code not listed here leaves eSideType at its eLine default.
            Select Case code
                Case "Line"
                    eSideType = SideType.eLine
                Case "Tangent Curve"
                    eSideType = SideType.eTangentCurve
                Case "Chord Curve"
                    eSideType = SideType.eChordCurve
                Case "Radial Curve"
                    eSideType = SideType.eRadialCurve
                Case "Side Shot"
                    eSideType = SideType.eSideShot
            End Select

            Dim tm As TransientManager = TransientManager.CurrentTransientManager ' get the transient graphic manager

            ic = New IntegerCollection

            ' The leg line and both barbs are registered with no geometry yet; Draw sets their
            ' points later and calls UpdateTransient.
            oLine = New Line
            gHost.g_tm.AddTransient(oLine, TransientDrawingMode.DirectTopmost, 0, ic) 'register as transient line
            oLine.LineWeight = LineWeight.LineWeight035
            oArrow1 = New Line
            oArrow1.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oArrow1, TransientDrawingMode.DirectTopmost, 0, ic)
            oArrow2 = New Line
            oArrow2.LineWeight = LineWeight.LineWeight035
            gHost.g_tm.AddTransient(oArrow2, TransientDrawingMode.DirectTopmost, 0, ic)

            ' oLineAdjusted1 is registered here, while oLineAdjusted2 only gets its color and is
            ' put on screen by DrawAdjusted2.
            oLineAdjusted1 = New Line
            oLineAdjusted1.LineWeight = LineWeight.LineWeight035
            oLineAdjusted1.ColorIndex = My.Settings.TempGraphicsSolution1
            gHost.g_tm.AddTransient(oLineAdjusted1, TransientDrawingMode.DirectTopmost, 0, ic)

            oLineAdjusted2 = New Line
            oLineAdjusted2.LineWeight = LineWeight.LineWeight035
            oLineAdjusted2.ColorIndex = My.Settings.TempGraphicsSolution2
        Catch ex As Exception
            ' Any failure while building the leg is reported through PrintError and the object is
            ' still returned, possibly with graphics unregistered.
            PrintError("new leg")
        End Try
    End Sub '*************************************************************************
    ''' <summary>
    ''' Returns the stored length, which is -99999.9 while the distance is unknown.
    ''' </summary>
    Public Function Length() As Double
        Return dLength
    End Function
    '**************************************************************************
    Public Function Vector() As Vector3d
        ' Returns vec, the same field PrintADD uses for the rotated distance.
        Return vec
    End Function
    '***************************************************************************
    Public Sub SetRawAngle(ByVal str As String)
        Try
            ' Only changed text is reparsed, so re-entering the same value leaves the parsed angle
            ' and the error marks untouched.
            If sRawAngle <> str Then
                sRawAngle = str
                ' An unknown ("U") angle skips ProcessAngle, so dAngle keeps its last value;
                ' invalid text leaves bUnknownA as it was, and any exception is swallowed
                ' silently.
                If SetAngleType() Then
                    If eAngleType <> AngleType.eUnknown Then
                        bUnknownA = False
                        If ProcessAngle() Then
                        End If
                    End If
                End If
            End If
        Catch
        End Try
    End Sub
    '***************************************************************************
    Public Sub SetRawDistance(ByVal str As String)
        Try
            ' Same change check as SetRawAngle; the result of ProcessDistance is ignored, and its
            ' effect is on dLength, bUnknownD and the grid error mark.
            If sRawDistance <> str Then
                sRawDistance = str
                ProcessDistance()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Radius and delta are kept as raw text, with no parsing or validation here.
    ''' </summary>
    Public Sub SetRawRadius(ByVal str As String)
        If sRawRadius <> str Then
            sRawRadius = str
        End If
    End Sub
    Public Sub SetRawDelta(ByVal str As String)
        If sRawDelta <> str Then
            sRawDelta = str
        End If
    End Sub
    '*************************************************************************
    Public Overridable Sub EraseGraphics(Optional ByVal bAdj As Boolean = False)
        Try
            ' bAdj True removes only the first adjusted line; otherwise the leg line and its
            ' arrowhead are removed. The second adjusted line goes away only through
            ' EraseSolution2.
            If bAdj Then
                gHost.g_tm.EraseTransient(oLineAdjusted1, ic)
            Else
                gHost.g_tm.EraseTransient(oLine, ic)
                gHost.g_tm.EraseTransient(oArrow1, ic)
                gHost.g_tm.EraseTransient(oArrow2, ic)
            End If
        Catch
            PrintError("error EraseGraphics")
        End Try
    End Sub '******************************************************************
    Public Sub EraseSolution2()
        gHost.g_tm.EraseTransient(oLineAdjusted2, ic)
    End Sub '**************************************************************************
    Public Overridable Sub Draw()
        Try

            If bUnknownA OrElse bUnknownD Then
                Return 'gHost.draw has logic to find if the next vertex is known. the current vertex may or may not be known.
            End If
            ' Points are copied from sPt and ePt on every call, so the transform below is applied
            ' to fresh coordinates and never builds up across redraws.
            oLine.StartPoint = sPt
            oLine.EndPoint = ePt
            ' Only the displayed line is transformed by gHost.m3; sPt and ePt keep their
            ' untransformed values, while the arrow and the polyline update both use the
            ' transformed line.
            If gHost.bScaleRotate Then
                oLine.TransformBy(gHost.m3)
            End If
            ' Colors are reset to the traverse color on each call and then replaced for the row
            ' the grid has selected, so a new selection recolors legs on their next Draw.
            oLine.ColorIndex = My.Settings.TempGraphicsTraverse
            oArrow1.ColorIndex = My.Settings.TempGraphicsTraverse
            oArrow2.ColorIndex = My.Settings.TempGraphicsTraverse
            If gHost.iCurrentSide = iSide Then
                oLine.ColorIndex = My.Settings.TempGraphicsCurrentSide
                oArrow1.ColorIndex = My.Settings.TempGraphicsCurrentSide
                oArrow2.ColorIndex = My.Settings.TempGraphicsCurrentSide
            End If
            gHost.g_tm.UpdateTransient(oLine, ic)

            ' Adding PI reverses the line's angle, so the barbs point back along the leg from its
            ' end point and form an arrowhead there.
            DrawArrow(oLine.EndPoint, oLine.Angle + Math.PI)

            'update the polyline
            If DialogBase.g_bUpdatePolyline AndAlso DialogBase.g_oidPolyline <> Nothing Then
                If eSideType = SideType.eLine Then
                    Dim pl As New Autodesk.AutoCAD.DatabaseServices.Polyline
                    Dim en As Entity = Nothing
                    Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
                    Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

                    Using myT As Transaction = tm.StartTransaction()

                        'Add the polyline from the user screen selection
                        Try
                            en = myT.GetObject(DialogBase.g_oidPolyline, OpenMode.ForWrite)
                            ' ConvertFrom with True turns the old-format 2D polyline into a
                            ' lightweight Polyline that takes over its object id, so the vertex
                            ' edits below land on the selected entity.
                            If TypeOf (en) Is Polyline2d Then
                                pl.ConvertFrom(en, True)
                            ElseIf TypeOf (en) Is Polyline3d Then
                                ' A 3D polyline can't be converted, so the leg's two vertices are moved in
                                ' place and keep their Z; pl stays empty and is not written.
                                Dim iVertex As Integer = 0
                                For Each vertexId As ObjectId In DirectCast(en, Polyline3d)
                                    If iVertex = iSide - 1 OrElse iVertex = iSide Then
                                        Dim vertex As PolylineVertex3d = DirectCast(myT.GetObject(vertexId, OpenMode.ForWrite), PolylineVertex3d)
                                        Dim p As Point3d = If(iVertex = iSide, oLine.EndPoint, oLine.StartPoint)
                                        vertex.Position = New Point3d(p.X, p.Y, vertex.Position.Z)
                                    End If
                                    iVertex += 1
                                Next
                            Else
                                ' Any other entity is cast to a lightweight Polyline; if it is not
                                ' one, the cast throws and the catch reports it without
                                ' committing.
                                pl = en
                            End If
                            ' Leg iSide runs from vertex iSide-1 to vertex iSide. For example, leg
                            ' 3 moves vertices 2 and 3 and needs n > 3. For a 3D polyline pl is
                            ' empty, n is 0, and this step is skipped.
                            Dim n As Integer = pl.NumberOfVertices
                            If iSide > 0 AndAlso iSide < n Then
                                pl.SetPointAt(iSide - 1, New Point2d(oLine.StartPoint.X, oLine.StartPoint.Y))
                                pl.SetPointAt(iSide, New Point2d(oLine.EndPoint.X, oLine.EndPoint.Y))
                            End If
                            ' Commit is reached only when nothing threw, so a failed update leaves
                            ' the polyline as it was.
                            myT.Commit()
                        Catch ex As Exception
                            PrintError("error update polyline " + iSide.ToString)
                        End Try
                        myT.Dispose()
                    End Using
                End If
            End If
        Catch ex As Exception
            PrintError("error Draw" + iSide.ToString)
        End Try
    End Sub
    '************************************************************************
    Public Sub DrawArrow(ByVal pt As Point3d, ByVal dir As Double)
        Try
            oArrow1.StartPoint = pt
            oArrow2.StartPoint = pt
            Dim v As Vector3d
            ' The barb size scales with VIEWSIZE, so the arrowhead keeps the same on-screen size
            ' at any zoom; one percent of it is the unit s.
            Dim s As Double = Application.GetSystemVariable("VIEWSIZE")
            s = s * 0.01
            ' Each barb is (2s, ±s) rotated to dir. With VIEWSIZE 500, s is 5 and a barb is (10,
            ' 5), about 11.18 long and about 26.6 degrees off the reversed leg direction.
            v = New Vector3d(s * 2, s, 0)
            v = v.RotateBy(dir, Vector3d.ZAxis)
            oArrow1.EndPoint = pt + v
            gHost.g_tm.UpdateTransient(oArrow1, ic)
            v = New Vector3d(s * 2, -s, 0)
            v = v.RotateBy(dir, Vector3d.ZAxis)
            oArrow2.EndPoint = pt + v
            gHost.g_tm.UpdateTransient(oArrow2, ic)
        Catch ex As Exception
            PrintError("error DrawArrow" + iSide.ToString)
        End Try
    End Sub
    '************************************************************************
    Public Overridable Sub DrawAdjusted1()
        Try
            ' UpdateTransient is enough here because oLineAdjusted1 was registered in the
            ' constructor.
            oLineAdjusted1.StartPoint = sPtA
            oLineAdjusted1.EndPoint = ePtA
            gHost.g_tm.UpdateTransient(oLineAdjusted1, ic)
        Catch ex As Exception
            PrintError("error DrawAdjusted " + iSide.ToString)
        End Try
    End Sub
    '*************************************************************************
    Public Overridable Sub DrawAdjusted2(Optional ByVal iColor As Integer = 0)
        Try
            oLineAdjusted2.StartPoint = sPtA
            oLineAdjusted2.EndPoint = ePtA
            ' AddTransient puts the second adjusted line on screen, and EraseSolution2 is the
            ' matching removal.
            gHost.g_tm.AddTransient(oLineAdjusted2, TransientDrawingMode.DirectTopmost, 0, ic)
        Catch ex As Exception
            PrintError("error DrawAdjusted " + iSide.ToString)
        End Try
    End Sub
    '*************************************************************************
    Public Function SetAngleType() As Boolean
        Try
            'based upon the prefix characters in the angle, determine what type of angle it is
            eAngleType = AngleType.eCourseAngle
            If IsNumeric(sRawAngle) Then
                ' A plain number returns True without clearing an earlier error mark on the angle
                ' cell.
                Return True
            End If
            Dim sUpper As String = UCase(sRawAngle)
            ' The text is upper-cased first because Like compares case-sensitively here, so "n45e"
            ' counts as a bearing. These direction patterns are tried before the L/R test: N, S, E
            ' or W first, a digit followed by two periods, or " TO " inside.
            If sUpper Like "N*" OrElse sUpper Like "S*" OrElse sUpper Like "#..*" OrElse sUpper Like "* TO *" OrElse sUpper Like "E*" OrElse sUpper Like "W*" Then
                eAngleType = AngleType.eBearing
            ElseIf sUpper Like "L*" OrElse sUpper Like "R*" Then
                eAngleType = AngleType.eDeflectionAngle
            ElseIf sUpper Like "U*" Or sUpper = "U" Then
                eAngleType = AngleType.eUnknown
                bUnknownA = True
            Else
                'input error
                gHost.g_Dialog.SetErrorOnCell(1, iSide - 1, "Invalid angle/direction value ")
                Return False
            End If
            gHost.g_Dialog.ClearErrorOnCell(1, iSide - 1)
            Return True
        Catch ex As Exception
            PrintError("error SetAngleType " + iSide.ToString)
        End Try
        Return False
    End Function
    '*************************************************************************
    Public Function ProcessDistance() As Boolean
        Try

            'get the numerical length distance value, from a string which could contain foot and ")" symbols
            If UCase(sRawDistance) Like "U*" Then
                dLength = -99999.9
                bUnknownD = True
                gHost.g_Dialog.ClearErrorOnCell(2, iSide - 1)
                Return True
            End If

            ' Plain numbers are converted by IsNumeric and CType, both of which follow the current
            ' culture's number format.
            If IsNumeric(sRawDistance) Then 'Use conversion of the .NET framework
                dLength = CType(sRawDistance, Double)
                bUnknownD = False
                gHost.g_Dialog.ClearErrorOnCell(2, iSide - 1)
                Return True
            End If

            ' Other text, such as values with foot marks, is handed to GetDistance together with
            ' dLength; grid column 2 is the distance column.
            If GetDistance(sRawDistance, dLength) Then
                bUnknownD = False
                gHost.g_Dialog.ClearErrorOnCell(2, iSide - 1)
                Return True
            Else
                'input error
                gHost.g_Dialog.SetErrorOnCell(2, iSide - 1, "Invalid distance value")
                Return False
            End If

        Catch ex As Exception
            PrintError("error process distance")
        End Try
        Return False
    End Function
    '**************************************************************************
    Public Function ProcessAngle() As Boolean
        ' The first leg has no previous direction to turn from, so only a bearing is accepted
        ' there; other types show a message and leave dAngle unchanged.
        If iSide = 1 AndAlso eAngleType <> AngleType.eBearing Then
            MsgBox(My.Resources.AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_FOR_FIRST_SIDE & vbCrLf & _
                      My.Resources.AECCTRT_STR_ENTER_DIRECTION_AT_ROW1, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_TRAVERSE_TOOL)
            Return False
        End If
        ' GetAngleFromString receives sRawAngle and dAngle; success clears the angle cell's error
        ' mark.
        If GetAngleFromString(sRawAngle, dAngle) Then
            gHost.g_Dialog.ClearErrorOnCell(1, iSide - 1)
            Return True
        Else
            gHost.g_Dialog.SetErrorOnCell(1, iSide - 1, "Invalid angle/direction value ")
            Return False
        End If
    End Function
    '************************************************************************
    Public Overridable Sub SetAngle(ByVal lastAng As Double, ByVal bLastAngleUnknown As Boolean)
        Try
            'given a prior direction/azimuth and deflection angle, calculate its direction
            If bLastAngleUnknown AndAlso eAngleType < AngleType.eBearing Then
                MsgBox(My.Resources.AECCTRT_STR_ANGLE_CANNOT_BE_SPECIFIED_AFTER_UNKNOWN & vbCrLf & _
                      String.Format(My.Resources.AECCTRT_STR_ENTER_DIRECTION_AT_ROW, iSide), MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_TRAVERSE_TOOL)
                Return
            End If

            Select Case eAngleType
                Case AngleType.eCourseAngle
                    ' A course angle is turned from the previous leg's back direction (lastAng +
                    ' PI). For example, lastAng 0.5 and dAngle 2.0 give 0.5 + 3.1416 - 2.0 =
                    ' 1.6416. The result is not wrapped into 0..2PI.
                    dDirection = lastAng + Math.PI - dAngle
                    dDeflectionAngle = dAngle
                Case AngleType.eDeflectionAngle
                    ' A deflection adds straight onto the previous direction: lastAng 0.5 and
                    ' dAngle 0.3 give 0.8.
                    dDirection = lastAng + dAngle
                    dDeflectionAngle = dAngle
                Case AngleType.eBearing
                    dDirection = dAngle
                    If iSide = 1 Then
                        dDeflectionAngle = 0.0
                    Else
                        ' This inverts the course-angle formula, so reports show the same kind of
                        ' angle for bearing legs too. Direction 1.0 after lastAng 0.5 gives 3.1416
                        ' - 0.5 = 2.6416.
                        dDeflectionAngle = Math.PI - (dDirection - lastAng)
                    End If
                ' Unknown angles leave dDirection and dDeflectionAngle unchanged.
                Case Else
                    Return
            End Select
        Catch ex As Exception
            PrintError("error SetAngle " + iSide.ToString)
        End Try
    End Sub '***************************************************************************
    ''' <summary>
    ''' Returns one HTML table row and, through sTextOut, the same values as a plain-text line with
    ''' each value right-aligned in 24 characters.
    ''' </summary>
    Public Function PrintRawLeg(ByRef sTextOut As String) As String
        sTextOut = ""
        Dim oneColumn As String
        Dim htmlOut = "<tr>"

        ' inputOrder is a comma list of column numbers 1 to 6 (leg, angle, distance, radius,
        ' delta, description). For example, "1,3,2" prints the leg number, the distance, then the
        ' angle; tokens outside 1 to 6 add no value.
        Dim columnOrder() As String = Split(My.Settings.inputOrder, ",")
        For Each oneColumn In columnOrder
            Select Case oneColumn
                Case "1"
                    htmlOut += "<td>" + iSide.ToString
                    sTextOut += iSide.ToString.PadLeft(24)
                Case "2"
                    htmlOut += "<td>" + sRawAngle.ToString
                    sTextOut += sRawAngle.ToString.PadLeft(24)
                Case "3"
                    htmlOut += "<td>" + sRawDistance
                    sTextOut += sRawDistance.PadLeft(24)
                Case "4"
                    htmlOut += "<td>" + sRawRadius
                    sTextOut += sRawRadius.PadLeft(24)
                Case "5"
                    htmlOut += "<td>" + sRawDelta
                    sTextOut += sRawDelta.PadLeft(24)
                Case "6"
                    htmlOut += "<td>" + sDesc
                    sTextOut += sDesc.PadLeft(24)
            End Select
            htmlOut += "</td>"
        Next
        htmlOut += "</tr>"
        ' Truly empty cells get &nbsp so the HTML table does not collapse them.
        htmlOut = Replace(htmlOut, "<td></td>", "<td>&nbsp</td>")
        sTextOut += vbCrLf
        Return htmlOut
    End Function
    '***************************************************************************
    Public Function PrintADD(ByRef sTextOut As String, Optional ByVal bRotated As Boolean = False) As String
        ' Reports the solved leg (direction as a bearing, deflection angle, distance and end
        ' point) in the column order of My.Settings.traverseOrder.
        sTextOut = ""
        Dim rotang As Double
        Dim sAng As String = ""
        Dim sAzm As String = ""
        Dim dDist As Double = 0.0
        ' rotang stays 0.0, so with bRotated only the distance changes, coming from vec.Length
        ' instead of dLength.
        rotang = 0.0
        If Not bRotated Then
            sAng = RadianAngleToDegreeString(dDeflectionAngle, DialogBase.g_formatAnglePrec)
            sAzm = AngleToBearing(dDirection, DialogBase.g_formatDirectionPrec)
            dDist = dLength
        Else
            sAng = RadianAngleToDegreeString(dDeflectionAngle - rotang, DialogBase.g_formatAnglePrec)
            sAzm = AngleToBearing(dDirection - rotang, DialogBase.g_formatDirectionPrec)
            dDist = vec.Length
        End If
        Dim oneColumn As String
        Dim htmlOut = "<tr>"
        Dim columnOrder() As String = Split(My.Settings.traverseOrder, ",")
        Dim sTemp As String
        For Each oneColumn In columnOrder
            Select Case oneColumn
                Case "1"
                    htmlOut += "<td>" + iSide.ToString
                    sTextOut += iSide.ToString.PadLeft(24)
                Case "2"
                    ' Columns 2 and 3 format their angles with DialogBase.g_iAngle.
                    sTemp = AngleToBearing(dDirection - rotang, DialogBase.g_iAngle)
                    htmlOut += "<td>" + sTemp
                    sTextOut += sTemp.PadLeft(24)
                Case "3"
                    htmlOut += "<td style=""text-align:right"">"
                    sTemp = RadianAngleToDegreeString(dDeflectionAngle - rotang, DialogBase.g_iAngle)
                    htmlOut += sTemp
                    sTextOut += sTemp.PadLeft(24)
                Case "4"
                    htmlOut += "<td style=""text-align:right"">"
                    sTemp = dDist.ToString(DialogBase.g_sDistFormat)
                    htmlOut += sTemp
                    sTextOut += sTemp.PadLeft(24)
                Case "5"
                    htmlOut += "<td style=""text-align:right"">"
                    ' Columns 5 and 6 print the end point's Y before its X.
                    sTemp = ePt.Y.ToString(DialogBase.g_sCoordFormat)
                    htmlOut += sTemp
                    sTextOut += sTemp.PadLeft(24)
                Case "6"
                    htmlOut += "<td style=""text-align:right"">"
                    sTemp = ePt.X.ToString(DialogBase.g_sCoordFormat)
                    htmlOut += sTemp
                    sTextOut += sTemp.PadLeft(24)
            End Select
            htmlOut += "</td>"
        Next
        htmlOut += "</tr>"
        sTextOut += vbCrLf
        Return htmlOut
    End Function
    '*************************************************************************
    Public Function PrintCABD() As String
        ' Builds one fixed-width line holding code, deflection angle, direction and distance;
        ' values whose input was "U" are wrapped in square brackets.
        Dim str As String = RadianAngleToDegreeString(dDeflectionAngle, DialogBase.g_formatAnglePrec)
        Dim strdir As String = AngleToBearing(dDirection, DialogBase.g_formatDirectionPrec)
        ' PadRight only pads and never truncates, so a code longer than 3 characters, such as
        ' "Line", prints whole and shifts the later columns.
        Dim s As String = sCode.PadRight(3) + str.PadRight(13)
        If bUnknownA Then
            ' An unknown direction's brackets count toward its 17-character width; a known one
            ' gets a leading space instead.
            s += ("[" + strdir + "]").PadRight(17)
        Else
            s += " " + strdir.PadRight(17)
        End If
        If bUnknownD Then
            s += "[" + dLength.ToString(DialogBase.g_formatDist) + "]" + vbCrLf
        Else
            s += dLength.ToString(DialogBase.g_formatDist) + vbCrLf
        End If
        Return (s)
    End Function
    '*********************************************************************
    Public Function PrintCoordinates(ByVal bRotated As Boolean) As String
        ' Eight spaces of indent, then Y padded to 20 characters, then X.
        Dim s As String = "".PadRight(8)
        s += ePt.Y.ToString(DialogBase.g_formatCoordXY).PadRight(20)
        s += ePt.X.ToString(DialogBase.g_formatCoordXY) + vbCrLf
        Return s
    End Function
    '*************************************************************************
    Public Function PrintAdjustedLeg(ByRef sTextOut As String) As String
        ' Compares the adjusted leg with the recorded one and prints the values and differences in
        ' the column order of My.Settings.adjustmentOrder.
        sTextOut = ""
        Dim htmlOut = "<tr>"
        Dim azm As Double
        ' This local vec hides the class field; it is the adjusted leg from sPtA to ePtA.
        Dim vec As Vector3d = sPtA.GetVectorTo(ePtA)

        ' AngleOnPlane measures from the X axis of the XY plane, in radians like dDirection.
        azm = vec.AngleOnPlane(xyz)
        ' Length change: an adjusted length of 100.02 against a dLength of 100.00 gives d = 0.02.
        Dim d = vec.Length - dLength
        Dim dif As Double = azm - dDirection
        Dim columnoutput() As String = Split(My.Settings.adjustmentOrder, ",")
        Dim s As String
        For Each oneColumn In columnoutput
            Select Case oneColumn
                Case "1"
                    htmlOut += "<td>" + iSide.ToString
                    sTextOut += iSide.ToString.PadLeft(24)
                Case "2"
                    s = AngleToBearing(azm, DialogBase.g_iAngle)
                    htmlOut += "<td>" + s
                    sTextOut += s.PadLeft(24)
                Case "3"
                    htmlOut += "<td style=""text-align:right"">"
                    s = vec.Length.ToString(DialogBase.g_sDistFormat)
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
                Case "4"
                    htmlOut += "<td style=""text-align:right"">"
                    ' deltaVec is set by the caller; its Y and X fill columns 4 and 5.
                    s = deltaVec.Y.ToString(DialogBase.g_sCoordFormat)
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
                Case "5"
                    htmlOut += "<td style=""text-align:right"">"
                    s = deltaVec.X.ToString(DialogBase.g_sCoordFormat)
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
                Case "6"
                    htmlOut += "<td style=""text-align:right"">"
                    ' The magnitude is formatted and a minus sign is prefixed by hand, so a dif of
                    ' -0.0001 prints as "-" followed by the formatted 0.0001.
                    s = RadianAngleToDegreeString(Abs(dif), DialogBase.g_iAngle)
                    If dif < 0.0 Then s = "-" + s
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
                Case "7"
                    htmlOut += "<td style=""text-align:right"">"
                    s = d.ToString(DialogBase.g_sDistFormat)
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
                Case "8"
                    htmlOut += "<td style=""text-align:right"">"
                    s = ePtA.Y.ToString(DialogBase.g_sCoordFormat)
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
                Case "9"
                    htmlOut += "<td style=""text-align:right"">"
                    s = ePtA.X.ToString(DialogBase.g_sCoordFormat)
                    htmlOut += s
                    sTextOut += s.PadLeft(24)
            End Select
            htmlOut += "</td>"
        Next
        htmlOut += "</tr>"
        sTextOut += vbCrLf
        Return htmlOut
    End Function
    '***********************************************************************
    Private Function TypeToString() As String
        ' Gives the one-letter type code written as the first field of a new-style file line; an
        ' unmatched type gives an empty field.
        Select Case eSideType
            Case SideType.eLine
                Return "L"
            Case SideType.eTangentCurve
                Return "T"
            Case SideType.eChordCurve
                Return "C"
            Case SideType.eRadialCurve
                Return "R"
            Case SideType.eSideShot
                Return "S"
            Case Else
                Return ""
        End Select
    End Function
    '***********************************************************************
    Public Function FileOut(Optional ByVal isOldStyle As Boolean = False) As String
        ' The old style writes H (line), S (side shot), or for curves R (right, a negative radius)
        ' or L (left), and has four quoted fields. The last field is the description for lines
        ' and side shots, otherwise the radius.
        If isOldStyle = True Then
            Dim s1 = ""
            ' A radius whose text starts with "-" gives R, otherwise L, for every curve kind. The
            ' radius is later written without its minus, so the sign survives only in this letter.
            s1 += """" + If(eSideType = SideType.eLine, "H", If(eSideType = SideType.eSideShot, "S", If(sRawRadius Like "-*", "R", "L"))) + ""","

            s1 += """" + sRawAngle + ""","
            s1 = s1 + """" + sRawDistance + ""","
            If Me.eSideType = SideType.eLine OrElse Me.eSideType = SideType.eSideShot Then
                s1 = s1 + """" + Me.sDesc + """"
            Else
                s1 = s1 + """" + Replace(Me.sRawRadius, "-", "") + """"
            End If
            Return (s1)
        End If
        ' New style: seven unquoted, comma-separated fields, namely type letter, angle, distance,
        ' radius, delta, description and hold flag.
        Dim i As Integer
        Dim strs(12) As String
        strs(0) = TypeToString()
        strs(1) = ","
        strs(2) = sRawAngle
        strs(3) = ","
        strs(4) = sRawDistance
        strs(5) = ","
        strs(6) = sRawRadius
        strs(7) = ","
        strs(8) = sRawDelta
        strs(9) = ","
        strs(10) = sDesc
        strs(11) = ","
        ' CInt(True) is -1 in Visual Basic, so Abs maps a held side to 1 and False to 0. A held
        ' line leg with default radius and delta gives "L,angle,distance, , ,desc,1".
        i = Math.Abs(CInt(bHoldSide))
        strs(12) = i.ToString
        FileOut = String.Concat(strs)
    End Function
End Class 'TraverseLeg
