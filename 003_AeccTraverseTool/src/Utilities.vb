Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.IO
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Civil
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.Land.DatabaseServices

''' <summary>
''' Helper routines that turn typed bearings, angles and distances into numbers and back, look up
''' COGO points, prompt the user and edit the drawing. Angles are in radians, counterclockwise from
''' the +X (east) axis.
''' </summary>
Friend Class Utilities
    ''' <summary>
    ''' The XY plane through the origin. AngleOnPlane measures against it, so point-to-point
    ''' directions use the same east-based convention as the bearing conversions below.
    ''' </summary>
    Shared xyz As Plane

    Shared Sub New()
        Dim o As New Point3d(0, 0, 0)
        xyz = New Plane(o, Vector3d.ZAxis)
    End Sub

    ''' <summary>
    ''' Builds a Format pattern with iPrecision decimal places, e.g. 3 gives "0.000". Zero or a
    ''' negative value gives "0".
    ''' </summary>
    Public Shared Function setPrecision(ByVal iPrecision As Int32) As String
        Dim sPrecision As String = "0"
        If iPrecision > 0 Then
            sPrecision = sPrecision + "."
            Dim i As Integer
            For i = 1 To iPrecision
                sPrecision = sPrecision + "0"
            Next
        End If

        Return sPrecision
    End Function

    ''' <summary>
    ''' Parses a typed angle or bearing into dblDegrees. Accepted forms are a plain number, an L/R
    ''' prefix, a bare N/E/S/W, "A TO B" between two points, a quadrant bearing such as N45°30'15"E,
    ''' or a "q.." quadrant prefix. Returns False when the text cannot be parsed.
    ''' </summary>
    Public Shared Function GetAngleFromString(ByVal strDegrees As String, _
                                              ByRef dblDegrees As Double) As Boolean
        Dim CurFormat As String = ""
        Dim iQuadrant As Integer
        Dim Pt0 As Point3d
        Dim Pt1 As Point3d
        Try
            strDegrees = UCase(strDegrees)
            ' Plain numbers skip bearing parsing, so how they are read depends on the drawing's
            ' direction format in DMS.
            If IsNumeric(strDegrees) Then
                Return DMS(strDegrees, dblDegrees)
            End If

            ' Text starting with U, a single space or an empty string is rejected with False and
            ' never parsed.
            If strDegrees Like "U*" Then
            ElseIf strDegrees = " " Then
            ElseIf strDegrees = "" Then
            Else
                GoTo gparse
            End If
            GetAngleFromString = False
            Exit Function

gparse:
            ' Every L is removed, leaving the value positive. R becomes a minus sign and spaces
            ' are dropped.
            If strDegrees Like "L*" Then
                strDegrees = Replace(strDegrees, "L", "")
            ElseIf strDegrees Like "R*" Then
                strDegrees = Replace(strDegrees, "R", "-")
                strDegrees = Replace(strDegrees, " ", "")
            End If

            ' A bare cardinal letter gives the axis direction: N is 90°, E is 0, S is -90° and W
            ' is 180°.
            If strDegrees = "N" Then
                dblDegrees = Math.PI / 2.0#
                Return True
            End If

            If strDegrees = "E" Then
                dblDegrees = Math.PI * 0.0#
                Return True
            End If

            If strDegrees = "S" Then
                dblDegrees = Math.PI / -2.0#
                Return True
            End If

            If strDegrees = "W" Then
                dblDegrees = Math.PI * 1.0#
                Return True
            End If

            Dim parts() As String
            ' Needs single spaces, so the third token is the second point name.
            If strDegrees Like "* TO *" Then
                parts = Split(strDegrees, " ")
                Pt0 = GetCogoPoint(parts(0))
                Pt1 = GetCogoPoint(parts(2))

                ' GetCogoPoint returns the default Point3d on failure, and comparing with Nothing
                ' tests for that default value (0,0,0).
                If Not (Pt0 = Nothing) Then
                    If Not (Pt1 = Nothing) Then
                        dblDegrees = Pt0.GetVectorTo(Pt1).AngleOnPlane(xyz)
                        Return True
                    End If
                End If

                Return False
            End If

            ' Degree, second and minute marks become spaces. The two passes that follow reduce
            ' runs of up to four spaces to one. Example: N45°30'15"E becomes "N45 30 15 E".
            strDegrees = Replace(strDegrees, "°", " ")
            strDegrees = Replace(strDegrees, Chr(34), " ")
            strDegrees = Replace(strDegrees, "'", " ")
            strDegrees = Replace(strDegrees, "  ", " ")
            strDegrees = Replace(strDegrees, "  ", " ")

            iQuadrant = 0
            If Left(strDegrees, 1) = "N" AndAlso Right(strDegrees, 1) = "E" Then
                iQuadrant = 1
            ElseIf Left(strDegrees, 1) = "S" AndAlso Right(strDegrees, 1) = "E" Then
                iQuadrant = 2
            ElseIf Left(strDegrees, 1) = "S" AndAlso Right(strDegrees, 1) = "W" Then
                iQuadrant = 3
            ElseIf Left(strDegrees, 1) = "N" AndAlso Right(strDegrees, 1) = "W" Then
                iQuadrant = 4
            ElseIf Left(strDegrees, 1) = "N" Then
                iQuadrant = 5
            ElseIf Left(strDegrees, 1) = "S" Then
                iQuadrant = 6
            End If

            ' Strips the quadrant letters. "N45 30 15 E" leaves "45 30 15" for DMS.
            If iQuadrant > 0 AndAlso iQuadrant < 5 Then
                strDegrees = Trim(Mid(strDegrees, 2, Len(strDegrees) - 2))
            ElseIf iQuadrant > 4 Then
                strDegrees = Trim(Mid(strDegrees, 2, Len(strDegrees) - 1))
            End If

            ' A "q.." prefix sets the quadrant by number, e.g. "3..45" is quadrant 3 with 45°. A
            ' non-digit before the dots makes CInt throw, which returns False.
            If Mid(strDegrees, 2, 2) = ".." Then
                iQuadrant = CInt(Left(strDegrees, 1))
                strDegrees = Right(strDegrees, Len(strDegrees) - 3)
            End If

            If DMS(strDegrees, dblDegrees) = False Then
                Return False
            End If

            ' Converts a bearing to an angle from east. N30E gives 90-30=60°, S30E gives
            ' 270+30=300°, S30W gives 270-30=240° and N30W gives 90+30=120°. N alone acts like NE
            ' and S alone like SW. Any other quadrant number leaves the angle unchanged.
            Select Case iQuadrant
                Case 1, 5
                    dblDegrees = Math.PI / 2.0 - dblDegrees
                Case 2
                    dblDegrees = Math.PI * 1.5 + dblDegrees
                Case 3
                    dblDegrees = Math.PI * 1.5 - dblDegrees
                Case 4
                    dblDegrees = Math.PI / 2.0 + dblDegrees
                Case 6
                    dblDegrees = Math.PI * 1.5 - dblDegrees
            End Select
            Return True
        Catch
            Call PrintError("get angle from string")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Formats radians as degrees-minutes-seconds with indx decimal places. Single-digit minutes
    ''' and seconds get a leading zero, e.g. 12°5'3" becomes 12°05'03". Returns "" on failure.
    ''' </summary>
    Public Shared Function RadianAngleToDegreeString(ByVal Decimal_Deg As Double, ByVal indx As Integer) As String
        Try
            Dim dgr As String = Converter.AngleToString( _
                        Decimal_Deg, AngularUnitFormat.DegreesMinutesSeconds, indx)
            dgr = Replace(dgr, "d", "°")
            If dgr Like "*°#'*" Then
                dgr = Replace(dgr, "°", "°0")
            End If

            If dgr Like "*'#.*" Or dgr Like "*'#""*" Then
                dgr = Replace(dgr, "'", "'0")
            End If
            Return dgr
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Formats radians as a surveyor bearing. Single-digit degrees, minutes and seconds are
    ''' zero-padded, e.g. "N 5°..." becomes "N 05°...". Returns "" on failure.
    ''' </summary>
    Public Shared Function AngleToBearing(ByVal a As Double, ByVal indx As Integer) As String
        Try
            Dim brng As String = Converter.AngleToString(a, AngularUnitFormat.Surveyor, indx)
            brng = Replace(brng, "d", "°")
            If brng Like "*°#'*" Then
                brng = Replace(brng, "°", "°0")
            End If
            If brng Like "? #°*" Then
                brng = Left(brng, 2) + "0" + Mid(brng, 3)
            End If
            If brng Like "*'#.*" Or brng Like "*'#""*" Then
                brng = Replace(brng, "'", "'0")
            End If
            Return brng
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Finds a COGO point by name (case-insensitive) or, for numeric text, by point number. The
    ''' first match in the point id order wins. Returns the default Point3d when the drawing has no
    ''' points, the name is empty, nothing matches, or an exception occurs.
    ''' </summary>
    Public Shared Function GetCogoPoint(ByVal name As String) As Point3d
        Try

            Dim doc As Autodesk.Civil.ApplicationServices.CivilDocument _
                = CivilApplication.ActiveDocument
            Dim ids As ObjectIdCollection = doc.GetAllPointIds()

            ' Checked before the empty-name test, so an empty drawing always shows its message.
            If ids.Count = 0 Then
                MsgBox( _
                    My.Resources.AECCTRT_STR_NO_POINTS_IN_DRAWING, _
                    MsgBoxStyle.Exclamation, My.Resources.AECCTRT_STR_TRAVERSE_TOOL)
                Return Nothing
            End If

            If name = "" Then
                Return Nothing
            End If

            Dim CogoPT As PointEntity = Nothing
            Dim id As ObjectId
            Dim acDoc As Document = _
                Application.DocumentManager.MdiActiveDocument
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = acDoc.TransactionManager
            Using tr As Transaction = tm.StartTransaction()
                For Each id In ids
                    CogoPT = tr.GetObject(id, OpenMode.ForRead)
                    If CogoPT.IsNamed Then
                        If UCase(CogoPT.PointName) = UCase(name) Then
                            Exit For
                        End If
                    End If
                    If IsNumeric(name) Then
                        If CogoPT.PointNumber = CInt(name) Then
                            Exit For
                        Else
                            ' Reset on every miss so that CogoPT is Nothing after the loop when no
                            ' point matched, instead of holding the last point read.
                            CogoPT = Nothing
                        End If
                    Else
                        CogoPT = Nothing
                    End If
                Next
                If CogoPT Is Nothing Then
                    MsgBox( _
                        String.Format(My.Resources.AECCTRT_STR_POINT_NOT_FOUND_IN_DRAWING, name), _
                        MsgBoxStyle.Information, My.Resources.AECCTRT_STR_TRAVERSE_TOOL)
                    Return Nothing
                End If

                ' Location is read before the transaction ends, while the object is still open.
                Dim pt As Point3d = CogoPT.Location
                tr.Commit()
                tr.Dispose()
                tm.Dispose()
                Return pt
            End Using
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Converts angle text to radians in dDegrees. Text with spaces is read as "deg min sec".
    ''' Otherwise the drawing's direction format decides between DD.MMSS and decimal degrees.
    ''' Returns False on any exception.
    ''' </summary>
    Public Shared Function DMS(ByVal strDegrees As String, ByRef dDegrees As Double) As Boolean
        Dim sMinSec As String = strDegrees
        Try
            Dim doc As CivilDocument = CivilApplication.ActiveDocument
            Dim sDms As String
            Dim parts() As String
            Dim decParts() As String
            If strDegrees Like "* *" Then
                parts = Split(Trim(strDegrees), " ")
                sDms = ""
                Select Case UBound(parts)
                    Case 0 : sDms = parts(0) & "d"
                    Case 1 : sDms = parts(0) & "d" & parts(1) & "'"
                    Case 2 : sDms = parts(0) & "d" & parts(1) & "'" & parts(2) & Chr(34)
                End Select
                dDegrees = Converter.StringToAngle(sDms, AngularUnitFormat.DegreesMinutesSeconds)
            ElseIf doc.Settings.DrawingSettings.AmbientSettings.Direction.Format.Value = AngleFormatType.DecimalDegreesMinuteSecond Then
                decParts = Split(strDegrees, ".")
                strDegrees = decParts(0) & "d"
                If UBound(decParts) > 0 Then
                    ' Missing digits are trailing zeros of MMSS, so 45.3 is 45°30' and 45.301 is 45°30'10".
                    sMinSec = decParts(1).PadRight(4, "0"c)
                    If sMinSec.Length >= 2 Then
                        strDegrees = strDegrees & Left(sMinSec, 2) & "'"
                    End If
                    If sMinSec.Length >= 4 Then
                        strDegrees = strDegrees & Mid(sMinSec, 3, 2) & "."
                    End If
                    If sMinSec.Length > 4 Then
                        strDegrees = strDegrees & Right(sMinSec, sMinSec.Length - 4) & Chr(34)
                    Else
                        strDegrees = strDegrees & "0"""
                    End If
                End If
                dDegrees = Converter.StringToAngle(strDegrees, AngularUnitFormat.DegreesMinutesSeconds)
            Else
                dDegrees = Converter.StringToAngle(strDegrees, AngularUnitFormat.Degrees)
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Prompts for a direction and returns it as a bearing with iPrec decimals, or "" if the prompt
    ''' is cancelled.
    ''' </summary>
    Public Shared Function GetAngleFromPoints(ByVal iPrec As Int32) As String
        Dim ed As Editor = _
            Application.DocumentManager.MdiActiveDocument.Editor
        Dim opt As PromptAngleOptions = New PromptAngleOptions( _
                            vbLf & "Specifiy direction: ")
        Dim res As PromptDoubleResult = _
            Application.DocumentManager.MdiActiveDocument.Editor.GetAngle(opt)

        If res.Status = PromptStatus.OK Then
            Return AngleToBearing(res.Value, iPrec)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Prompts for a 2D distance, so Z is ignored, and formats it with sFormat such as
    ''' setPrecision's pattern. Returns "" on cancel or error.
    ''' </summary>
    Public Shared Function GetDistanceFromPoints(ByVal sFormat As String) As String
        Try
            Dim ed As Editor = _
               Application.DocumentManager.MdiActiveDocument.Editor
            Dim opt As PromptDistanceOptions = New _
                PromptDistanceOptions(vbLf & "Specifiy distance: ")
            opt.Only2d = True
            Dim res As PromptDoubleResult = _
                 Application.DocumentManager.MdiActiveDocument.Editor.GetDistance(opt)
            ed.WriteMessage(vbCrLf)
            If res.Status = PromptStatus.OK Then
                Dim s As String = res.Value.ToString
                Return Format(CDbl(s), sFormat)
            Else
                Return ""
            End If
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick only a COGO point entity. strPointName receives the point name if the
    ''' point is named, otherwise its number as text.
    ''' </summary>
    Public Shared Function PointSnap(ByVal sPrompt As String, _
                                        ByRef strPointName As String) As Boolean
        Try
            Dim opt As PromptEntityOptions = _
                New PromptEntityOptions(vbCrLf & sPrompt)
            opt.SetRejectMessage(vbCrLf & _
                                    "Please select COGO Point object.")
            opt.AddAllowedClass(GetType(Autodesk.Civil.Land.DatabaseServices.PointEntity), True)
            Dim res As PromptEntityResult = Application.DocumentManager.MdiActiveDocument. _
                    Editor.GetEntity(opt)
            If res.Status <> PromptStatus.OK Then
                Return False
            End If
            Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            Using trans As Transaction = tm.StartTransaction()
                Try
                    Dim Pt As Autodesk.Civil.Land.DatabaseServices.PointEntity = _
                                trans.GetObject(res.ObjectId, OpenMode.ForRead)
                    If Pt.IsNamed = True Then
                        strPointName = Pt.PointName
                    Else
                        strPointName = Pt.PointNumber.ToString
                    End If
                    Return True
                Catch
                    Return False
                Finally
                    trans.Commit()
                    trans.Dispose()
                End Try
            End Using
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Returns False on cancel. It also returns False by default when an exception is swallowed.
    ''' </summary>
    Public Shared Function PickPoint(ByRef pt As Point3d) As Boolean
        Try
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim ptOpt As PromptPointOptions = New PromptPointOptions(vbLf & "Select point location: ")
            Dim res As PromptPointResult = Application.DocumentManager.MdiActiveDocument.Editor.GetPoint(ptOpt)
            If res.Status = PromptStatus.OK Then
                pt = res.Value
                Return True
            Else
                Return False
            End If
        Catch
        End Try
    End Function


    Public Shared Function ReadLine(ByVal file As StreamReader) As String
        Dim line As String
        line = file.ReadLine()
        ' Strips every double quote from the line.
        ReadLine = Replace(line, Chr(34), "")
    End Function

    ''' <summary>
    ''' Parses a distance. The order is a plain number, then a value with an M or ' suffix, then "A
    ''' TO B" with an optional operator, then a general expression.
    ''' </summary>
    Public Shared Function GetDistance(ByVal strCurDistance As String, _
                                       ByRef dblDistance As Double) As Boolean

        Try
            If IsNumeric(strCurDistance) Then
                dblDistance = CDbl(strCurDistance)
                Return True
            End If

            ' The suffix gives the unit to convert from: meters (M, either case) or feet ('). The
            ' result is in the drawing's distance unit, rounded to g_formatDist. Example: "10M" in
            ' a feet drawing is 10 × 3.28084 = 32.8084 before rounding.
            If UCase(strCurDistance) Like "*M" OrElse strCurDistance Like "*'" Then
                Dim sDistance As String = strCurDistance
                ' Get the current document
                Dim acCivDoc As Autodesk.Civil.ApplicationServices.CivilDocument = CivilApplication.ActiveDocument
                Dim ambient As Settings.SettingsAmbient = _
                    acCivDoc.Settings.DrawingSettings.AmbientSettings
                Dim sunits As String
                Dim len As Integer = sDistance.Length
                sunits = (sDistance.Substring(len - 1))
                Dim sVal As String = (sDistance.Substring(0, len - 1))
                If IsNumeric(sVal) Then
                    Dim dVal As Double = CDbl(sVal)
                    Dim uFrom As UnitsValue = _
                            GetUnitsValueFromLinearUnitType(ambient.Distance.Unit.Value)
                    If UCase(sunits) = "M" Then
                        Dim dcf As Double = _
                            UnitsConverter.GetConversionFactor( _
                                                    UnitsValue.Meters, uFrom)
                        Dim dResult As Double = dVal * dcf
                        dblDistance = CDbl(Format(dResult, DialogBase.g_formatDist))
                        Return True
                    End If

                    If sunits = "'" Then
                        Dim dcfF As Double = UnitsConverter.GetConversionFactor( _
                                                    UnitsValue.Feet, uFrom)
                        Dim dFeet As Double = dVal * dcfF
                        dblDistance = CDbl(Format(dFeet, DialogBase.g_formatDist))
                        Return True
                    End If
                End If
            End If

            ' "A TO B" is the distance between two points, optionally followed by one operator and
            ' a number, e.g. "1 TO 2/2" halves it. If several operators appear, the last check
            ' wins, so + beats -, / and *.
            If UCase(strCurDistance) Like "*TO*" Then
                Dim op As String = ""
                Dim sNumber As String = ""
                If (strCurDistance.Contains("*")) Then op = "*"
                If (strCurDistance.Contains("/")) Then op = "/"
                If (strCurDistance.Contains("-")) Then op = "-"
                If (strCurDistance.Contains("+")) Then op = "+"
                If op <> "" Then
                    Dim operands() As String = strCurDistance.Split(op.ToCharArray)
                    strCurDistance = operands(0)
                    sNumber = operands(1)
                End If

                ' Without a space, parts(1) throws and the outer handler returns False.
                Dim parts() As String = strCurDistance.Split(" ".ToCharArray)
                Dim result As Boolean
                If UCase(parts(1)) = "TO" Then
                    Dim Pt0 As Point3d = GetCogoPoint(parts(0))
                    Dim Pt1 As Point3d = GetCogoPoint(parts(2))

                    If Not (Pt0 = Nothing) AndAlso Not (Pt1 = Nothing) Then
                        dblDistance = Pt0.DistanceTo(Pt1)
                        result = True
                    Else
                        result = False
                    End If
                Else
                    result = False
                End If

                Select Case op
                    Case "" : ' Do Nothing
                    Case "/" : dblDistance = dblDistance / CDbl(sNumber)
                    Case "+" : dblDistance = dblDistance + CDbl(sNumber)
                    Case "-" : dblDistance = dblDistance - CDbl(sNumber)
                    Case "*" : dblDistance = dblDistance * CDbl(sNumber)
                End Select
                Return result
            End If

            ' Anything else goes to the expression evaluator. An evaluation error returns False.
            Dim evaluator As New FloatMathApp()
            If Not (strCurDistance Like "(*) then") Then
                strCurDistance = "(" & strCurDistance & ")"
            End If
            Try
                dblDistance = evaluator.EvalNumExpr(strCurDistance, 0, 0)
            Catch
                Return False
            End Try
            Return True
        Catch
            PrintError("GetDistance")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Centers the view on the box and adds a 10% margin. Example: (0,0)–(100,50) gives center
    ''' (50,25), height 55 and width 110. Only X and Y are used.
    ''' </summary>
    Public Shared Sub ZoomWin(ByVal ed As Editor, ByVal min As Point3d, ByVal max As Point3d)
        Try
            Dim min2d As Point2d = New Point2d(min.X, min.Y)
            Dim max2d As Point2d = New Point2d(max.X, max.Y)
            Dim curvs As ViewTableRecord = New ViewTableRecord()
            curvs.CenterPoint = min2d + ((max2d - min2d) / 2.0)
            curvs.Height = (max2d.Y - min2d.Y) * 1.1
            curvs.Width = (max2d.X - min2d.X) * 1.1
            ed.SetCurrentView(curvs)
        Catch
        End Try
    End Sub

    Public Shared Sub ZoomCenter(ByVal ed As Editor, ByVal center As Point2d, ByVal dHeight As Double)
        Try
            Dim curvs As ViewTableRecord = New ViewTableRecord()
            curvs.CenterPoint = center
            curvs.Height = dHeight
            ed.SetCurrentView(curvs)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the current view height so the scale is unchanged and only the center moves.
    ''' </summary>
    Public Shared Sub Pan(ByVal ed As Editor, ByVal cpt As Point2d)
        Try
            Dim doc As Document = Application.DocumentManager.MdiActiveDocument
            Dim g As Autodesk.AutoCAD.GraphicsSystem.Manager = doc.GraphicsManager
            Dim dpHt As Double = g.DisplaySize.Height
            Dim curvs As ViewTableRecord = ed.GetCurrentView()
            Dim curvFirst As ViewTableRecord = New ViewTableRecord()

            Dim dAngle As Double = 0.0#
            curvFirst.CenterPoint = cpt
            curvFirst.Height = curvs.Height
            ed.SetCurrentView(curvFirst)
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the picked point's name or number, or "" on cancel.
    ''' </summary>
    Function SnapToPoint() As String
        Try
            Dim sPTName As String = ""
            If Not PointSnap(vbLf + "Select COGO point: ", sPTName) Then
                Return ""
            End If
            Return sPTName
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Returns the id of layer sLayer, creating the layer when the drawing has none of that name.
    ''' Returns the default ObjectId on an exception.
    ''' </summary>
    Public Shared Function SetLayer(ByVal sLayer As String) As ObjectId
        Try
            Dim doc As DocumentCollection = Application.DocumentManager
            Dim ed As Editor = doc.MdiActiveDocument.Editor
            Dim db As Database = doc.MdiActiveDocument.Database
            Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager

            Using trans As Transaction = tm.StartTransaction()
                Dim acLyrTbl As LayerTable = tm.GetObject(db.LayerTableId, OpenMode.ForRead, False)
                Dim ids As ObjectIdCollection = New ObjectIdCollection()
                Dim id As ObjectId = Nothing
                If acLyrTbl.Has(sLayer) Then id = acLyrTbl.Item(sLayer)
                If Not (id.IsValid) Then
                    Dim acLyrTblRec As LayerTableRecord = New LayerTableRecord()
                    acLyrTblRec.Name = sLayer
                    acLyrTbl.UpgradeOpen()
                    id = acLyrTbl.Add(acLyrTblRec)
                    tm.AddNewlyCreatedDBObject(acLyrTblRec, True)
                End If
                trans.Commit()
                Return id
            End Using
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Any unit type not listed falls back to Feet.
    ''' </summary>
    Public Shared Function GetUnitsValueFromLinearUnitType(ByVal uFrom As LinearUnitType) As UnitsValue
        Dim iResult As UnitsValue = UnitsValue.Feet
        Select Case uFrom
            Case LinearUnitType.Centimeter : iResult = UnitsValue.Centimeters
            Case LinearUnitType.Decimeter : iResult = UnitsValue.Decimeters
            Case LinearUnitType.Foot : iResult = UnitsValue.Feet
            Case LinearUnitType.Inch : iResult = UnitsValue.Inches
            Case LinearUnitType.Kilometer : iResult = UnitsValue.Kilometers
            Case LinearUnitType.Meter : iResult = UnitsValue.Meters
            Case LinearUnitType.Mile : iResult = UnitsValue.Miles
            Case LinearUnitType.Millimeter : iResult = UnitsValue.Millimeters
            Case LinearUnitType.Yard : iResult = UnitsValue.Yards
        End Select
        Return iResult
    End Function

    Public Shared Sub PrintError(ByVal err As String)
    End Sub

    ''' <summary>
    ''' Appends ent to model space and registers it with the transaction. ent must be a new entity
    ''' not already in the database. The document is locked first, as writes from outside a command
    ''' require.
    ''' </summary>
    Public Shared Sub CommitEnt(ByVal ent As Object)
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim blkId = db.BlockTableId

        Dim doclock As DocumentLock = doc.LockDocument()
        Dim tm As Autodesk.AutoCAD.DatabaseServices.TransactionManager = doc.TransactionManager
        Dim tr As Transaction = doc.TransactionManager.StartTransaction()

        Try
            Dim blkTable As BlockTable = tm.GetObject(db.BlockTableId, OpenMode.ForRead, True)
            Dim blkModel As BlockTableRecord = tm.GetObject( _
                blkTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite, True)
            Dim id As ObjectId = blkModel.AppendEntity(ent)
            tm.AddNewlyCreatedDBObject(ent, True)
            tr.Commit()
        Catch
            tr.Abort()
            PrintError("commit")
        Finally
            tr.Dispose()
            tm.Dispose()
            doclock.Dispose()
        End Try
    End Sub

End Class
