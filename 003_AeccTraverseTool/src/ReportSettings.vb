''' <summary>
''' Sets up a form of several data grids and their context menu items. The constructor gives the
''' traverse, adjustment-report and input grids one blank row each, fills the closure-report grid
''' with six fixed rows, and then adds two rows to the control-points grid. Each closure row holds,
''' in five columns, a short label, a longer description, a zero shown as text, the type word
''' "Numeric" and a True flag. The Edit menu item reports the column of the traverse grid's current
''' cell; the other menu and cell-click handlers have empty bodies.
''' </summary>
Public Class ReportSettings

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgTraverseData.CellContentClick

    End Sub

    Private Sub DirectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DirectionToolStripMenuItem.Click

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click

    End Sub

    Private Sub AngleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AngleToolStripMenuItem.Click

    End Sub

    Private Sub DistanceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DistanceToolStripMenuItem.Click

    End Sub

    Private Sub EastingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EastingToolStripMenuItem.Click

    End Sub

    Private Sub NorthingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NorthingToolStripMenuItem.Click

    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        ' If no cell is current, CurrentCell is Nothing and reading ColumnIndex throws; the empty
        ' Catch swallows that, so the click does nothing.
        Try
            MsgBox(dgTraverseData.CurrentCell.ColumnIndex.ToString)
        Catch
        End Try

    End Sub


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NorthingToolStripMenuItem.Enabled = False

        ' These grids only exist once InitializeComponent has run, so the row seeding and table
        ' building must come after it.
        dgTraverseData.Rows.Add(1)
        dgAdjustmentReport.Rows.Add(1)
        dgInputData.Rows.Add(1)

        BuildClosureReportTable()
        BuildPointTable()

    End Sub

    Private Sub BuildClosureReportTable()
        ' Rows 0 to 5 below are addressed by fixed index, so this assumes the grid holds no data
        ' rows before the call.
        dgClosureReport.Rows.Add(6)
        With dgClosureReport.Rows(0)
            .Cells(0).Value = "Traverse length"
            .Cells(1).Value = "Total Traverse Length"
            .Cells(2).Value = "0.000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With

        With dgClosureReport.Rows(1)
            .Cells(0).Value = "Closure error"
            .Cells(1).Value = "Error in closure"
            ' The zero is written to a different number of decimal places on each row: six here,
            ' four for the Y and X errors, and three for the rest.
            .Cells(2).Value = "0.000000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With

        With dgClosureReport.Rows(2)
            .Cells(0).Value = "Closure"
            .Cells(1).Value = "Closure is one part in "
            .Cells(2).Value = "0.000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With

        With dgClosureReport.Rows(3)
            .Cells(0).Value = "Error in Y"
            .Cells(1).Value = "Error in North(Y)"
            .Cells(2).Value = "0.0000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With

        With dgClosureReport.Rows(4)
            .Cells(0).Value = "Error in X"
            .Cells(1).Value = "Error in East(X)"
            .Cells(2).Value = "0.0000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With

        With dgClosureReport.Rows(5)
            .Cells(0).Value = "Error direction"
            .Cells(1).Value = "Direction of Error"
            .Cells(2).Value = "0.000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With


    End Sub

    Private Sub BuildPointTable()
        ' This gives the control-points grid two blank rows.
        dgControlPoints.Rows.Add(2)

        With dgClosureReport.Rows(0)
            .Cells(0).Value = "Traverse length"
            .Cells(1).Value = "Total Traverse Length"
            .Cells(2).Value = "0.000"
            .Cells(3).Value = "Numeric"
            .Cells(4).Value = True
        End With

    End Sub

    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgInputData.CellContentClick

    End Sub

    Private Sub DataGridView3_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAdjustmentReport.CellContentClick

    End Sub

End Class
