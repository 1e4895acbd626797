Imports Autodesk.AutoCAD.Runtime
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application

''' <summary>The command that opens the Traverse Tool window.</summary>
Public Class TraverseTool
    <CommandMethod("TraverseTool")>
    Public Sub ShowTraverseTool()
        Using dlg As New DialogBase
            Application.ShowModalDialog(dlg)
        End Using
    End Sub
End Class
