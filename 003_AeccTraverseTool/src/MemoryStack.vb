' Last-in, first-out stack over a Collection: each element is keyed by its position iTop as a
' string. Push increments before adding, and Pop reads and removes that key before decrementing.
Option Explicit On
Public Class MemoryStack
    Private InnerCol As New Collection
    Private iTop As Integer = 0
    Public Sub Push(element As Object)
        iTop += 1
        InnerCol.Add(element, iTop.ToString)
    End Sub

    Public Function Pop() As Object
        If IsEmpty() Then
            iTop = 0
            Return Nothing
        End If
        Dim sTempElement As Object = InnerCol(iTop.ToString)
        InnerCol.Remove(iTop.ToString)
        iTop -= 1
        Return sTempElement
    End Function

    Public Function IsEmpty() As Boolean
        If iTop <= 0 Then
            Return True
        Else
            Return False
        End If
    End Function


End Class
