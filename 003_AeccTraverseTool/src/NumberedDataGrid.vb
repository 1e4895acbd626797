''' <summary>
''' Makes Enter move to the next cell the way Tab does, and the derived grid draws each row's
''' 1-based number in its row header. Enter is caught on both key paths, so it is redirected both
''' while a cell is being edited and while the grid itself has focus.
''' </summary>
Public Class EnterAsTabDataGrid
	Inherits DataGridView
	Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

		' Masking drops modifiers, so Shift+Enter also matches. Passing the full keyData on keeps
		' Shift, so Shift+Enter moves backward like Shift+Tab.
		Dim mykey As Keys = keyData And Keys.KeyCode
		If (mykey = Keys.Return) Then
			Return ProcessTabKey(keyData)
		Else
			Return MyBase.ProcessDialogKey(keyData)
		End If

	End Function

	Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
		If (e.KeyCode = Keys.Return) Then
			Return ProcessTabKey(e.KeyData)
		Else
			Return MyBase.ProcessDataGridViewKey(e)
		End If

	End Function

End Class
Public Class NumberedDataGrid
	Inherits EnterAsTabDataGrid


	Protected Overrides Sub OnRowPostPaint(ByVal e As DataGridViewRowPostPaintEventArgs)
		Dim strRowNumber As String = (e.RowIndex + 1).ToString()
		Dim textSize As SizeF = e.Graphics.MeasureString(strRowNumber, MyBase.Font)
		' The header only grows. For example, a text width of 14 gives a header of 34, and a
		' later, narrower number never shrinks it.
		If MyBase.RowHeadersWidth < CType((textSize.Width + 20), Integer) Then
			MyBase.RowHeadersWidth = CType((textSize.Width + 20), Integer)
		End If

		Dim textBrush As Brush = SystemBrushes.ControlText

		' The number starts 15 pixels in from the row's left edge and is centred vertically. For a
		' row height of 22 and a text height of 14, it is drawn 4 pixels down.
		e.Graphics.DrawString(strRowNumber, MyBase.Font, textBrush, e.RowBounds.Location.X + 15, e.RowBounds.Location.Y + ((e.RowBounds.Height - textSize.Height) / 2))
		MyBase.OnRowPostPaint(e)
	End Sub ' OnRowPostPaint
End Class
