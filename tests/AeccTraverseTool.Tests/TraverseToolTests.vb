Imports System.IO
Imports System.Linq
Imports Autodesk.AutoCAD.Geometry
Imports AeccTraverseTool
Imports Xunit

''' <summary>003: the Traverse Tool window, run from its command in the stand-in host.</summary>
Public Class TraverseToolTests
    ''' <summary>Types a leg into the next grid row as a user does, cell by cell.</summary>
    Friend Shared Sub AddLeg(ByVal d As DialogBase, ByVal type As String, ByVal angle As String, ByVal dist As String, Optional ByVal radius As String = "", Optional ByVal delta As String = "", Optional ByVal desc As String = "")
        ' Columns are 0 type, 1 angle, 2 distance, 3 radius, 4 delta and 5 description, the same
        ' order the save test reads back. Angle and distance are written last, and the tests read
        ' the new leg from g_Traverse right after this call, so they rely on the grid building the
        ' leg from these cell changes.
        Dim g = d.gridTraverseData
        ' Rows.Add returns the new row's index, and the values go straight into the cells without
        ' the edit cycle that TypeCell uses.
        Dim i = g.Rows.Add()
        g(0, i).Value = type
        g(3, i).Value = radius
        g(4, i).Value = delta
        g(5, i).Value = desc
        g(1, i).Value = angle
        g(2, i).Value = dist
    End Sub

    ''' <summary>Types a value into a cell of a grid as a user does: edit the cell, type, end the edit.</summary>
    Friend Shared Sub TypeCell(ByVal g As DataGridView, ByVal column As Integer, ByVal row As Integer, ByVal text As String)
        ' Going through CurrentCell, BeginEdit, the editing control and EndEdit runs the grid's
        ' end-of-edit handling, which is what turns a typed "5000" into "5000.000" in the first
        ' test.
        g.CurrentCell = g(column, row)
        g.BeginEdit(True)
        g.EditingControl.Text = text
        g.EndEdit()
    End Sub

    Friend Shared Sub TypePoint(ByVal d As DialogBase, ByVal column As Integer, ByVal row As Integer, ByVal text As String)
        TypeCell(d.dataGridPoints, column, row, text)
    End Sub

    Friend Shared Function Leg(ByVal d As DialogBase, ByVal side As Integer) As TraverseLeg
        Return d.g_Traverse.cLegs(side)
    End Function

    ''' <summary>
    ''' The precision overload rounds both values to three decimals before comparing, and Z is never
    ''' checked.
    ''' </summary>
    Friend Shared Sub Near(ByVal x As Double, ByVal y As Double, ByVal p As Point3d)
        Assert.Equal(x, p.X, 3)
        Assert.Equal(y, p.Y, 3)
    End Sub

    ''' <summary>
    ''' Returns a step that closes the Traverse Tool window with its Close button.
    ''' </summary>
    Friend Shared Function Closing() As Session.FormStep
        Return InForm(Of DialogBase)(Sub(d) d.CloseButton.PerformClick())
    End Function

    <Fact>
    Public Sub Control_points_and_a_closed_traverse_of_bearings_are_computed()
        Session.Open("traverse.txt")
        Dim legs(4) As Point3d
        Dim bad As Color
        ' The steps run in order on the same window: typing "1" into column 1 of the first point
        ' row raises a message box, the Answer step replies No, and the third step then carries on
        ' in the window.
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(Sub(d) TypePoint(d, 1, 0, "1")),
            Answer("No"),
            InForm(Of DialogBase)(
                Sub(d)
                    TypePoint(d, 3, 1, "5000")
                    TypePoint(d, 4, 1, "10000")
                    ' The coordinates were typed into row 1, yet the test expects them in row 0
                    ' with three decimals.
                    Assert.Equal("5000.000", d.dataGridPoints(3, 0).Value)
                    Assert.Equal("10000.000", d.dataGridPoints(4, 0).Value)
                    Assert.True(d.g_Traverse.pPOC.bValid)
                    AddLeg(d, "Line", "N45E", "100")
                    AddLeg(d, "Line", "S45E", "100")
                    AddLeg(d, "Line", "S45W", "100")
                    AddLeg(d, "Line", "N45W", "100")
                    ' "X12" is not a valid bearing, so only legs 1 to 4 are read, and the angle
                    ' cell of this fifth row is expected to turn red.
                    AddLeg(d, "Line", "X12", "10")
                    ' cLegs is read from index 1, so cLegs(1) is the first leg typed.
                    For i = 1 To 4 : legs(i) = Leg(d, i).ePt : Next
                    bad = d.gridTraverseData(1, 4).Style.ForeColor
                    d.CloseButton.PerformClick()
                End Sub))
        ' With h = 100/√2 ≈ 70.711, N45E ends at (5070.711, 10070.711), S45E at (5141.421, 10000)
        ' and S45W at (5070.711, 9929.289), and N45W closes the square back on (5000, 10000).
        Dim h = 100 / Math.Sqrt(2)
        Near(5000 + h, 10000 + h, legs(1))
        Near(5000 + 2 * h, 10000, legs(2))
        Near(5000 + h, 10000 - h, legs(3))
        Near(5000, 10000, legs(4))
        Assert.Equal(Color.Red, bad)

        ' Where the drawing takes DD.MMSS, N45.3E is N45°30'E.
        Session.Open("traverse.txt")
        ' Changes the drawing's ambient direction format before the second run, so the same typed
        ' text is read another way.
        Autodesk.Civil.ApplicationServices.CivilApplication.ActiveDocument.Settings.DrawingSettings.AmbientSettings.Direction.Format.Value = Autodesk.Civil.AngleFormatType.DecimalDegreesMinuteSecond
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    TypePOB(d, "1000", "1000")
                    AddLeg(d, "Line", "N45.3E", "100")
                    legs(1) = Leg(d, 1).ePt
                    d.CloseButton.PerformClick()
                End Sub))
        ' For 45.5°, sin ≈ 0.71325 and cos ≈ 0.70091, so the leg should end near (1071.325,
        ' 1070.091), not at 45.3°.
        Near(1000 + 100 * Math.Sin(45.5 * Math.PI / 180), 1000 + 100 * Math.Cos(45.5 * Math.PI / 180), legs(1))
    End Sub

    ''' <summary>Types a path into Mono's file dialog and presses its button.</summary>
    Friend Shared Function FileDialog(ByVal path As String, ByVal button As String) As Session.FormStep
        ' The host matches the form by this type name, and the step types the path before pressing
        ' the named button.
        Return New Session.FormStep With {.FormType = "DialogForm", .Act =
            Sub(f)
                ' Mono's file dialog lists its folder on a thread that fails the process when the dialog is gone first.
                Threading.Thread.Sleep(500)
                ' Picks the combo box that is exactly a ComboBox, not a subclass, and whose text
                ' has no "*.", which skips the filter box. First throws if no such box is found.
                f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*.")).Text = path
                Session.Click(f, button)
            End Sub}
    End Function

    Friend Shared Sub TypePOB(ByVal d As DialogBase, ByVal x As String, ByVal y As String)
        TypePoint(d, 3, 0, x)
        TypePoint(d, 4, 0, y)
    End Sub

    <Fact>
    Public Sub Curves_and_side_shots_are_computed_from_the_leg_before()
        Session.Open("traverse.txt")
        Dim ends(5), centre, shot As Point3d
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    TypePOB(d, "1000", "1000")
                    ' From (1000, 1000), N 100 ends at (1000, 1100). The tangent curve keeps
                    ' heading north and turns right 90° about (1100, 1100), ending at (1100,
                    ' 1200).
                    AddLeg(d, "Line", "N", "100")
                    AddLeg(d, "Tangent Curve", "", "", "100", "R90")
                    ' The radial bearing S with radius 100 puts the centre at (1100, 1100), and
                    ' R90 ends the curve at (1200, 1100).
                    AddLeg(d, "Radial Curve", "S", "", "100", "R90")
                    ' The shot goes to (1207.071, 1107.071), but its ePt stays at (1200, 1100), so
                    ' the chord curve after it starts there and runs S 100 to (1200, 1000).
                    AddLeg(d, "Side Shot", "N45E", "10")
                    AddLeg(d, "Chord Curve", "S", "100", "100")
                    For i = 1 To 5 : ends(i) = Leg(d, i).ePt : Next
                    centre = CType(Leg(d, 3), TraverseLegCurveRadial).cPt
                    shot = CType(Leg(d, 4), TraverseLegSideShot).ePtSideShot
                    d.CloseButton.PerformClick()
                End Sub))
        Near(1000, 1100, ends(1))
        Near(1100, 1200, ends(2))
        Near(1200, 1100, ends(3))
        Near(1100, 1100, centre)
        Near(1200, 1100, ends(4))
        Near(1200 + 10 / Math.Sqrt(2), 1100 + 10 / Math.Sqrt(2), shot)
        Near(1200, 1000, ends(5))
    End Sub

    <Fact>
    Public Sub New_clears_the_traverse()
        Session.Open("traverse.txt")
        Dim rows, legs As Integer
        Dim pob As String = ""
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    TypePOB(d, "1000", "1000")
                    AddLeg(d, "Line", "N", "100")
                    AddLeg(d, "Line", "E", "100")
                    ' With legs present, New asks first, and the Answer step confirms with Yes.
                    d.NewButton.PerformClick()
                End Sub),
            Answer("Yes"),
            InForm(Of DialogBase)(
                Sub(d)
                    rows = d.gridTraverseData.RowCount
                    legs = d.g_Traverse.cLegs.Count
                    ' Each clearing is recorded as the first point's X cell, then whether the POB
                    ' is valid. The expected "|False||False" means an empty cell and an invalid
                    ' POB both times.
                    pob = d.dataGridPoints(3, 0).Value & "|" & d.g_Traverse.pPOB.bValid
                    ' Without legs, New asks nothing and clears the points.
                    TypePOB(d, "1000", "1000")
                    d.NewButton.PerformClick()
                    pob &= "|" & d.dataGridPoints(3, 0).Value & "|" & d.g_Traverse.pPOB.bValid
                    d.CloseButton.PerformClick()
                End Sub))
        Assert.Equal(1, rows)
        Assert.Equal(0, legs)
        Assert.Equal("|False||False", pob)
    End Sub

    <Fact>
    Public Sub Save_writes_a_trvx_file_that_Open_reads_back()
        Session.Open("traverse.txt")
        ' A fresh GUID name keeps runs from reading each other's files.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".trvx")
        Dim cells As String = ""
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    TypePOB(d, "1000", "1000")
                    AddLeg(d, "Line", "N", "100", desc:="fence")
                    AddLeg(d, "Chord Curve", "E", "100", "-80")
                    d.SaveButton.PerformClick()
                End Sub),
            FileDialog(file, "Save"),
            InForm(Of DialogBase)(Sub(d) d.OpenButton.PerformClick()),
            Answer("Yes"),
            FileDialog(file, "Open"),
            Answer("OK"),
            InForm(Of DialogBase)(
                Sub(d)
                    For r = 0 To 1
                        For c = 0 To 5 : cells &= d.gridTraverseData(c, r).Value & "|" : Next
                    Next
                    cells &= d.dataGridPoints(3, 0).Value & "|" & d.dataGridPoints(4, 0).Value
                    ' The chord curve runs E 100 from (1000, 1100) to (1100, 1100), so the legs
                    ' were rebuilt from the file, not only the grid.
                    Near(1100, 1100, Leg(d, 2).ePt)
                    d.CloseButton.PerformClick()
                End Sub))
        ' The file holds a title, the POB as "x,y", then label and value lines for the scale
        ' switch, scale factor, two rotation entries and rotation. Each leg follows as a type
        ' letter, the six cells without the type name, and a trailing 0.
        Assert.Equal({"Traverse Data", "1000.000,1000.000", "", "Use Scale Factor", "0", "Scale Factor", "1.000", "rotation 1", "",
                      "rotation 2", "", "Rotation", "0.000000", "L,N,100,,,fence,0", "C,E,100,-80,,,0"}, IO.File.ReadAllLines(file))
        Assert.Equal("Line|N|100|||fence|Chord Curve|E|100|-80|||1000.000|1000.000", cells)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub An_old_trv_file_opens()
        Session.Open("traverse.txt")
        Dim ends(4) As Point3d
        Dim rows As Integer
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(Sub(d) d.OpenButton.PerformClick()),
            FileDialog(Path.Combine(Session.Root, "stubs", "drawings", "traverse.trv"), "Open"),
            InForm(Of DialogBase)(
                Sub(d)
                    ' Five rows are expected, while only legs 1 to 4 are read from the file.
                    rows = d.gridTraverseData.RowCount
                    For i = 1 To 4 : ends(i) = Leg(d, i).ePt : Next
                    d.CloseButton.PerformClick()
                End Sub))
        Assert.Equal(5, rows)
        Near(5000, 10100, ends(1))
        Near(5000 + 100 / Math.Sqrt(2), 10100 - 100 / Math.Sqrt(2), ends(2))
        Near(5070.711, 10000, ends(4))

        ' A rotation of 90.0 is kept.
        Dim rotated = Path.Combine(Path.GetTempPath(), "rotated.trv")
        ' Every quoted "0.0" in the file becomes "90.0", and the rotation cell is expected to keep
        ' that exact text.
        File.WriteAllText(rotated, File.ReadAllText(Path.Combine(Session.Root, "stubs", "drawings", "traverse.trv")).Replace("""0.0""", """90.0"""))
        Dim rotation As String = ""
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(Sub(d) d.OpenButton.PerformClick()),
            FileDialog(rotated, "Open"),
            InForm(Of DialogBase)(
                Sub(d)
                    rotation = d.ScaleRotateDataGridView(6, 0).Value
                    d.CloseButton.PerformClick()
                End Sub))
        Assert.Equal("90.0", rotation)
    End Sub

    <Fact>
    Public Sub Scale_and_rotation_turn_the_output_about_the_POB()
        Session.Open("traverse.txt")
        Dim p As Point3d
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    TypePOB(d, "1000", "1000")
                    AddLeg(d, "Line", "N", "100")
                    Dim g = d.ScaleRotateDataGridView
                    ' The cells are set directly: column 1 is the scale factor, column 6 the
                    ' rotation, and the check box in column 0 turns them on.
                    g(1, 0).Value = "2.000"
                    g(6, 0).Value = "90"
                    g(0, 0).Value = True
                    Dim l As TraverseLegLine = Leg(d, 1)
                    ' The leg ends 100 north of the POB. Scaling by 2 makes that 200, and turning
                    ' 90° counter-clockwise gives an offset of (−200, 0), hence (800, 1000).
                    p = l.Output(l.ePt)
                    d.CloseButton.PerformClick()
                End Sub))
        Near(800, 1000, p)
    End Sub
End Class
