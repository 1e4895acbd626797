' Handles the drawing side of the traverse dialog: zooming and panning to the legs behind selected
' grid cells, filling grid cells from picks in the drawing, loading a traverse from a picked
' polyline, and writing the adjusted traverse back as a polyline or COGO points. Grid row i maps
' to item i + 1 of g_Traverse.cLegs, so the grid and the leg collection must stay in the same
' order. Loading from a polyline fills the grid first and then rebuilds every leg through
' UpdateFullTraverse. Cell shading marks which columns apply to each leg type, and error styling
' marks rejected values.
Imports AeccLand = Autodesk.AECC.Interop.Land
Imports AeccLandUI = Autodesk.AECC.Interop.UiLand
Imports AcadApp = Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Bold copy of the grid font for error cells. SetErrorOnCell builds it on first use, and every
    ''' cell marked in error then shares it.
    ''' </summary>
    Private m_fontCellError As Font


    ''' <summary>
    ''' Zooms to the box around the legs of all selected cells, or around the current row's leg when
    ''' nothing is selected. Side shots also add their shot point and radial curves their centre
    ''' point, so these stay in view. Other legs add only their start and end points. Several
    ''' selected cells in one row add the same points again, which leaves the box unchanged.
    ''' </summary>
    Private Sub ZoomRowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomRowToolStripMenuItem.Click
        Try
            'From the drop down menu
            ZoomDropDownList.DefaultItem = ZoomRowToolStripMenuItem
            ' The split button takes this item's image and tooltip, and the item was just made the
            ' default, so a click on the button itself repeats this zoom.
            ZoomDropDownList.Image = ZoomRowToolStripMenuItem.Image
            ZoomDropDownList.ToolTipText = ZoomRowToolStripMenuItem.ToolTipText

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim extMax As Extents3d = New Extents3d()

            If gridTraverseData.RowCount > 0 Then
                If gridTraverseData.SelectedCells.Count > 0 Then
                    Dim cell As DataGridViewCell
                    Dim leg As TraverseLeg
                    For Each cell In gridTraverseData.SelectedCells
                        ' Grid rows count from zero while cLegs is read from one, hence the + 1.
                        leg = g_Traverse.cLegs.Item(cell.RowIndex + 1)
                        extMax.AddPoint(leg.sPt)
                        extMax.AddPoint(leg.ePt)
                        If leg.eSideType = SideType.eSideShot Then extMax.AddPoint(DirectCast(leg, TraverseLegSideShot).ePtSideShot)
                        If leg.eSideType = SideType.eRadialCurve Then extMax.AddPoint(DirectCast(leg, TraverseLegCurveRadial).cPt)

                    Next
                Else
                    Dim leg As TraverseLeg = g_Traverse.cLegs.Item(gridTraverseData.CurrentRow.Index + 1)
                    extMax.AddPoint(leg.sPt)
                    extMax.AddPoint(leg.ePt)
                End If

                Utilities.ZoomWin(ed, extMax.MinPoint, extMax.MaxPoint)
            End If
        Catch
            Utilities.PrintError("error: zoom")
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user drag a window in the drawing and zooms to that window.
    ''' </summary>
    Private Sub ZoomInDrawingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInDrawingToolStripMenuItem.Click
        Try
            'From the drop down menu
            ZoomDropDownList.DefaultItem = ZoomInDrawingToolStripMenuItem
            ZoomDropDownList.Image = ZoomInDrawingToolStripMenuItem.Image
            ZoomDropDownList.ToolTipText = ZoomInDrawingToolStripMenuItem.ToolTipText

            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim extMax As Extents3d = New Extents3d()
            Dim pt1, pt2 As Point3d
            Dim res As PromptPointResult
            ' The dialog is hidden so the drawing can take the picks, and it is shown again before
            ' the zoom.
            Me.Hide() 'Hide the dialog
            res = ed.GetPoint(vbLf & "Specify first corner")
            If res.Status = PromptStatus.OK Then
                pt1 = res.Value
                res = ed.GetCorner(vbLf & "Specify second corner", pt1)
                If res.Status = PromptStatus.OK Then
                    pt2 = res.Value
                    extMax.AddPoint(pt1)
                    extMax.AddPoint(pt2)
                End If
            End If
            Me.Show()
            ' res holds the result of the last prompt that ran. A cancel at the first corner skips
            ' the second prompt, and a cancel at the second corner leaves it not OK, so either way
            ' no zoom happens.
            If res.Status = PromptStatus.OK Then Utilities.ZoomWin(ed, extMax.MinPoint, extMax.MaxPoint)
        Catch
            Utilities.PrintError("error: zoom in drawing")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the current cell from picks in the drawing. Column 1 gets a bearing formatted with
    ''' g_formatAnglePrec, and column 2 gets a distance formatted with g_formatDist. Other columns
    ''' are ignored, and an empty result leaves the cell as it was.
    ''' </summary>
    Private Sub GridPickLocationsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridPickLocationsButton.Click

        Try
            Dim dist As String
            ' Commits any open edit before the form is hidden and the cell is overwritten.
            gridTraverseData.EndEdit()
            Dim irow, icol As Integer
            irow = gridTraverseData.CurrentRow.Index
            icol = gridTraverseData.CurrentCell.ColumnIndex
            Dim bInvalid As Boolean = False
            dist = ""

            If icol = 1 Then
                Me.Hide()
                dist = Utilities.GetAngleFromPoints(g_formatAnglePrec)
                If dist <> "" Then
                    gridTraverseData.Item(1, irow).Value = dist
                    ' Marks the cell dirty so the grid treats the picked value as a user change.
                    gridTraverseData.NotifyCurrentCellDirty(True)
                End If
                Me.Show()
            ElseIf icol = 2 Then
                Me.Hide()
                dist = Utilities.GetDistanceFromPoints(DialogBase.g_formatDist)
                If dist <> "" Then
                    gridTraverseData.Item(2, irow).Value = dist
                    gridTraverseData.NotifyCurrentCellDirty(True)
                End If
                Me.Show()

            End If
        Catch
            Utilities.PrintError("error GridPickLocationsButton_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Writes two snapped points into the current cell as "first TO second". Column 0, the leg
    ''' type, is skipped, and if either pick fails the cell is left unchanged.
    ''' </summary>
    Private Sub GridPickPointsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridPickPointsButton.Click

        Dim sPt As String = ""
        Dim ePt As String = ""
        Dim irow, icol As Integer
        Dim bInvalid As Boolean = False
        Dim locString As String = ""
        Try
            gridTraverseData.EndEdit()  'Cannot Hide the form on row edit

            irow = gridTraverseData.CurrentRow.Index
            icol = gridTraverseData.CurrentCell.ColumnIndex
            If icol = 0 Then
                Exit Sub
            End If
            If Utilities.PointSnap(vbLf & "Select first point: ", sPt) Then
                If Utilities.PointSnap(vbLf & "Select second point: ", ePt) Then
                    locString = sPt & " TO " & ePt
                    gridTraverseData.Item(icol, irow).Value = locString
                    gridTraverseData.NotifyCurrentCellDirty(True)
                    bInvalid = True
                End If
            End If

            Exit Sub

        Catch
            Utilities.PrintError("error GridPickPointsButton_Click")

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid with one row per polyline segment. The first vertex becomes the point of
    ''' beginning, and the closing point is the first vertex for a closed polyline or the last
    ''' vertex for an open one.
    ''' </summary>
    Private Sub CreateFromPolyline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateFromPolyline.Click
        Dim angle As String
        ' A row count above one is taken as existing data, so the user must confirm before the
        ' grid is cleared.
        If gridTraverseData.RowCount > 1 Then
            Dim choice As MsgBoxResult = MsgBox(My.Resources.AECCTRT_STR_EXISTING_DATA_LOST & vbNewLine & My.Resources.AECCTRT_STR_DO_YOU_CONTINUE, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_POLYLINE)
            If choice <> MsgBoxResult.Yes Then Exit Sub
            ClearGrid()
        End If
        ''####################################################
        'Select Polyline
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim peo As PromptEntityOptions = New PromptEntityOptions(vbLf & My.Resources.AECCTRT_STR_SELECT_A_POLYLINE)
        peo.SetRejectMessage(vbCrLf & My.Resources.AECCTRT_STR_PLEASE_SELECT_A_POLYLINE)
        ' Lightweight, 2D and 3D polylines are accepted, and False lets subclasses of each match
        ' too. Anything else is refused with the reject message.
        peo.AddAllowedClass(GetType(Polyline), False)
        peo.AddAllowedClass(GetType(Polyline2d), False)
        peo.AddAllowedClass(GetType(Polyline3d), False)
        Dim per As PromptEntityResult = Application.DocumentManager.MdiActiveDocument.Editor.GetEntity(peo)
        If per.Status <> PromptStatus.OK Then Exit Sub
        Dim pLWP As Polyline = Nothing
        Dim ent As Entity = Nothing
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim tm As TransactionManager = db.TransactionManager

        ''###################################################
        ' Start the transaction
        Using tr As Transaction = tm.StartTransaction()
            Try
                ' Opens the picked entity read-only inside the transaction, and the next line
                ' records its id in the shared g_oidPolyline.
                ent = DirectCast(tr.GetObject(per.ObjectId, OpenMode.ForRead), Entity)
                'Srore Polyline
                g_oidPolyline = per.ObjectId
                ' Every input is reduced to a lightweight Polyline so one loop can read vertices
                ' and bulges. A 2D polyline is converted together with its arcs. A 3D polyline is
                ' copied vertex by vertex with zero bulge, so all its segments become lines and Z
                ' is dropped.
                If TypeOf ent Is Polyline2d Then
                    pLWP = New Polyline()
                    pLWP.ConvertFrom(ent, False)
                ElseIf TypeOf ent Is Polyline3d Then
                    pLWP = New Polyline()
                    Dim iVertex As Integer = 0
                    For Each vertexId As ObjectId In DirectCast(ent, Polyline3d)
                        Dim vertex As PolylineVertex3d = DirectCast(tr.GetObject(vertexId, OpenMode.ForRead), PolylineVertex3d)
                        pLWP.AddVertexAt(iVertex, New Point2d(vertex.Position.X, vertex.Position.Y), 0.0, 0.0, 0.0)
                        iVertex += 1
                    Next
                    pLWP.Closed = DirectCast(ent, Polyline3d).Closed
                Else
                    ' A lightweight polyline is used as it is, so pLWP then refers to the database
                    ' object itself.
                    pLWP = CType(ent, Polyline)
                End If
                Dim nrv As Integer = pLWP.NumberOfVertices
                ' n vertices give n - 1 segment rows, and a closed polyline's closing segment gets
                ' no row. For example, 4 vertices give rows 0 to 2, and the closure comes from the
                ' closing point set after the loop.
                gridTraverseData.Rows.Add(nrv - 1)
                'Note Z is ignored
                Dim pt1 As Point2d
                Dim pt2 As Point2d
                Dim pt0 As Point2d = pLWP.GetPoint2dAt(0)
                Dim ptFirst As Point2d = pt0
                ' The point of beginning is shown in row 0 of the points grid, with X in column 3
                ' and Y in column 4. Row 1 holds the closing point the same way.
                g_Traverse.SetPOB(New Point3d(pt0.X, pt0.Y, 0.0), "")
                dataGridPoints.Item(3, 0).Value = pt0.X.ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 0).Value = pt0.Y.ToString(g_formatCoordXY)
                pt2 = Nothing
                Dim iseg As Integer = 0
                Dim l As Integer = 0
                gridTraverseData.SuspendLayout()
                For iseg = 0 To nrv - 2
                    pt1 = pLWP.GetPoint2dAt(iseg)
                    pt2 = pLWP.GetPoint2dAt(iseg + 1)
                    Dim d As Double, bulge As Double, radius, angle2 As Double
                    d = pt1.GetDistanceTo(pt2)
                    bulge = pLWP.GetBulgeAt(iseg)
                    ' Zero bulge gives a line with no radius. Otherwise the bulge is the tangent
                    ' of a quarter of the arc's included angle, so angle2 is half that angle and
                    ' the chord formula d = 2R sin(angle2) gives R. For bulge 1 (a half circle)
                    ' and d = 10, angle2 = π/2 and R = 5. A negative bulge gives a negative
                    ' radius.
                    If bulge = 0 Then
                        gridTraverseData.Item(0, l).Value = "Line"
                        gridTraverseData.Item(3, l).Value = ""
                    Else
                        angle2 = 2.0 * Math.Atan(bulge)
                        radius = 0.5 * d / Math.Sin(angle2)
                        gridTraverseData.Item(3, l).Value = Format(radius, g_formatDist)
                        gridTraverseData.Item(0, l).Value = "Chord Curve"
                    End If

                    ' The bearing comes from the chord direction and column 2 gets the chord
                    ' length, which is why curves are entered as chord curves.
                    Dim v As Vector2d = pt1.GetVectorTo(pt2)
                    angle = Utilities.AngleToBearing(v.Angle, g_formatAnglePrec)
                    gridTraverseData.Item(1, l).Value = angle
                    gridTraverseData.Item(2, l).Value = Format(d, g_formatDist)
                    gridTraverseData.Item(4, l).Value = ""
                    gridTraverseData.Item(5, l).Value = ""
                    l = l + 1
                Next
                ' For an open polyline, pt2 still holds the last vertex read by the loop.
                If pLWP.Closed Then
                    g_Traverse.SetPOC(New Point3d(ptFirst.X, ptFirst.Y, 0.0), "")
                Else
                    g_Traverse.SetPOC(New Point3d(pt2.X, pt2.Y, 0.0), "")
                End If
                dataGridPoints.Item(3, 1).Value = g_Traverse.pPOC.X().ToString(g_formatCoordXY)
                dataGridPoints.Item(4, 1).Value = g_Traverse.pPOC.Y().ToString(g_formatCoordXY)
                ' Rebuilds every leg from the new rows, with True passed on to EraseTraverse, and
                ' UpdateCellColor then shades the rows by leg type.
                UpdateFullTraverse(True)
                'Added for colors
                UpdateCellColor()

                gridTraverseData.ResumeLayout()


            Catch
                Utilities.PrintError("CreateFromPolyline")
            End Try

            ' Only the in-memory polyline made from a 2D or 3D polyline is disposed. When pLWP is
            ' the database object read in the transaction, it is left alone.
            If pLWP IsNot Nothing AndAlso pLWP IsNot ent Then pLWP.Dispose()
            ' Dispose of the transaction
            tr.Commit()
            tr.Dispose()
        End Using
    End Sub


    ''' <summary>
    ''' Runs the adjustment chosen in AdjustementDropDownList before writing the polyline, so the
    ''' output follows the current method.
    ''' </summary>
    Private Sub AddTraverseAsPolylineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddTraverseAsPolylineButton.Click
        Try
            'Make sure the Traverse is closed
            g_Traverse.Adjust(CType(AdjustementDropDownList.SelectedItem, String))
            g_Traverse.AddAsPolyline()
        Catch
            Utilities.PrintError("error add poly")
        End Try
    End Sub

    Private Sub AdjustementDropDownList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdjustementDropDownList.Click
    End Sub

    ''' <summary>
    ''' Recomputes the traverse with the newly chosen adjustment method.
    ''' </summary>
    Private Sub AdjustementDropDownList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdjustementDropDownList.SelectedIndexChanged
        Try
            'Just recalculate the traverse
            g_Traverse.Adjust(CType(AdjustementDropDownList.SelectedItem, String))
        Catch
            Utilities.PrintError("error AdjustementDropDownList_SelectedIndexChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the upper panel and grows or shrinks the form height and minimum height by
    ''' that panel's height, so the rest of the dialog keeps its size. Both branches read
    ''' Panel1.Height while the panel is shown, so an expand followed by a collapse returns the form
    ''' to the same sizes.
    ''' </summary>
    Private Sub ExpandCollapseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandCollapseButton.Click
        If SplitContainer1.Panel1Collapsed Then
            Dim ht As Integer = Me.Height
            SplitContainer1.Panel1Collapsed = False
            Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, Me.MinimumSize.Height + SplitContainer1.Panel1.Height)
            Me.Height = ht + SplitContainer1.Panel1.Height
            ExpandCollapseButton.Image = My.Resources.CollapseButton
        Else
            ' The minimum is lowered before the height so the smaller height is not clamped by the
            ' old minimum.
            Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, Me.MinimumSize.Height - SplitContainer1.Panel1.Height)
            Me.Height = Me.Height - SplitContainer1.Panel1.Height
            SplitContainer1.Panel1Collapsed = True
            ExpandCollapseButton.Image = My.Resources.ExpandButton

        End If
    End Sub

    ''' <summary>
    ''' Erases the traverse graphics, passing False to EraseTraverse, and refreshes the screen.
    ''' </summary>
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Try
            g_Traverse.EraseTraverse(False)
            Application.UpdateScreen()

        Catch
            Utilities.PrintError("Close")
        End Try
    End Sub


    ''' <summary>
    ''' Redraws the whole traverse. It erases the current traverse, refreshes the control points,
    ''' then replays the grid rows from top to bottom through UpdateLeg while the progress bar
    ''' advances one step per row.
    ''' </summary>
    Private Sub UpdateFullTraverse(Optional ByVal bSavePoints As Boolean = False)
        Try
            g_Traverse.EraseTraverse(bSavePoints)
            g_Traverse.UpdateControlPoints()
            Dim row As DataGridViewRow = Nothing
            ProgressBar1.Visible = True
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = gridTraverseData.RowCount
            ProgressBar1.Step = 1
            For Each row In gridTraverseData.Rows
                ' Rows from NewRowIndex on are skipped, which leaves out the empty row kept for
                ' new entries.
                If row.Index < gridTraverseData.NewRowIndex Then
                    g_Traverse.UpdateLeg(row)
                    ProgressBar1.Increment(1)
                End If
            Next
            ProgressBar1.Visible = False

        Catch
            Utilities.PrintError("error UpdateFullTraverse")
        Finally
            ' The screen is refreshed even when an error was caught.
            Application.UpdateScreen()
        End Try

    End Sub

    Private Sub AddCOGOPointsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCOGOPointsButton.Click
        ' Same order as the polyline button: adjust first, then add the points.
        g_Traverse.Adjust(CType(AdjustementDropDownList.SelectedItem, String))
        g_Traverse.AddCOGOPoints()

    End Sub

    ''' <summary>
    ''' Pans, without zooming, to the centre of the box around the selected legs, or around the
    ''' current row's leg. Only start and end points count here, unlike in the row zoom.
    ''' </summary>
    Private Sub PanButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanButton.Click
        ''Pan to selection
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim extMax As Extents3d = New Extents3d()

        Try
            If gridTraverseData.RowCount > 0 Then
                If gridTraverseData.SelectedCells.Count > 0 Then
                    Dim cell As DataGridViewCell
                    Dim leg As TraverseLeg
                    For Each cell In gridTraverseData.SelectedCells
                        leg = g_Traverse.cLegs.Item(cell.RowIndex + 1)
                        extMax.AddPoint(leg.sPt)
                        extMax.AddPoint(leg.ePt)
                    Next
                Else
                    Dim leg As TraverseLeg = g_Traverse.cLegs.Item(gridTraverseData.CurrentRow.Index + 1)
                    extMax.AddPoint(leg.sPt)
                    extMax.AddPoint(leg.ePt)

                End If
                ' Centre of the box: for a box from (0,0) to (10,4), the view centres on (5,2).
                Dim pt2 As Point2d = New Point2d((extMax.MinPoint.X + extMax.MaxPoint.X) / 2.0, (extMax.MinPoint.Y + extMax.MaxPoint.Y) / 2.0)
                Utilities.Pan(ed, pt2)
            End If

        Catch
            Utilities.PrintError("error PanToSelectionToolStripMenuItem_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Marks a grid cell as invalid with red bold text and shows the message as the cell's tooltip.
    ''' </summary>
    Sub SetErrorOnCell(ByVal iColumn As Integer, ByVal irow As Integer, ByVal sError As String)
        Try
            gridTraverseData.Item(iColumn, irow).Style.ForeColor = Color.Red
            If m_fontCellError Is Nothing Then m_fontCellError = New Font(gridTraverseData.Font, FontStyle.Bold)
            gridTraverseData.Item(iColumn, irow).Style.Font = m_fontCellError
            gridTraverseData.Item(iColumn, irow).ToolTipText = sError
        Catch
            Utilities.PrintError("error: set error")

        End Try
    End Sub

    ''' <summary>
    ''' Undoes SetErrorOnCell by restoring black text, the grid font and an empty tooltip.
    ''' </summary>
    Sub ClearErrorOnCell(ByVal iColumn As Integer, ByVal irow As Integer)
        Try
            gridTraverseData.Item(iColumn, irow).Style.ForeColor = Color.Black
            gridTraverseData.Item(iColumn, irow).Style.Font = gridTraverseData.Font
            gridTraverseData.Item(iColumn, irow).ToolTipText = ""

        Catch
            Utilities.PrintError("error: clear error")
        End Try

    End Sub


    Private Sub gridTraverseData_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles gridTraverseData.EditingControlShowing
        'Capture the column with a combo box so you can hook the changes to change the coloring
        Try
            Dim cb As ComboBox = TryCast((e.Control), System.Windows.Forms.ComboBox)
            If cb Is Nothing Then Exit Sub
            ' The grid reuses its editing combo box between edits, so the handler is removed
            ' before it is added. This keeps at most one attachment and runs the handler once per
            ' change.
            RemoveHandler cb.SelectedIndexChanged, New EventHandler(AddressOf editingComboBox_SelectedIndexChanged)
            AddHandler cb.SelectedIndexChanged, New EventHandler(AddressOf editingComboBox_SelectedIndexChanged)


        Catch
            Utilities.PrintError("gridTraverseData_EditingControlShowing")

        End Try
    End Sub

    ''' <summary>
    ''' Resets columns 1 to 4 to column 0's back colour, then shades light grey the cells that do
    ''' not apply to the chosen leg type. Nothing changes while g_bSuspendUpdate is set.
    ''' </summary>
    Private Sub editingComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ''Whenever the cell value changes, update the color selection.
        Dim cb As ComboBox = CType(sender, ComboBox)
        If g_bSuspendUpdate = False Then
            Dim row As DataGridViewRow = Me.gridTraverseData.CurrentRow
            row.Cells(1).Style.BackColor = row.Cells(0).Style.BackColor
            row.Cells(2).Style.BackColor = row.Cells(0).Style.BackColor
            row.Cells(3).Style.BackColor = row.Cells(0).Style.BackColor
            row.Cells(4).Style.BackColor = row.Cells(0).Style.BackColor
            ' Indexes 1, 2 and 3 shade the same columns as "Tangent Curve", "Chord Curve" and
            ' "Radial Curve" in UpdateCellColor. Any other index, including 0 and -1, shades like
            ' a line. The index is matched to a type only by position in the combo box.
            Select Case cb.SelectedIndex
                Case 1
                    row.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)

                Case 2
                    row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)

                Case 3
                    row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                Case Else
                    row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Applies the same shading as the combo box handler to every data row, taken from the type
    ''' text stored in column 0. "Line" and any unrecognised text fall to the default, which greys
    ''' columns 3 and 4.
    ''' </summary>
    Private Sub UpdateCellColor()
        Dim row As DataGridViewRow
        Dim sType As String
        If gridTraverseData.RowCount > 0 Then
            For Each row In gridTraverseData.Rows
                If row.IsNewRow Then Continue For
                sType = row.Cells(0).Value.ToString
                row.Cells(1).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(2).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(3).Style.BackColor = row.Cells(0).Style.BackColor
                row.Cells(4).Style.BackColor = row.Cells(0).Style.BackColor
                Select Case sType
                    Case "Tangent Curve"
                        row.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "Chord Curve"
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "Radial Curve"
                        row.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case Else
                        row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End Select

            Next
        End If
    End Sub

    ''' <summary>
    ''' Normalises a distance in column 2 after validation. A plain number is reformatted with
    ''' g_formatDist. Otherwise the last character is taken as a unit and kept only when it is M, m
    ''' or a foot mark.
    ''' </summary>
    Private Sub gridTraverseData_CellValidated(ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTraverseData.CellValidated
        If (e.ColumnIndex = 2) Then ' Column of interest.
            Dim row As DataGridViewRow = Me.gridTraverseData.CurrentRow
            Dim cellValue As String = Convert.ToString(row.Cells(2).Value)
            cellValue = cellValue.Trim()
            Dim n As Integer, sValue As String, sUnits As String
            If cellValue.Length <= 0 Then
                Exit Sub
            End If
            If IsNumeric(cellValue) Then
                row.Cells(2).Value = Format(CDbl(cellValue), g_formatDist)
            Else
                n = cellValue.Length
                ' For "12.5m", n is 5, sUnits is "m" and sValue is "12.5", which gives 12.5
                ' formatted with g_formatDist followed by "m". Other suffixes, or text before the
                ' last character that is not a number, leave the cell as typed.
                sUnits = cellValue.Substring(n - 1)
                sValue = cellValue.Substring(0, n - 1)
                If IsNumeric(sValue) Then
                    Dim d As Double = CDbl(sValue)
                    If UCase(sUnits) = "M" Then
                        row.Cells(2).Value = Format(d, g_formatDist) & sUnits
                    End If
                    If sUnits = "'" Then
                        row.Cells(2).Value = Format(d, g_formatDist) & sUnits
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the toggle into g_bUpdatePolyline. Switching it on also updates the polyline at once,
    ''' while switching it off only clears the flag.
    ''' </summary>
    Private Sub UpdatePolyline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdatePolyline.CheckedChanged
        If UpdatePolyline.Checked Then
            UpdatePolyline.Image = My.Resources.CheckYes
            g_bUpdatePolyline = True
            g_Traverse.UpdatePolyline()
        Else
            UpdatePolyline.Image = My.Resources.UnChecked
            g_bUpdatePolyline = False
        End If
    End Sub

    ''' <summary>
    ''' Sets the toggle's image to the unchecked picture when the form loads.
    ''' </summary>
    Private Sub DialogBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdatePolyline.Image = My.Resources.UnChecked
    End Sub

End Class
