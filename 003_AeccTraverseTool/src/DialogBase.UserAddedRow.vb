Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mono's grid raises no RowsAdded for the row a user starts typing in, only UserAddedRow: the
    ''' row gets the defaults of gridTraverseData_RowsAdded here, in the cells still empty.
    ''' </summary>
    Private Sub gridTraverseData_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles gridTraverseData.UserAddedRow
        If e.Row.Cells(0).Value IsNot Nothing Then Exit Sub
        For i As Integer = 1 To 5
            If e.Row.Cells(i).Value Is Nothing Then e.Row.Cells(i).Value = ""
        Next
        e.Row.Cells(0).Value = "Line"
        e.Row.Cells(3).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
        e.Row.Cells(4).Style.BackColor = Color.FromArgb(255, 240, 240, 240)
    End Sub
End Class
