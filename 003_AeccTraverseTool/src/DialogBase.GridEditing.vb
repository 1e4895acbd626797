' Keeps the traverse grid and the scale/rotate grid in step with the shared g_Traverse object.
' Edits in gridTraverseData recolour the row by leg type and push each complete row into
' g_Traverse with UpdateLeg. Edits in a geometry column also re-run the legs from the next row,
' and checkForUnknowns then refreshes the closure list when the unknown state flips. Row 0 of
' ScaleRotateDataGridView holds an enable checkbox, a scale, start and end angles with pick cells,
' and a rotation; changes there feed SetScaleRotate, Adjust and UpdateFullTraverse. The flags
' g_bSuspendUpdate, g_bNewRow, g_bClearing and g_bMouseClicked gate these handlers, while menu and
' toolbar handlers insert, delete, duplicate, move, reverse and zoom.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AECC.Interop


Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    Private Sub gridTraverseData_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridTraverseData.CellValueChanged
        ' GridReverseButton_Click sets this flag while ReverseCell rewrites bearings, so no leg is
        ' updated per cell; it recalculates once afterwards instead.
        If g_bSuspendUpdate Then
            Exit Sub
        End If

        Try
            ' A negative row index comes from header cells, which carry no leg data.
            If e.RowIndex < 0 Then
                Exit Sub
            End If

            ' The placeholder row for new entries has no leg yet, so edits there are ignored.
            If e.RowIndex = gridTraverseData.NewRowIndex Then
                Exit Sub
            End If

            Dim currRow As DataGridViewRow = gridTraverseData.Rows(e.RowIndex)

            'change the color of the grid according to the selected type of variables
            If e.ColumnIndex = 0 Then
                ' Column 0 holds the leg type. Columns 1 to 4 are first reset to column 0's
                ' background, then the columns the type does not use are greyed. For example,
                ' "Chord Curve" greys only column 4, and Line or Side Shot (Case Else) greys
                ' columns 3 and 4.
                Dim strTypeDataEntered As String = currRow.Cells(0).Value.ToString()
                currRow.Cells(1).Style.BackColor = currRow.Cells(0).Style.BackColor
                currRow.Cells(2).Style.BackColor = currRow.Cells(0).Style.BackColor
                currRow.Cells(3).Style.BackColor = currRow.Cells(0).Style.BackColor
                currRow.Cells(4).Style.BackColor = currRow.Cells(0).Style.BackColor
                Select Case strTypeDataEntered
                    Case "Tangent Curve"
                        currRow.Cells(1).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        currRow.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "Chord Curve"
                        currRow.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case "Radial Curve"
                        currRow.Cells(2).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                    Case Else
                        currRow.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                        currRow.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
                End Select
            End If

            ' Leg updates are skipped while g_bNewRow is set and while the grid holds no more than
            ' one row.
            If Not g_bNewRow AndAlso gridTraverseData.RowCount > 1 Then

                ' Each type has its required columns: Line and Side Shot need 1 and 2, Tangent
                ' Curve needs 3 and 4, Chord Curve needs 1, 2 and 3, and Radial Curve needs 1, 3
                ' and 4. The leg is updated only once all of them are non-empty. Downstream legs
                ' are recomputed only when the edited column is one of the required ones; an edit
                ' elsewhere refreshes just this leg.
                If currRow.Cells(0).Value.ToString = "Line" OrElse _
                        currRow.Cells(0).Value.ToString = "Side Shot" Then
                    If (currRow.Cells(1).Value.ToString <> "" AndAlso currRow.Cells(2).Value.ToString <> "") Then
                        g_Traverse.UpdateLeg(currRow)
                        If (e.ColumnIndex = 1 Or e.ColumnIndex = 2) Then
                            ' Index + 1 starts the recalculation at the following row, so editing
                            ' row 2 calls UpdateTraverse(3).
                            g_Traverse.UpdateTraverse(currRow.Index + 1)
                        End If
                    End If
                ElseIf currRow.Cells(0).Value.ToString = "Tangent Curve" Then
                    If currRow.Cells(3).Value.ToString <> "" AndAlso currRow.Cells(4).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(currRow)
                        If (e.ColumnIndex = 3 Or e.ColumnIndex = 4) Then
                            g_Traverse.UpdateTraverse(currRow.Index + 1)
                        End If
                    End If

                ElseIf currRow.Cells(0).Value.ToString = "Chord Curve" Then

                    If currRow.Cells(1).Value.ToString <> "" AndAlso currRow.Cells(2).Value.ToString <> "" _
                           AndAlso currRow.Cells(3).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(currRow)
                        If (e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3) Then
                            g_Traverse.UpdateTraverse(currRow.Index + 1)
                        End If
                    End If

                ElseIf currRow.Cells(0).Value.ToString = "Radial Curve" Then
                    If currRow.Cells(1).Value.ToString <> "" AndAlso currRow.Cells(3).Value.ToString <> "" AndAlso currRow.Cells(4).Value.ToString <> "" Then
                        g_Traverse.UpdateLeg(currRow)
                        If (e.ColumnIndex = 1 Or e.ColumnIndex = 3 Or e.ColumnIndex = 4) Then
                            g_Traverse.UpdateTraverse(currRow.Index + 1)
                        End If
                    End If
                End If

                ' Runs after every edit that passes the gate above, even when the row was still
                ' incomplete and no leg was updated.
                checkForUnknowns()

            End If
        Catch ex As Exception
            Utilities.PrintError("gridTraverseData_CellValueChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes g_Traverse.bHasUnknowns from each leg's bUnknownA and bUnknownD flags. The
    ''' traverse list is repopulated only when the state flips: false to true calls
    ''' fillTraverseList(1), and true to false calls fillTraverseList(0). An unchanged state calls
    ''' neither.
    ''' </summary>
    Private Sub checkForUnknowns()
        ' The previous state must be captured before the flag is reset, because the comparison
        ' decides whether the list is refilled.
        Dim bHadUnknowns As Boolean = g_Traverse.bHasUnknowns
        g_Traverse.bHasUnknowns = False

        Dim curLeg As TraverseLeg
        For Each curLeg In g_Traverse.cLegs
            If (curLeg.bUnknownA Or curLeg.bUnknownD) Then
                g_Traverse.bHasUnknowns = True
                If bHadUnknowns = False Then
                    fillTraverseList(1) 'update closure calc method
                End If
                ' The first leg with an unknown settles the result, so the remaining legs are not
                ' scanned.
                Exit Sub
            End If
        Next
        ' Reached only when no leg has an unknown angle or distance.
        g_Traverse.bHasUnknowns = False
        If (bHadUnknowns = True) Then
            fillTraverseList(0)
        End If

    End Sub
    ''' <summary>
    ''' Columns 3 and 5 are pick cells. The dialog hides so GetAngleFromPoints can take an angle
    ''' from the drawing. The result goes into the column to the left (3 into 2, 5 into 4), and the
    ''' rotation is recomputed as end minus start.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellContentClick
        If e.ColumnIndex = 3 Or e.ColumnIndex = 5 Then

            Me.Hide()
            Try
                Dim strInput As String = Utilities.GetAngleFromPoints(g_formatAnglePrec)
                ' An empty result leaves the angle cell as it was.
                If strInput <> "" Then ScaleRotateDataGridView(e.ColumnIndex - 1, e.RowIndex).Value = strInput

                Dim dblStartAngle As Double = 0.0
                Dim dblEndAngle As Double = 0.0
                Dim strStartAngle As String = ScaleRotateDataGridView(2, e.RowIndex).Value.ToString()
                Dim strEndAngle As String = ScaleRotateDataGridView(4, e.RowIndex).Value.ToString()
                ' Both angles must parse, otherwise the rotation and column 6 keep their old
                ' values. For example, a start of 0.2 and an end of 0.5 set g_dblRotationAngle to
                ' 0.3, which column 6 shows converted by RadianAngleToDegreeString.
                If Utilities.GetAngleFromString(strStartAngle, dblStartAngle) AndAlso Utilities.GetAngleFromString(strEndAngle, dblEndAngle) Then
                    g_dblRotationAngle = dblEndAngle - dblStartAngle
                    ScaleRotateDataGridView(6, e.RowIndex).Value = Utilities.RadianAngleToDegreeString(g_dblRotationAngle, g_formatAnglePrec)
                End If
            Catch
                Utilities.PrintError("error ScaleRotateDataGridView_CellContentClick")
            Finally
                ' Finally brings the dialog back whether or not the pick succeeded.
                Me.Show()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The checkbox in row 0, column 0 switches scale/rotate on or off. When it is cleared, the row
    ''' is greyed and SetScaleRotate("", "", False) is sent. When it is checked, the scale text
    ''' (column 1) and rotation text (column 6) are sent. Changes in other cells are re-sent only
    ''' while the box is checked. The whole handler is skipped while g_bClearing is set.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellValueChanged

        Try

            If e.RowIndex < 0 OrElse g_bClearing Then
                Exit Sub
            End If
            If e.ColumnIndex = 0 AndAlso e.RowIndex = 0 Then
                Dim currColor As Color = Color.White
                If Not CType(ScaleRotateDataGridView(0, 0).Value, Boolean) Then
                    currColor = Color.LightGray
                    g_Traverse.SetScaleRotate("", "", False)
                Else
                    g_Traverse.SetScaleRotate(ScaleRotateDataGridView(1, 0).Value.ToString, ScaleRotateDataGridView(6, 0).Value.ToString, True)

                End If
                ScaleRotateDataGridView_SetRowColor(currColor)
            Else
                If CType(ScaleRotateDataGridView(0, 0).Value, Boolean) Then
                    g_Traverse.SetScaleRotate(ScaleRotateDataGridView(1, 0).Value.ToString, ScaleRotateDataGridView(6, 0).Value.ToString, True)
                End If
            End If

            ' Adjust and the full update run after every change that passes the guard, including
            ' unchecking, so the traverse loses a removed scale or rotation.
            g_Traverse.Adjust(CType(AdjustementDropDownList.SelectedItem, String))
            UpdateFullTraverse(True)
        Catch ex As Exception
            Utilities.PrintError("ScaleRotateDataGridView_CellValueChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Colours cells 0 to 6 of row 0 only.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_SetRowColor(ByVal color As Color)

        For i As Integer = 0 To 6
            ScaleRotateDataGridView(i, 0).Style.BackColor = color
        Next

    End Sub

    Private Sub ScaleRotateDataGridView_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ScaleRotateDataGridView.MouseClick
        ' MouseClick arrives after the click's CellEnter, so the flag is cleared only once the
        ' pick cell has been entered.
        g_bMouseClicked = False
    End Sub
    Private Sub ScaleRotateDataGridView_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ScaleRotateDataGridView.MouseDown
        ' MouseDown precedes CellEnter, so a mouse entry into a pick cell sees the flag set and is
        ' not skipped.
        g_bMouseClicked = True
    End Sub

    Private Sub ScaleRotateDataGridView_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellEnter

        ' When a pick cell is reached by keyboard (no pending mouse press), a TAB is sent to move
        ' past it; clicking still lands on it and reaches CellContentClick.
        If (e.ColumnIndex = 3 OrElse e.ColumnIndex = 5) Then

            If Not g_bMouseClicked Then
                System.Windows.Forms.SendKeys.Send("{TAB}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a finished text edit. A scale edit in column 1 is sent straight to SetScaleRotate. A
    ''' start or end angle in column 2 or 4 recomputes the rotation as in the pick handler. A
    ''' numeric rotation typed in column 6 sets the rotation directly.
    ''' </summary>
    Private Sub ScaleRotateDataGridView_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ScaleRotateDataGridView.CellEndEdit


        Try
            Dim strInput As String = ScaleRotateDataGridView(e.ColumnIndex, e.RowIndex).Value.ToString

            If e.ColumnIndex = 1 Then
                g_Traverse.SetScaleRotate(ScaleRotateDataGridView(1, 0).Value.ToString, ScaleRotateDataGridView(6, 0).Value.ToString, CType(ScaleRotateDataGridView(0, 0).Value, Boolean))
            ElseIf e.ColumnIndex = 2 OrElse e.ColumnIndex = 4 Then
                Dim dblStartAngle As Double = 0.0
                Dim dblEndAngle As Double = 0.0
                Dim strStartAngle As String = ScaleRotateDataGridView(2, e.RowIndex).Value.ToString()
                Dim strEndAngle As String = ScaleRotateDataGridView(4, e.RowIndex).Value.ToString()
                If Utilities.GetAngleFromString(strStartAngle, dblStartAngle) Then
                    If (Utilities.GetAngleFromString(strEndAngle, dblEndAngle)) Then
                        g_dblRotationAngle = dblEndAngle - dblStartAngle
                        ScaleRotateDataGridView(6, e.RowIndex).Value = Utilities.RadianAngleToDegreeString(g_dblRotationAngle, g_formatAnglePrec)
                    End If
                End If
            ElseIf e.ColumnIndex = 6 AndAlso IsNumeric(strInput) Then
                ' The parse result is ignored; IsNumeric above has already screened the text.
                Utilities.GetAngleFromString(strInput, g_dblRotationAngle)
                ' The start and end angles are cleared because they no longer explain the typed
                ' rotation.
                ScaleRotateDataGridView(2, e.RowIndex).Value = ""
                ScaleRotateDataGridView(4, e.RowIndex).Value = ""
                ' SetScaleRotate receives the rotation as the column 6 text, not as
                ' g_dblRotationAngle.
                g_Traverse.SetScaleRotate(ScaleRotateDataGridView(1, 0).Value.ToString, ScaleRotateDataGridView(6, 0).Value.ToString, CType(ScaleRotateDataGridView(0, 0).Value, Boolean))
            End If
        Catch ex As Exception
            Utilities.PrintError("error ScaleRotateDataGridView_CellEndEdit")
        End Try
    End Sub

    Private Sub ScaleRotateDataGridView_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScaleRotateDataGridView.CurrentCellDirtyStateChanged
        ' A checkbox value is normally committed only when the cell is left. Committing on the
        ' dirty event makes CellValueChanged fire at the moment of the click.
        If ScaleRotateDataGridView.CurrentCell.ColumnIndex = 0 Then
            'Commit checkbox value.
            ScaleRotateDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Inserts a blank row at the current index and renumbers the legs. The collection is keyed by
    ''' iSide text, and keys cannot be changed in place, so the legs are copied out, the collection
    ''' cleared, and each leg re-added under its new key. Failures are swallowed without a message.
    ''' </summary>
    Private Sub InsertMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertMenuItem.Click
        Try
            Dim iside As Integer
            iside = gridTraverseData.CurrentRow.Index
            gridTraverseData.Rows.Insert(iside)
            Dim tmpLegs As New Collection
            Dim curLeg As TraverseLeg
            For Each curLeg In g_Traverse.cLegs
                tmpLegs.Add(curLeg, curLeg.iSide.ToString())
            Next
            g_Traverse.cLegs.Clear()
            For Each curLeg In tmpLegs
                ' Only legs numbered above the insert index shift. With an insert at 2, leg 3
                ' becomes 4 while leg 2 keeps its number.
                If (curLeg.iSide > iside) Then
                    curLeg.iSide += 1
                End If
                g_Traverse.cLegs.Add(curLeg, curLeg.iSide.ToString())
            Next
        Catch ex As Exception
        End Try


    End Sub

    Private Sub DeleteMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
        Try

            Dim currRow As DataGridViewRow = gridTraverseData.CurrentRow
            Dim iseg As Integer = currRow.Index

            ' The final row, index RowCount - 1, cannot be deleted; other rows are removed only
            ' after a Yes answer.
            If (iseg < (gridTraverseData.RowCount - 1)) Then
                Dim rez As MsgBoxResult = MsgBox(My.Resources.AECCTRT_STR_ARE_YOU_SURE_TO_DELETE_THE_ROW, MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_DELETE_ROW)
                If rez = MsgBoxResult.Yes Then
                    gridTraverseData.Rows.Remove(currRow)
                    ' The traverse is recomputed before the polyline is redrawn from it.
                    UpdateFullTraverse(True)
                    g_Traverse.UpdatePolyline()
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub DuplicateMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateMenuItem.Click


        Try
            Dim iSel As Integer = gridTraverseData.CurrentRow.Index
            ' InsertCopy uses the row as a template, so the values of columns 0 to 6 are copied
            ' across one by one.
            gridTraverseData.Rows.InsertCopy(iSel, iSel + 1)
            gridTraverseData.Item(0, iSel + 1).Value = gridTraverseData.Item(0, iSel).Value
            gridTraverseData.Item(1, iSel + 1).Value = gridTraverseData.Item(1, iSel).Value
            gridTraverseData.Item(2, iSel + 1).Value = gridTraverseData.Item(2, iSel).Value
            gridTraverseData.Item(3, iSel + 1).Value = gridTraverseData.Item(3, iSel).Value
            gridTraverseData.Item(4, iSel + 1).Value = gridTraverseData.Item(4, iSel).Value
            gridTraverseData.Item(5, iSel + 1).Value = gridTraverseData.Item(5, iSel).Value
            gridTraverseData.Item(6, iSel + 1).Value = gridTraverseData.Item(6, iSel).Value
            ' Each copied value raises CellValueChanged; the full update then recalculates and the
            ' polyline is redrawn.
            UpdateFullTraverse(True)
            g_Traverse.UpdatePolyline()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the current row up by swapping every cell value with the row above, rather than moving
    ''' row objects. EndEdit first commits any pending edit, so the swap uses the latest text.
    ''' </summary>
    Private Sub GridUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridUpButton.Click
        Try
            Dim currCell As Object
            Dim prevCell As Object
            Dim isel As Integer = gridTraverseData.CurrentRow.Index
            gridTraverseData.EndEdit()
            If (isel > 0) Then
                Dim rowAbove As DataGridViewRow = gridTraverseData.Rows(isel - 1)
                Dim cRow As DataGridViewRow = gridTraverseData.CurrentRow
                cRow.Selected = False
                Dim i As Integer
                For i = 0 To (cRow.Cells.Count - 1)
                    prevCell = rowAbove.Cells(i).Value
                    currCell = cRow.Cells(i).Value

                    rowAbove.Cells(i).Value = currCell
                    cRow.Cells(i).Value = prevCell
                Next
                rowAbove.Selected = True
                ' Selection and the current cell follow the data, so repeated clicks keep moving
                ' the same row.
                gridTraverseData.CurrentCell = rowAbove.Cells(1)
                ' Both swapped rows are pushed into their legs explicitly before the full update
                ' and recolouring.
                g_Traverse.UpdateLeg(gridTraverseData.Rows(rowAbove.Index))
                g_Traverse.UpdateLeg(gridTraverseData.Rows(cRow.Index))
                UpdateFullTraverse(True)
                UpdateCellColor()
            End If
        Catch ex As Exception
            Utilities.PrintError("error grid up")
        End Try

    End Sub

    Private Sub GridDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridDownButton.Click
        Try
            Dim currCell As Object
            Dim prevCell As Object
            Dim isel As Integer = gridTraverseData.CurrentRow.Index
            gridTraverseData.EndEdit()

            ' With RowCount 5, only indices 0 to 2 move down. Index 3 would swap with the final
            ' row, index 4, which is excluded as in the delete handler.
            If (isel < (gridTraverseData.RowCount() - 2)) Then
                Dim rowbelow As DataGridViewRow = gridTraverseData.Rows(isel + 1)
                Dim cRow As DataGridViewRow = gridTraverseData.CurrentRow
                cRow.Selected = False
                Dim i As Integer
                For i = 0 To (cRow.Cells.Count - 1)
                    prevCell = rowbelow.Cells(i).Value
                    currCell = cRow.Cells(i).Value

                    rowbelow.Cells(i).Value = currCell
                    cRow.Cells(i).Value = prevCell
                Next

                rowbelow.Selected = True
                gridTraverseData.CurrentCell = rowbelow.Cells(1)
                g_Traverse.UpdateLeg(gridTraverseData.Rows(rowbelow.Index))
                g_Traverse.UpdateLeg(gridTraverseData.Rows(cRow.Index))
                UpdateFullTraverse(True)
                UpdateCellColor()
            End If
        Catch ex As Exception
            Utilities.PrintError("error grid down")
        End Try
    End Sub

    Private Sub GridReverseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridReverseButton.Click
        Try
            g_bSuspendUpdate = True
            ' Reverses every selected row, or the current row when none is selected.
            If gridTraverseData.SelectedRows.Count > 0 Then
                Dim currSelectedRow As DataGridViewRow
                For Each currSelectedRow In gridTraverseData.SelectedRows
                    ReverseCell(currSelectedRow.Index)
                Next
            Else
                ReverseCell(gridTraverseData.CurrentRow.Index)
            End If


            ' The suppression is lifted before the single full update that applies all reversed
            ' bearings.
            g_bSuspendUpdate = False
            UpdateFullTraverse(True)
        Catch ex As Exception
            Utilities.PrintError("grid reverse button" + vbCrLf + ex.Message.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Flips the direction text in column 1, uppercased. Numbers are negated. Otherwise a leading N
    ''' or S swaps, a trailing E or W swaps, a leading 1.. swaps with 3.. and 2.. with 4.., and a
    ''' leading R swaps with L. For example, "N45E" becomes "S45W" and "2..30" becomes "4..30".
    ''' </summary>
    Private Sub ReverseCell(ByVal irow As Integer)
        Try
            Utilities.PrintError("ReverseCell ")
            Dim strAngle As String
            Dim strAngleOri As String
            strAngle = UCase(gridTraverseData.Item(1, irow).Value.ToString)
            strAngleOri = strAngle
            If IsNumeric(strAngle) Then
                strAngle = -1 * (CType(strAngle, Double))
            Else
                'do N-S
                If strAngle Like "N*" Then
                    ' Replace changes every occurrence in the text, not only the leading letter.
                    strAngle = Replace(strAngle, "N", "S")
                ElseIf strAngle Like "S*" Then
                    strAngle = Replace(strAngle, "S", "N")
                End If
                'do E-W
                If strAngle Like "*E" Then
                    strAngle = Replace(strAngle, "E", "W")
                ElseIf strAngle Like "*W" Then
                    strAngle = Replace(strAngle, "W", "E")
                End If
                'do N/S-E/W
                If strAngle Like "1..*" Then
                    strAngle = Replace(strAngle, "1..", "3..")
                ElseIf strAngle Like "2..*" Then
                    strAngle = Replace(strAngle, "2..", "4..")
                ElseIf strAngle Like "3..*" Then
                    strAngle = Replace(strAngle, "3..", "1..")
                ElseIf strAngle Like "4..*" Then
                    strAngle = Replace(strAngle, "4..", "2..")
                End If

                'do R-L
                If strAngle Like "R*" Then
                    strAngle = Replace(strAngle, "R", "L")
                ElseIf strAngle Like "L*" Then
                    strAngle = Replace(strAngle, "L", "R")
                End If
            End If
            'if same angle, add/remove negative sign
            If strAngle = strAngleOri Then
                If strAngle Like "-*" Then
                    strAngle = Replace(strAngle, "-", "")
                Else
                    strAngle = "-" & strAngle

                End If
            End If

            gridTraverseData.Item(1, irow).Value = strAngle

        Catch

            Utilities.PrintError("error reverse")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the curve calculator for the current row. It is prefilled from column 3 (flag False)
    ''' or otherwise column 4 (flag True), plus the chord in column 2. On OK the results are written
    ''' back by type: Radial and Tangent curves get radius and delta in columns 3 and 4, and Chord
    ''' Curve gets chord and radius in columns 2 and 3. Other types are left untouched.
    ''' </summary>
    Private Sub GridCalculatorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridCalculatorButton.Click
        Try
            Dim currRow As DataGridViewRow = gridTraverseData.CurrentRow

            If currRow Is Nothing Then
                Exit Sub
            End If

            Dim myCurCalc As New CurveCalculator
            If currRow.Cells(3).Value.ToString() <> "" Then
                myCurCalc.ImportData(currRow.Cells(3).Value.ToString, False)
            ElseIf currRow.Cells(4).Value.ToString() <> "" Then
                myCurCalc.ImportData(currRow.Cells(4).Value.ToString, True)
            End If
            If currRow.Cells(2).Value.ToString() <> "" Then
                myCurCalc.ChordText.Text = currRow.Cells(2).Value.ToString()
            End If

            If (myCurCalc.ShowDialog(Me) = DialogResult.OK) Then
                ' These writes raise CellValueChanged, which updates the leg once its required
                ' columns are filled.
                If currRow.Cells(0).Value.ToString() = "Radial Curve" Then
                    currRow.Cells(3).Value = myCurCalc.RadiusText.Text
                    currRow.Cells(4).Value = myCurCalc.DeltaText.Text
                ElseIf currRow.Cells(0).Value.ToString() = "Tangent Curve" Then
                    currRow.Cells(3).Value = myCurCalc.RadiusText.Text
                    currRow.Cells(4).Value = myCurCalc.DeltaText.Text
                ElseIf currRow.Cells(0).Value.ToString() = "Chord Curve" Then
                    currRow.Cells(2).Value = myCurCalc.ChordText.Text.ToString()
                    currRow.Cells(3).Value = myCurCalc.RadiusText.Text.ToString()
                End If

            End If

        Catch
            Utilities.PrintError("error calc")
        End Try

    End Sub

    Private Sub ZoomExtentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomExtentsToolStripMenuItem.Click

        ' Makes zoom extents the default action of the split button, copying its image and
        ' tooltip.
        ZoomDropDownList.DefaultItem = ZoomExtentsToolStripMenuItem
        ZoomDropDownList.Image = ZoomExtentsToolStripMenuItem.Image
        ZoomDropDownList.ToolTipText = ZoomExtentsToolStripMenuItem.ToolTipText


        Try
            ' Builds one Extents3d over each leg's start and end points, plus side-shot end points
            ' and radial-curve centres, then zooms the editor window to it.
            If gridTraverseData.RowCount > 0 Then
                Dim curDoc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument

                Dim ed As Editor = curDoc.Editor
                Dim ext As New Extents3d
                Dim curLeg As TraverseLeg
                For Each curLeg In g_Traverse.cLegs
                    ext.AddPoint(curLeg.sPt)
                    ext.AddPoint(curLeg.ePt)
                    ' The casts rely on eSideType matching the leg's class.
                    If curLeg.eSideType = SideType.eSideShot Then
                        ext.AddPoint(CType(curLeg, TraverseLegSideShot).ePtSideShot)
                    End If
                    If curLeg.eSideType = SideType.eRadialCurve Then
                        ext.AddPoint(CType(curLeg, TraverseLegCurveRadial).cPt)
                    End If
                Next
                Utilities.ZoomWin(ed, ext.MinPoint, ext.MaxPoint)
                UpdateFullTraverse(True)
            End If

        Catch ex As Exception
            Utilities.PrintError("zoom")
        End Try


    End Sub
End Class
