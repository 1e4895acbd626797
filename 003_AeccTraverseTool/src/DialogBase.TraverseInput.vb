' Fills the traverse dialog from a saved text file and keeps its two grids in step with the shared
' g_Traverse object as the user edits, picks points or changes settings. The points grid holds the
' point of beginning in row 0 and the point of closing in row 1. Each change there goes through
' SetPOB or SetPOC, then UpdateControlPoints and UpdateFullTraverse(True) rebuild the result. The
' legs grid marks cells a leg type does not use with the gray 240,240,240 back color, and its
' CellEnter handler tabs past those cells. Shared flags coordinate the handlers: g_bSuspendUpdate
' silences leg drawing and cell skipping during a file load, g_bDataGridChanged gates point
' validation, and g_bMouseClicked tells keyboard entry from mouse presses.
Imports Autodesk.AutoCAD.Interop.Common
Imports mwd = Microsoft.Win32.Registry
Imports Autodesk.AutoCAD.Runtime
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AECC.Interop.UiLand

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the file named in g_txtTrvFilename in a fixed order: a header line, the POB line, the
    ''' POC line, an optional scale and rotation block, then one comma separated leg per remaining
    ''' line. Any exception in the body is reported through PrintError and ends the load, and the
    ''' rows already added stay in the grid.
    ''' </summary>
    Private Sub ReadNewFile()
        Dim oFs As System.IO.StreamReader = Nothing 'Filestream object
        Dim iLine As Integer
        Dim pnt As New Point3d
        Dim sLine As String
        Dim sSplit As String()
        Dim sLegData As String()
        Dim sEastingPOB, sNorthingPOB As String
        Dim spltCord() As String
        Dim sEastingPOC, sNorthingPOC As String
        Dim oRowColor As System.Drawing.Color
        Dim dStartAngle, dEndAngle As Double
        Dim sStartAngle, sEndAngle As String
        Dim oValueCell As DataGridViewCheckBoxCell
        Dim iColumn As Integer
        Dim row As DataGridViewRow

        Try
            oFs = System.IO.File.OpenText(g_txtTrvFilename)
            sLine = ""

            sLine = oFs.ReadLine()
            ' The header must match exactly, with the same case and no surrounding spaces; any
            ' other first line rejects the file and clears the stored file name.
            If Not sLine = "Traverse Data" Then
                MsgBox(My.Resources.AECCTRT_STR_INVALID_FILE_FORMAT, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)
                oFs.Close()
                g_txtTrvFilename = ""
                Exit Sub
            End If

            ' A point line is either a COGO point reference that GetCogoPoint resolves, or a plain
            ' easting,northing pair. A result equal to the default Point3d, the origin, counts as
            ' no COGO point found.
            sLine = Trim(oFs.ReadLine)
            pnt = Utilities.GetCogoPoint(sLine)
            If Not (pnt = Nothing) Then

                g_Traverse.SetPOB(pnt, sLine)

                dataGridPoints.Item(1, 0).Value = sLine
                dataGridPoints.Item(3, 0).Value = pnt.X.ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 0).Value = pnt.Y.ToString(g_formatCoordXY)
            Else
                ' Example: "5000.25,1200.5" splits into two fields that are shown with
                ' g_formatCoordXY and stored as the POB with an empty handle. The point is built
                ' from the formatted strings, so it carries only the precision of that format. A
                ' line in neither form leaves the POB untouched.
                If sLine Like "*,*" Then
                    sSplit = Split(sLine, ",")
                    sEastingPOB = CDbl(sSplit(0)).ToString(g_formatCoordXY)
                    sNorthingPOB = CDbl(sSplit(1)).ToString(g_formatCoordXY)
                    dataGridPoints.Item(3, 0).Value = sEastingPOB
                    dataGridPoints.Item(4, 0).Value = sNorthingPOB
                    g_Traverse.SetPOB(New Point3d(sEastingPOB, sNorthingPOB, 0), "")
                End If
            End If

            ' The POC line accepts the same two forms as the POB line and fills row 1 of the
            ' points grid.
            sLine = Trim(oFs.ReadLine)
            pnt = Utilities.GetCogoPoint(sLine)
            If Not (pnt = Nothing) Then
                g_Traverse.SetPOC(pnt, sLine)

                dataGridPoints.Item(1, 1).Value = sLine
                dataGridPoints.Item(3, 1).Value = pnt.X.ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 1).Value = pnt.Y.ToString(g_formatCoordXY)
            Else
                If sLine Like "*,*" Then
                    spltCord = Split(sLine, ",")
                    sEastingPOC = CDbl(spltCord(0)).ToString(g_formatCoordXY)
                    sNorthingPOC = CDbl(spltCord(1)).ToString(g_formatCoordXY)
                    dataGridPoints.Item(3, 1).Value = sEastingPOC
                    dataGridPoints.Item(4, 1).Value = sNorthingPOC
                    g_Traverse.SetPOC(New Point3d(sEastingPOC, sNorthingPOC, 0), "")
                End If
            End If

            ' The fourth line selects the layout of the scale block. "rotation 1" alone consumes
            ' one more line and grays the scale row; "Use Scale Factor" starts the full block; any
            ' other line is read and dropped before the legs start.
            sLine = oFs.ReadLine()
            If (sLine = "rotation 1") Then
                sLine = oFs.ReadLine()
                ScaleRotateDataGridView_SetRowColor(Color.LightGray)

            ElseIf (sLine = "Use Scale Factor") Then
                sLine = oFs.ReadLine()
                ' "1" turns scale and rotate on and "0" turns it off, and the row color follows so
                ' an off row looks disabled.
                If (sLine = "1") Then
                    oRowColor = Color.White
                    ScaleRotateDataGridView.Item(0, 0).Value = True
                    g_Traverse.bScaleRotate = True
                ElseIf (sLine = "0") Then
                    oRowColor = Color.LightGray
                    ScaleRotateDataGridView.Item(0, 0).Value = False
                    g_Traverse.bScaleRotate = False
                End If
                ScaleRotateDataGridView_SetRowColor(oRowColor)

                'Check  (sLine = "Scale Factor")  inside if
                sLine = oFs.ReadLine()
                ' Each optional entry is a label line followed by its value line, read in the
                ' order Scale Factor, rotation 1, rotation 2, Rotation.
                If (sLine = "Scale Factor") Then
                    sLine = oFs.ReadLine()
                    ' A blank value shows 1.000000 in the grid but leaves g_Traverse.dScaleFactor
                    ' as it was.
                    If (Trim(sLine) = "") Then
                        ScaleRotateDataGridView.Item(1, 0).Value = "1.000000"
                    Else
                        ScaleRotateDataGridView.Item(1, 0).Value = sLine
                        g_Traverse.dScaleFactor = CDbl(sLine)
                    End If
                End If

                sLine = oFs.ReadLine()
                If (sLine = "rotation 1") Then
                    sLine = oFs.ReadLine()
                    ' The two rotation values go to columns 2 and 4, and both are read back below
                    ' to derive the turn between them.
                    ScaleRotateDataGridView.Item(2, 0).Value = sLine
                End If

                sLine = oFs.ReadLine()
                If (sLine = "rotation 2") Then
                    sLine = oFs.ReadLine()
                    ScaleRotateDataGridView.Item(4, 0).Value = sLine
                End If

                sLine = oFs.ReadLine()
                If (sLine = "Rotation") Then
                    sLine = oFs.ReadLine()
                    ScaleRotateDataGridView.Item(6, 0).Value = sLine
                    ' An unparseable Rotation text sets dRotation to 0 rather than keeping an
                    ' earlier value.
                    If Not (Utilities.GetAngleFromString(sLine, g_Traverse.dRotation)) Then
                        g_Traverse.dRotation = 0
                    End If
                End If

                ' g_dblRotationAngle becomes end minus start and is set only when both texts
                ' parse; a start of 10 and an end of 25, in whatever unit GetAngleFromString
                ' returns, gives 15.
                dStartAngle = 0
                dEndAngle = 0
                sStartAngle = ScaleRotateDataGridView.Item(2, 0).Value.ToString
                sEndAngle = ScaleRotateDataGridView.Item(4, 0).Value.ToString
                If (Utilities.GetAngleFromString(sStartAngle, dStartAngle) AndAlso Utilities.GetAngleFromString(sEndAngle, dEndAngle)) Then
                    g_dblRotationAngle = dEndAngle - dStartAngle
                End If

                ' The checkbox decides what g_Traverse receives: empty scale and rotation with
                ' False, or the grid texts of columns 1 and 6 with True.
                If Not CBool(ScaleRotateDataGridView.Item(0, 0).Value) Then
                    g_Traverse.SetScaleRotate("", "", False)
                Else
                    g_Traverse.SetScaleRotate(ScaleRotateDataGridView.Item(1, 0).Value.ToString, ScaleRotateDataGridView.Item(6, 0).Value.ToString,
                                        True)
                End If
            End If

            iLine = 1
            ' g_bSuspendUpdate keeps RowEnter, RowLeave and CellEnter from drawing legs or sending
            ' keys while rows are added by code.
            gridTraverseData.SuspendLayout()
            g_bSuspendUpdate = True
            Do While Not oFs.EndOfStream
                sLegData = Split(oFs.ReadLine(), ",")

                ' Rows.Add raises RowsAdded, which writes the Line defaults and grays columns 3
                ' and 4; copying the column 0 color to columns 1 to 4 undoes that graying before
                ' the leg type applies its own.
                iLine = gridTraverseData.Rows.Add()
                row = gridTraverseData.Rows(iLine)
                row.Cells(1).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(2).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(3).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(4).Style.BackColor = row.Cells(0).Style.BackColor

                ' The first field is the leg code, compared without regard to case. Example: a
                ' Tangent Curve grays columns 1 and 2, a Chord Curve only column 4. An unknown
                ' code keeps the "Line" text from RowsAdded with no cells grayed.
                Select Case UCase(sLegData(0))
                    Case "L"
                        gridTraverseData.Item(0, iLine).Value = "Line"
                        row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "T"
                        gridTraverseData.Item(0, iLine).Value = "Tangent Curve"
                        row.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "C"
                        gridTraverseData.Item(0, iLine).Value = "Chord Curve"
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "R"
                        gridTraverseData.Item(0, iLine).Value = "Radial Curve"
                        row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "S"
                        gridTraverseData.Item(0, iLine).Value = "Side Shot"
                        row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End Select

                gridTraverseData.Item(1, iLine).Value = sLegData(1)
                gridTraverseData.Item(2, iLine).Value = sLegData(2)
                gridTraverseData.Item(3, iLine).Value = sLegData(3)
                gridTraverseData.Item(4, iLine).Value = sLegData(4)

                ' Fields 5 through UBound - 1 are the description. A note that contains commas
                ' arrives as several fields and is joined again here.
                gridTraverseData.Item(5, iLine).Value = sLegData(5)
                ' Example: "L,N45E,100,,,lot,west side,1" gives eight fields, so UBound is 7;
                ' column 5 starts as "lot", the loop adds ",west side" for index 6, and index 7 is
                ' left for the flag.
                For iColumn = 6 To UBound(sLegData) - 1
                    gridTraverseData.Item(5, iLine).Value = gridTraverseData.Item(5, iLine).Value.ToString() & "," & sLegData(iColumn)
                Next

                oValueCell = gridTraverseData.Item(6, iLine)
                ' The last field is the checkbox flag. A line with only six fields reads the
                ' description as the flag, which throws and ends the load.
                If CDbl(sLegData(UBound(sLegData))) = 1 Then
                    gridTraverseData.Item(6, iLine).Value = True
                Else
                    gridTraverseData.Item(6, iLine).Value = False
                End If
            Loop
            ' Updates are switched back on before the traverse is rebuilt once from the loaded
            ' control points and legs.
            g_bSuspendUpdate = False
            gridTraverseData.ResumeLayout()

            g_Traverse.UpdateControlPoints()
            UpdateFullTraverse(True)

        Catch
            ' The flag and layout are restored on failure too, so the grid handlers keep working
            ' after a bad file.
            g_bSuspendUpdate = False
            gridTraverseData.ResumeLayout()
            Utilities.PrintError("read new")
        Finally
            ' The reader is closed here so it is released on both the normal and the error path.
            If oFs IsNot Nothing Then oFs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Applies the settings dialog only when it returns OK, then rewrites the numeric texts so the
    ''' new formats show. Coordinates are reformatted from the stored POB and POC points rather than
    ''' from the grid text.
    ''' </summary>
    Private Sub SettingsButton_Click(sender As System.Object, e As System.EventArgs) Handles SettingsButton.Click
        Dim iRow As Integer
        Dim oData As TraverseLeg

        If g_settingsForm.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        ' Coordinate and distance formats are .NET format strings taken from the combo text, so a
        ' format of "0.000" turns 1234.5 into "1234.500"; angle and direction precision are kept
        ' as the combo's selected index.
        g_formatCoordXY = g_settingsForm.cboCoordXY.Text
        g_formatDist = g_settingsForm.cboDistance.Text
        g_formatAnglePrec = g_settingsForm.cboAngle.SelectedIndex
        g_formatDirectionPrec = g_settingsForm.cboDirection.SelectedIndex

        ' Only a point marked valid is rewritten, so an unset POB or POC keeps its cells as they
        ' are.
        If (g_Traverse.pPOB.bValid) Then
            dataGridPoints.Item(3, 0).Value = (g_Traverse.pPOB.X).ToString(g_formatCoordXY)
            dataGridPoints.Item(4, 0).Value = (g_Traverse.pPOB.Y).ToString(g_formatCoordXY)
        End If

        If (g_Traverse.pPOC.bValid) Then
            dataGridPoints.Item(3, 1).Value = (g_Traverse.pPOC.X).ToString(g_formatCoordXY)
            dataGridPoints.Item(4, 1).Value = (g_Traverse.pPOC.Y).ToString(g_formatCoordXY)
        End If

        ' Legs and grid rows are matched by position: the first leg in cLegs updates row 0, the
        ' next row 1, and so on.
        iRow = 0
        For Each oData In g_Traverse.cLegs
            ' Only a plain number is reformatted; a curve without distance, "U" or an expression is kept.
            If IsNumeric(oData.sRawDistance) Then gridTraverseData.Item(2, iRow).Value = Format(CDbl(oData.sRawDistance), g_formatDist)
            iRow = iRow + 1
        Next

    End Sub

    ''' <summary>
    ''' Shows the report window, creating a new one if the old one was closed, and hands it the
    ''' current traverse before the report is built.
    ''' </summary>
    Private Sub CheckButton_Click(sender As System.Object, e As System.EventArgs) Handles CheckButton.Click
        Dim sSelection() As String
        Dim sSection As String
        Dim sHtmlOutput, sTxtOutput, sOutput As String
        Try
            If g_reportForm.IsDisposed Then
                g_reportForm = New TraverseReports
                g_reportForm.Show()
            Else
                g_reportForm.Show()
                g_reportForm.BringToFront()
            End If
            g_reportForm.gTraverse = g_Traverse

            ' The HTML and plain text versions are built side by side; each Print call returns an
            ' HTML fragment, and the text appended after it is whatever sOutput holds then.
            sHtmlOutput = ""
            sHtmlOutput = sHtmlOutput & "<html><head><title>" & My.Settings.ReportTitle & "</title></head><body>"
            sHtmlOutput = sHtmlOutput & "<h1>" & My.Settings.ReportTitle & "</h1>"

            sTxtOutput = ""
            sTxtOutput = sTxtOutput & My.Settings.ReportTitle & vbCrLf

            ' ReportSections is a comma list of section numbers, so "1,3,5" gives the closure
            ' report, the raw values and the adjustment report in that order; other tokens add
            ' nothing and a repeated number repeats its section.
            sSelection = Split(My.Settings.ReportSections, ",")

            sOutput = ""
            For Each sSection In sSelection
                Select Case sSection
                    Case "1"
                        sHtmlOutput = sHtmlOutput & g_Traverse.PrintClosureReport(sOutput)
                        sTxtOutput = sTxtOutput & sOutput
                    Case "2"
                        sHtmlOutput = sHtmlOutput & g_Traverse.PrintPointInformation(sOutput)
                        sTxtOutput = sTxtOutput & sOutput
                    Case "3"
                        sHtmlOutput = sHtmlOutput & g_Traverse.PrintRawValues(sOutput)
                        sTxtOutput = sTxtOutput & sOutput
                    Case "4"
                        sHtmlOutput = sHtmlOutput & g_Traverse.PrintRecordData(sOutput, False)
                        sTxtOutput = sTxtOutput & sOutput
                    Case "5"
                        ' Adjust runs before the adjustment report is printed, using the item
                        ' currently chosen in the adjustment list.
                        g_Traverse.Adjust(AdjustementDropDownList.SelectedItem)
                        sHtmlOutput = sHtmlOutput & g_Traverse.PrintAdjustmentReport(sOutput)
                        sTxtOutput = sTxtOutput & sOutput
                End Select
            Next

            sHtmlOutput = sHtmlOutput & "</body></html>"

            g_reportForm.WebBrowser1.DocumentText = sHtmlOutput
            g_reportForm.SetTxtOutput(sTxtOutput)
        Catch
            Utilities.PrintError("Error CheckButton_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the adjustment method list for the traverse state and tries to keep the user's
    ''' choice. Option 0 offers all five methods, option 1 only a fixed "Calculate Unknowns" entry
    ''' with the list disabled, and option 2 the four methods without rotate and scale to a known
    ''' line.
    ''' </summary>
    Private Sub fillTraverseList(Optional ioption As Integer = 0)
        Dim iSelectedIndex As Integer = 0

        ' With an empty list the previous index is taken as 0; a filled list with no selection
        ' gives -1, which option 0 restores as no selection.
        If (AdjustementDropDownList.Items.Count > 0) Then
            iSelectedIndex = AdjustementDropDownList.SelectedIndex
        End If
        Select Case (ioption)
            Case 0
                AdjustementDropDownList.Items.Clear()
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_NO_ADJUSTMENT)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_COMPASS_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_TRANSIT_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_CRANDALL_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_ROTATE_AND_SCALE_TO_KNOWN_LINE)
                AdjustementDropDownList.SelectedIndex = iSelectedIndex
                AdjustementDropDownList.Enabled = True
            Case 1
                AdjustementDropDownList.Items.Clear()
                AdjustementDropDownList.Items.Add("Calculate Unknowns")
                AdjustementDropDownList.SelectedIndex = 0
                AdjustementDropDownList.Enabled = False
            Case 2
                AdjustementDropDownList.Items.Clear()
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_NO_ADJUSTMENT)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_COMPASS_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_TRANSIT_RULE)
                AdjustementDropDownList.Items.Add(My.Resources.AECCTRT_STR_CRANDALL_RULE)
                ' Index 4 is the known-line entry that option 2 leaves out; for example, with that
                ' entry chosen, POB and POC becoming equal moves the list back to index 0.
                If (iSelectedIndex < 4) Then
                    AdjustementDropDownList.SelectedIndex = iSelectedIndex
                Else
                    AdjustementDropDownList.SelectedIndex = 0
                End If
                AdjustementDropDownList.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Column 2 selects a COGO point in the drawing and column 5 picks a free point; the point
    ''' becomes the POB in row 0 or the POC in row 1, and the traverse is rebuilt.
    ''' </summary>
    Private Sub dataGridPoints_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridPoints.CellContentClick
        Dim iColume, iRow As Integer
        Dim sHandle As String
        Dim pnt, pt As New Point3d

        Try
            iRow = dataGridPoints.CurrentCell.RowIndex
            iColume = dataGridPoints.CurrentCell.ColumnIndex

            If iColume = 2 Then 'select cogo
                sHandle = ""
                ' The dialog is hidden while the user works in the drawing and shown again whether
                ' or not a point was chosen.
                Hide()
                If Utilities.PointSnap(vbLf & "Select COGO point: ", sHandle) Then
                    pt = Utilities.GetCogoPoint(sHandle)
                    If iRow = 0 Then 'POB
                        g_Traverse.SetPOB(pt, sHandle)
                    Else 'POC
                        g_Traverse.SetPOC(pt, sHandle)
                    End If
                    dataGridPoints.Item(1, iRow).Value = (sHandle)
                    ' The current cell moves off the button column to the handle cell before
                    ' EndEdit commits the new values.
                    dataGridPoints.CurrentCell = dataGridPoints.Item(iColume - 1, iRow)
                    dataGridPoints.Item(3, iRow).Value = (pt.X).ToString(g_formatCoordXY)
                    dataGridPoints.Item(4, iRow).Value = (pt.Y).ToString(g_formatCoordXY)
                    dataGridPoints.EndEdit()
                    g_Traverse.UpdateControlPoints()
                    UpdateFullTraverse(True)
                    Show()
                Else
                    Show()
                End If
            ElseIf iColume = 5 Then 'pick
                ' A picked point has no COGO handle, so its handle cell is cleared. Picking the
                ' POB offers to use the same point as POC, which gives a closed traverse with
                ' equal start and end.
                If Utilities.PickPoint(pnt) Then
                    If e.RowIndex = 0 Then
                        g_Traverse.SetPOB(pnt, "")
                        If MsgBox(My.Resources.AECCTRT_STR_USE_POB_AS_POC & vbCrLf & My.Resources.AECCTRT_STR_CREATE_CLOSED_TRAVERSE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_TRAVERSE_CONTROL) = MsgBoxResult.Yes Then
                            g_Traverse.SetPOC(pnt, "")
                            dataGridPoints.Item(1, 1).Value = ""
                            dataGridPoints.Item(3, 1).Value = pnt.X.ToString(g_formatCoordXY)
                            dataGridPoints.Item(4, 1).Value = pnt.Y.ToString(g_formatCoordXY)
                        End If
                    Else
                        g_Traverse.SetPOC(pnt, "")
                    End If
                    dataGridPoints.Item(1, iRow).Value = ""
                    dataGridPoints.Item(3, iRow).Value = pnt.X.ToString(g_formatCoordXY)
                    dataGridPoints.Item(4, iRow).Value = pnt.Y.ToString(g_formatCoordXY)

                    g_Traverse.UpdateControlPoints()
                    UpdateFullTraverse(True)
                End If

            End If
        Catch
            Utilities.PrintError("Error dataGridPoints_CellContentClick")
        End Try

    End Sub

    Private Sub dataGridPoints_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridPoints.CellEnter
        ' Columns 2 and 5 act as buttons and are passed over with a Tab when reached by keyboard.
        ' g_bMouseClicked is True between a MouseDown and the MouseClick that follows, and while
        ' it is True entering these columns is left alone.
        If e.ColumnIndex = 2 OrElse e.ColumnIndex = 5 Then
            If (g_bMouseClicked = False) Then
                SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also run at the end of an edit: Mono's grid validates a cell before it stores the edited
    ''' value. g_bDataGridChanged makes the second call do nothing where both come.
    ''' </summary>
    Private Sub dataGridPoints_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridPoints.CellValidated, dataGridPoints.CellEndEdit
        Dim sPointHandle As String
        Dim bManuallyUpdate As Boolean
        Dim pnt As New Point3d
        Dim oNewLinePoint As Point3d

        Try
            ' The work runs only when CellValueChanged has set g_bDataGridChanged since the last
            ' completed pass, which clears it at the end.
            If g_bDataGridChanged = True Then
                ' Overwrite is Static and keeps its value across calls; it is True only while a
                ' handle change is applied, and while it is True the coordinate branch runs only
                ' for columns 3 and 4.
                Static Overwrite As Boolean = False
                bManuallyUpdate = False
                Try
                    If e.ColumnIndex = 1 Then ' cogo point changed
                        ' user has either changed or deleted the point handle in column 1
                        Overwrite = True
                        'we won't try to modify non existant points if the cell is empty
                        'otherwise we want to either get the updated point, or delete the point by setting to nothing

                        If dataGridPoints.Item(1, e.RowIndex).Value IsNot Nothing Then
                            sPointHandle = dataGridPoints.Item(1, e.RowIndex).Value.ToString
                            ' An empty handle text leaves the points as they are; only a cell with
                            ' no value at all removes the point.
                            If sPointHandle = "" Then
                                Exit Sub
                            End If
                            pnt = Utilities.GetCogoPoint(sPointHandle)
                            ' A handle that resolves to no point changes nothing.
                            If Not (pnt = Nothing) Then
                                If e.RowIndex = 0 Then   ' changed POB, we are always allowed to change it
                                    bManuallyUpdate = g_Traverse.SetPOB(pnt, sPointHandle)
                                    dataGridPoints.Item(3, 0).Value = (pnt.X).ToString(g_formatCoordXY)
                                    dataGridPoints.Item(4, 0).Value = (pnt.Y).ToString(g_formatCoordXY)
                                    ' When the POB is set and the POC handle is empty, the user
                                    ' may reuse the POB as POC to make a closed traverse.
                                    If dataGridPoints.Item(1, 1).Value.ToString = "" Then
                                        If MsgBox(My.Resources.AECCTRT_STR_USE_POB_AS_POC & vbCrLf & My.Resources.AECCTRT_STR_CREATE_CLOSED_TRAVERSE, MsgBoxStyle.YesNo,
                                                My.Resources.AECCTRT_STR_TRAVERSE_CONTROL) = MsgBoxResult.Yes Then
                                            bManuallyUpdate = g_Traverse.SetPOC(pnt, sPointHandle)
                                            dataGridPoints.Item(1, 1).Value = sPointHandle
                                            dataGridPoints.Item(3, 1).Value = (pnt.X).ToString(g_formatCoordXY)
                                            dataGridPoints.Item(4, 1).Value = (pnt.Y).ToString(g_formatCoordXY)
                                        End If
                                    End If
                                Else
                                    bManuallyUpdate = g_Traverse.SetPOC(pnt, sPointHandle)
                                    dataGridPoints.Item(3, 1).Value = (pnt.X).ToString(g_formatCoordXY)
                                    dataGridPoints.Item(4, 1).Value = (pnt.Y).ToString(g_formatCoordXY)
                                End If
                            End If
                        Else
                            ' handle deleted point
                            If e.RowIndex = 0 Then
                                ' Nothing passes a default Point3d to the setter, together with an
                                ' empty handle.
                                bManuallyUpdate = g_Traverse.SetPOB(Nothing, "")
                            Else
                                bManuallyUpdate = g_Traverse.SetPOC(Nothing, "")
                            End If
                            ' clear the coordinate dispay 
                            dataGridPoints.Item(3, e.RowIndex).Value = ""
                            dataGridPoints.Item(4, e.RowIndex).Value = ""
                        End If
                        Overwrite = False
                    ElseIf Overwrite = False OrElse e.ColumnIndex = 3 OrElse e.ColumnIndex = 4 Then
                        If (dataGridPoints.Item(3, e.RowIndex).Value.ToString() <> "" AndAlso dataGridPoints.Item(4, e.RowIndex).Value.ToString <> "") Then
                            oNewLinePoint = New Point3d(dataGridPoints.Item(3, e.RowIndex).Value, dataGridPoints.Item(4, e.RowIndex).Value,
                                                       0)
                        Else
                            Exit Sub
                        End If
                        If e.RowIndex = 0 Then
                            ' Only a real change is applied, and it drops the handle because typed
                            ' coordinates no longer refer to a COGO point. Example: a POB at
                            ' 100,200 edited to 100,250 clears column 1 and calls SetPOB with
                            ' (100,250,0) and an empty handle.
                            If Not (oNewLinePoint = g_Traverse.pPOB.pt) Then
                                dataGridPoints.Item(1, 0).Value = ""
                                bManuallyUpdate = g_Traverse.SetPOB(oNewLinePoint, "")
                            End If
                        Else
                            If Not (oNewLinePoint = g_Traverse.pPOC.pt) Then
                                dataGridPoints.Item(1, 1).Value = ""
                                bManuallyUpdate = g_Traverse.SetPOC(oNewLinePoint, "")
                            End If
                        End If
                    End If
                    ' Distinct POB and POC points offer all five adjustment methods; equal points,
                    ' a closed traverse, leave out the known-line method.
                    If Not (g_Traverse.pPOB.pt = g_Traverse.pPOC.pt) Then
                        fillTraverseList(0)
                    Else
                        fillTraverseList(2)
                    End If

                    ' The rebuild runs only when the last SetPOB or SetPOC call in this pass
                    ' returned True.
                    If bManuallyUpdate Then
                        g_Traverse.UpdateControlPoints()
                        UpdateFullTraverse(True)
                    End If
                Catch
                    Utilities.PrintError("dataGridPoints_CellValidated")
                End Try

                g_bDataGridChanged = False
            End If
        Catch
            Utilities.PrintError("dataGridPoints_CellValidated 2")
        End Try

    End Sub

    ''' <summary>
    ''' Any value change in the points grid, typed or set by code, arms the next CellValidated or
    ''' CellEndEdit pass.
    ''' </summary>
    Private Sub dataGridPoints_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridPoints.CellValueChanged
        g_bDataGridChanged = True
    End Sub

    Private Sub dataGridPoints_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dataGridPoints.MouseClick
        g_bMouseClicked = False
    End Sub

    Private Sub dataGridPoints_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dataGridPoints.MouseDown
        g_bMouseClicked = True
    End Sub

    ''' <summary>
    ''' Skips cells grayed as unused for the leg type, keeping the direction of travel: Shift+Tab
    ''' when the cell was entered from a column further right on the same row, otherwise Tab.
    ''' Example: in a Tangent Curve row with columns 1 and 2 gray, Tab from column 0 passes through
    ''' 1 and 2 to land on 3; Shift+Tab from 3 enters 2, goes on to 1 and stops at 0.
    ''' </summary>
    Private Sub gridTraverseData_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTraverseData.CellEnter
        Dim oCell As DataGridViewCell

        Try
            If Not g_bSuspendUpdate Then

                oCell = gridTraverseData.CurrentCell
                If oCell.Style.BackColor = Color.FromArgb(255, 240, 240, 240) Then
                    If g_iLastRow = e.RowIndex AndAlso g_iLastColumn > e.ColumnIndex Then
                        SendKeys.Send("+{TAB}")
                    Else
                        SendKeys.Send("{TAB}")
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("gridTraverseData_CellEnter")
        End Try
    End Sub

    Private Sub gridTraverseData_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTraverseData.CellLeave
        ' Records the cell being left so CellEnter can tell which way the user moved.
        g_iLastColumn = e.ColumnIndex
        g_iLastRow = e.RowIndex
    End Sub

    ''' <summary>
    ''' Entering a leg row makes it the current side, numbered from 1 so row 2 is leg 3, and redraws
    ''' it; the grid's new-row placeholder has no leg and is skipped.
    ''' </summary>
    Private Sub gridTraverseData_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTraverseData.RowEnter
        If g_bSuspendUpdate Then Exit Sub

        Try
            If Not (gridTraverseData.NewRowIndex = e.RowIndex) Then
                g_Traverse.iCurrentSide = e.RowIndex + 1
                g_Traverse.DrawLeg(e.RowIndex + 1)
            End If
        Catch
            Utilities.PrintError("gridTraverseData_RowEnter")
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the row sets the current side to 0 and redraws the same leg so it is no longer drawn
    ''' as current.
    ''' </summary>
    Private Sub gridTraverseData_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTraverseData.RowLeave
        If g_bSuspendUpdate Then Exit Sub

        Try
            If Not (gridTraverseData.NewRowIndex = e.RowIndex) Then
                g_Traverse.iCurrentSide = 0
                g_Traverse.DrawLeg(e.RowIndex + 1)
            End If
        Catch
            Utilities.PrintError("gridTraverseData_RowLeave")
        End Try
    End Sub

    ''' <summary>
    ''' Gives a new leg row the Line defaults: empty values and gray columns 3 and 4, the cells a
    ''' Line does not use. g_bNewRow is True only while these defaults are written.
    ''' </summary>
    Private Sub gridTraverseData_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles gridTraverseData.RowsAdded
        Dim oDataRow As DataGridViewRow

        Try
            oDataRow = gridTraverseData.Rows(e.RowIndex)
            g_bNewRow = True
            oDataRow.Cells(0).Value = "Line"
            oDataRow.Cells(1).Value = ""
            oDataRow.Cells(2).Value = ""
            oDataRow.Cells(3).Value = ""
            oDataRow.Cells(4).Value = ""
            oDataRow.Cells(5).Value = ""

            oDataRow.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
            oDataRow.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
            g_bNewRow = False
        Catch
            Utilities.PrintError("error gridTraverseData_RowsAdded")
        End Try
    End Sub

End Class
