Imports System.IO
Imports System.Linq
Imports Civil3DStandIn
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the Traverse Tool in the stand-in host as a user does: a sample drawing, the command, typed
''' answers to its prompts, and its windows driven step by step from a timer.
''' </summary>
Friend Module Session
    ''' <summary>One thing done in a window: run when the window on top has this type name.</summary>
    Friend Class FormStep
        Public FormType As String
        Public Act As Action(Of Form)
    End Class

    Public ReadOnly Property Root As String
        Get
            Dim dir = Path.GetDirectoryName(GetType(Session).Assembly.Location)
            While Not File.Exists(Path.Combine(dir, "Civil3DTools.sln"))
                dir = Path.GetDirectoryName(dir)
            End While
            Return dir
        End Get
    End Property

    Public Sub Open(ByVal drawing As String)
        Host.Output = New StringWriter()
        Host.Echo = True
        Host.Open(Path.Combine(Root, "stubs", "drawings", drawing))
        Host.Load(GetType(AeccTraverseTool.TraverseTool).Assembly)
    End Sub

    ''' <summary>A step in the window of type T.</summary>
    Public Function InForm(Of T As Form)(ByVal act As Action(Of T)) As FormStep
        Return New FormStep With {.FormType = GetType(T).Name, .Act = Sub(f) act(CType(f, T))}
    End Function

    ''' <summary>Answers a message box by the text of its button.</summary>
    Public Function Answer(ByVal button As String) As FormStep
        Return New FormStep With {.FormType = "MessageBoxForm", .Act = Sub(f) Click(f, button)}
    End Function

    Public Sub Click(ByVal parent As Control, ByVal text As String)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
            If c.HasChildren Then Click(c, text)
        Next
    End Sub

    ''' <summary>
    ''' Runs a command with answers to its prompts while the steps drive its windows; returns what it
    ''' printed. A step that throws, or steps left undone after 30 s, fail the test.
    ''' </summary>
    Public Function Run(ByVal command As String, ByVal answers() As String, ByVal ParamArray steps() As FormStep) As String
        Dim queue As New Queue(Of FormStep)(steps)
        Dim errors As New List(Of Exception)
        Dim deadline = DateTime.Now.AddSeconds(30)
        Dim timer As New Timer With {.Interval = 50}
        Dim lastTop As Form = Nothing
        AddHandler timer.Tick,
            Sub()
                Dim forms = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                If DateTime.Now > deadline Then
                    timer.Stop()
                    errors.Add(New TimeoutException("steps left: " & queue.Count & "; windows: " & String.Join(", ", forms.Select(Function(f) f.GetType().Name & " " & f.Text))))
                    For Each f In forms : f.Close() : Next
                    Return
                End If
                If queue.Count = 0 Then Return
                If forms.Count = 0 Then Return
                Dim top = forms.Last()
                ' A window runs the next step once it has stayed on top for a tick, so that the
                ' handler that opened or closed a window above it has finished.
                Dim settled As Boolean = top Is lastTop
                lastTop = top
                If Not settled OrElse top.GetType().Name <> queue.Peek().FormType Then Return
                lastTop = Nothing
                Dim s = queue.Dequeue()
                ' Run from the window's message queue, so that a step that opens a modal window
                ' leaves the timer free to drive it.
                top.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            s.Act(top)
                        Catch ex As Exception
                            errors.Add(ex)
                            For Each f In Application.OpenForms.Cast(Of Form)().ToList() : f.Close() : Next
                        End Try
                    End Sub))
            End Sub
        Dim output As New StringWriter()
        Host.Output = output
        Host.Input = New StringReader(String.Join(vbLf, answers))
        timer.Start()
        Try
            Host.Run(command)
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        If errors.Count > 0 Then Throw New Exception("A step failed: " & errors(0).Message, errors(0))
        Assert.Empty(queue)
        Return output.ToString()
    End Function

    ''' <summary>The saved lines of one record type.</summary>
    Public Function Saved(ByVal type As String) As String()
        Dim p = Path.GetTempFileName()
        Host.Save(p)
        Dim lines = File.ReadAllLines(p).Where(Function(l) l.StartsWith(type & " ")).ToArray()
        File.Delete(p)
        Return lines
    End Function
End Module
