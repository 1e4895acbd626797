Imports System.Linq
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports AeccTraverseTool
Imports Xunit
Imports T = AeccTraverseTool.Tests.TraverseToolTests

''' <summary>003: output to the drawing, loading from a polyline, row tools, picks, curve calculator, settings, zoom.</summary>
Public Class OutputTests
    ''' <summary>
    ''' The shared default settings object; values written here are what the command reads when it
    ''' runs, and they stay set for later tests until Reset or Reload is called.
    ''' </summary>
    Private Shared ReadOnly Settings As AeccTraverseTool.My.MySettings = AeccTraverseTool.My.MySettings.Default

    ''' <summary>Raises a control's Leave, as moving the focus away does.</summary>
    Private Shared Sub Leave(ByVal c As Control)
        ' OnLeave is protected, so reflection calls it to raise Leave without moving the focus;
        ' the curve calculator recomputes its other boxes on Leave, and the calculator test
        ' depends on that.
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Snapshots the traverse as each leg's end point, X then Y, joined by spaces; the format drops
    ''' trailing zeros, so 40.0 shows as "40" and -10 as "-10".
    ''' </summary>
    Private Shared Function Ends(ByVal d As DialogBase) As String
        Return String.Join(" ", d.g_Traverse.cLegs.Cast(Of TraverseLeg)().Select(Function(l) l.ePt.X.ToString("0.###") & "," & l.ePt.Y.ToString("0.###")))
    End Function

    <Fact>
    Public Sub The_adjusted_traverse_becomes_polylines_and_COGO_points()
        Session.Open("traverse.txt")
        ' The side shot layer is not in the drawing, so drawing side shots must create it; the
        ' single LayerTableRecord check below relies on this.
        Settings.DrawTraverse = True
        Settings.TraverseLayer = "V-TRAV"
        Settings.DrawChain = True
        Settings.ChainLayer = "V-CHAIN"
        Settings.DrawSideShot = True
        Settings.SideShotLayer = "V-SHOT-NEW"
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    ' Typing point number 1 raises a message box; answering Yes leaves the start
                    ' at 5000,10000, as the asserted corners show.
                    T.TypePoint(d, 1, 0, "1")
                End Sub),
            Answer("Yes"),
            InForm(Of DialogBase)(
                Sub(d)
                    ' North runs 100.1 out and 99.9 back, so the traverse misses closing by 0.2
                    ' north over a length of 400: 100.1 + 100 (the chord) + 99.9 + 100, with the
                    ' side shot left out of the sum.
                    T.AddLeg(d, "Line", "N", "100.1", desc:="NE")
                    T.AddLeg(d, "Chord Curve", "E", "100", "-100", desc:="arc")
                    T.AddLeg(d, "Side Shot", "N", "10", desc:="tree")
                    T.AddLeg(d, "Line", "S", "99.9")
                    T.AddLeg(d, "Line", "W", "100")
                    ' Index 1 is the compass adjustment that the expected corners are worked with.
                    d.AdjustementDropDownList.SelectedIndex = 1
                    d.AddTraverseAsPolylineButton.PerformClick()
                    d.AddCOGOPointsButton.PerformClick()
                    d.CloseButton.PerformClick()
                End Sub))
        Dim lines = Session.Saved("Polyline")
        ' Index 0 is not one of this run's outputs; the traverse polyline and the chain polyline
        ' follow it.
        Assert.Equal(3, lines.Length)
        ' Compass: the 0.2 too far north goes back 0.2 * L / 400 on each side.
        Dim corners = {5000, 10000, 5000, 10100.04995, 5100, 10099.99995, 5100, 10000.05}
        Assert.Equal(corners, Values(lines(1), "Vertices"), New Close())
        ' Every bulge is 0 on the traverse layer, so the arc leg is drawn as its chord.
        Assert.Matches("Layer=V-TRAV .*Bulges=0;0;0;0 IsClosed=true", lines(1))
        Assert.Equal(corners, Values(lines(2), "Vertices"), New Close())
        ' Chord 100 on radius 100 gives delta 2 asin(0.5) = 60°, so the bulge is tan(60°/4) =
        ' 0.2679; the negative radius makes it negative, which is a clockwise arc.
        Assert.Matches("Layer=V-CHAIN .*Bulges=0;-0\.26794919243\d*;0;0 IsClosed=true", lines(2))
        ' The side shot is a separate Line that starts at the adjusted end of the chord leg and
        ' runs 10 north; it does not move the traverse.
        Dim shot = Session.Saved("Line").Single()
        Assert.Contains("Layer=V-SHOT-NEW", shot)
        Assert.Single(Session.Saved("LayerTableRecord").Where(Function(l) l.Contains("Name=V-SHOT-NEW")))
        Assert.Equal({5100, 10099.99995, 0}, Values(shot, "StartPoint"), New Close())
        Assert.Equal({5100, 10109.99995, 0}, Values(shot, "EndPoint"), New Close())
        Dim points = Session.Saved("PointEntity")
        ' The drawing already holds three points. The new ones are numbered on from 4: the corners
        ' after legs 1 and 2, the side shot, and the corner after leg 4. Leg 5 closes on point 1
        ' and adds none.
        Assert.Equal(7, points.Length)
        Assert.Equal({4, 5000, 10100.04995, 0, 5, 5100, 10099.99995, 0, 6, 5100, 10109.99995, 0, 7, 5100, 10000.05, 0},
                     points.Skip(3).SelectMany(Function(l) {CDbl(Values(l, "PointNumber")(0))}.Concat(Values(l, "Location"))), New Close())
        ' The description is the last key=value word of each saved point line, so splitting on '='
        ' and taking the last part yields it.
        Assert.Equal({"NE", "arc", "tree"}, points.Skip(3).Take(3).Select(Function(l) l.Split("="c).Last()))
    End Sub

    ''' <summary>The numbers of a key of a saved drawing line.</summary>
    Private Shared Function Values(ByVal line As String, ByVal key As String) As Double()
        ' Finds the first space-separated word that starts with key=, so a value must not contain
        ' spaces. For example, "Vertices=5000,10000;5000,10100.04995" gives four numbers, because
        ' both separators split.
        Dim v = line.Split(" "c).First(Function(w) w.StartsWith(key & "=")).Substring(key.Length + 1)
        Return v.Split(","c, ";"c).Select(Function(x) Double.Parse(x, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Compares doubles within an absolute 1e-6. GetHashCode returns 0 for every value so that
    ''' values counted as equal always share a hash, which a tolerance comparison needs.
    ''' </summary>
    Private Class Close
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(ByVal a As Double, ByVal b As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(a - b) < 0.000001
        End Function
        Public Overloads Function GetHashCode(ByVal a As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class

    ''' <summary>
    ''' Loads the traverse from a polyline of traverse.txt, keeps that polyline updated and gives leg 1 a
    ''' distance of 120. Returns the loaded rows: type, direction, distance and radius.
    ''' </summary>
    Private Shared Function LoadAndStretch(ByVal polyline As String) As String
        Session.Open("traverse.txt")
        Dim rows As String = ""
        Session.Run("TraverseTool", {polyline},
            InForm(Of DialogBase)(
                Sub(d)
                    ' The polyline handle passed as the command's prompt answer is what this
                    ' button loads.
                    d.CreateFromPolyline.PerformClick()
                    ' The grid's last row is the empty row for new entries, so the loop stops
                    ' before it.
                    For r = 0 To d.gridTraverseData.RowCount - 2
                        rows &= d.gridTraverseData(0, r).Value & "|" & d.gridTraverseData(1, r).Value & "|" & d.gridTraverseData(2, r).Value & "|" & d.gridTraverseData(3, r).Value & ";"
                    Next
                    ' Turning on updating before the edit makes the change of leg 1 to 120 rewrite
                    ' the loaded polyline: 1000,1000 to 1120,1000 east, and the later vertices
                    ' shift by 20.
                    d.UpdatePolyline.PerformClick()
                    d.gridTraverseData(2, 0).Value = "120"
                    d.CloseButton.PerformClick()
                End Sub))
        Return rows
    End Function

    <Fact>
    Public Sub A_polyline_with_an_arc_loads_and_is_kept_updated()
        ' The arc row has chord 100 and radius 70.711 = 100/√2, which is a 90° delta, so its bulge
        ' is tan(22.5°) = 0.41421.
        Assert.Equal("Line|E|100.000|;Line|N|100.000|;Chord Curve|W|100.000|70.711;", LoadAndStretch("31"))
        ' Updating turns the 2D polyline into a lightweight one under its handle, as AutoCAD does.
        Assert.Contains("Polyline 31 Layer=V-CHAIN Vertices=1000,1000;1120,1000;1120,1100;1000,1100 Bulges=0;0;0.41421356237309503;0 IsClosed=true", Session.Saved("Polyline"))
    End Sub

    <Fact>
    Public Sub A_3d_polyline_loads_and_is_kept_updated()
        ' The 3D polyline is open with three vertices, so it loads as two lines and no closing
        ' leg.
        Assert.Equal("Line|E|100.000|;Line|N|100.000|;", LoadAndStretch("32"))
        ' Its vertices move in place and keep their Z.
        Assert.Equal({"Polyline3d 32 Layer=V-CHAIN Vertices=2000,1000,5;2120,1000,6;2120,1100,7"}, Session.Saved("Polyline3d"))
    End Sub

    <Fact>
    Public Sub Row_tools_change_the_grid_and_the_traverse()
        Session.Open("traverse.txt")
        Dim steps As New List(Of String)
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    Dim g = d.gridTraverseData
                    T.TypePOB(d, "0", "0")
                    T.AddLeg(d, "Line", "N", "100")
                    T.AddLeg(d, "Line", "E", "50")
                    T.AddLeg(d, "Line", "S", "30")
                    g.CurrentCell = g(1, 1)
                    ' Inserting puts a row at the current row, index 1, so W 10 lands between N
                    ' 100 and E 50 and moves the later ends by -10 in X.
                    d.InsertMenuItem.PerformClick()
                    g(0, 1).Value = "Line" : g(1, 1).Value = "W" : g(2, 1).Value = "10"
                    steps.Add(Ends(d))
                    g.CurrentCell = g(1, 1)
                    ' Deleting asks for confirmation; the Answer step that follows confirms it,
                    ' and the traverse is back to "0,100 50,100 50,70".
                    d.DeleteMenuItem.PerformClick()
                End Sub),
            Answer("Yes"),
            InForm(Of DialogBase)(
                Sub(d)
                    Dim g = d.gridTraverseData
                    steps.Add(Ends(d))
                    g.CurrentCell = g(1, 0)
                    ' Duplicating row 0 gives N100, N100, E50, S30, which pushes every later end
                    ' 100 north.
                    d.DuplicateMenuItem.PerformClick()
                    steps.Add(Ends(d))
                    g.CurrentCell = g(1, 2)
                    ' Moving row 2 (E 50) up gives N100, E50, N100, S30; moving row 0 down then
                    ' gives E50, N100, N100, S30.
                    d.GridUpButton.PerformClick()
                    steps.Add(Ends(d))
                    g.CurrentCell = g(1, 0)
                    d.GridDownButton.PerformClick()
                    steps.Add(Ends(d))
                    g.CurrentCell = g(1, 3)
                    ' Reversing the S 30 row turns its direction to N, so its end goes from 170 to
                    ' 230 and the cell reads "N".
                    d.GridReverseButton.PerformClick()
                    steps.Add(Ends(d) & " " & g(1, 3).Value)
                    d.CloseButton.PerformClick()
                End Sub))
        Assert.Equal({"0,100 -10,100 40,100 40,70", "0,100 50,100 50,70", "0,100 0,200 50,200 50,170",
                      "0,100 50,100 50,200 50,170", "50,0 50,100 50,200 50,170", "50,0 50,100 50,200 50,230 N"}, steps)
    End Sub

    <Fact>
    Public Sub Picks_in_the_drawing_give_a_legs_direction_and_distance()
        Session.Open("traverse.txt")
        Dim cells As String = ""
        Dim ends(2) As Point3d
        ' The prompt answers are used in order: a direction and a distance for the two location
        ' picks, then two pairs for the two point picks.
        Session.Run("TraverseTool", {"45", "70.5", "20", "21", "20", "22"},
            InForm(Of DialogBase)(
                Sub(d)
                    Dim g = d.gridTraverseData
                    T.TypePOB(d, "1000", "1000")
                    g.Rows.Add() : g.Rows.Add()
                    g.CurrentCell = g(1, 0)
                    d.GridPickLocationsButton.PerformClick()
                End Sub),
            InForm(Of DialogBase)(
                Sub(d)
                    Dim g = d.gridTraverseData
                    g.CurrentCell = g(2, 0)
                    d.GridPickLocationsButton.PerformClick()
                End Sub),
            InForm(Of DialogBase)(
                Sub(d)
                    Dim g = d.gridTraverseData
                    g.CurrentCell = g(1, 1)
                    d.GridPickPointsButton.PerformClick()
                    g.CurrentCell = g(2, 1)
                    d.GridPickPointsButton.PerformClick()
                    ' The point picks write references such as "1 TO 2" into the cells, and the
                    ' leg takes its direction and distance from those points; the asserts show leg
                    ' 2 running east 100√2.
                    cells = g(1, 0).Value & "|" & g(2, 0).Value & "|" & g(1, 1).Value & "|" & g(2, 1).Value
                    ends(1) = T.Leg(d, 1).ePt
                    ends(2) = T.Leg(d, 2).ePt
                    d.CloseButton.PerformClick()
                End Sub))
        Assert.Equal("N 45°00'00"" E|70.500|1 TO 2|1 TO CP3", cells)
        ' Leg 1 runs N 45° E for 70.5, so each coordinate grows by 70.5/√2.
        Dim h = 70.5 / Math.Sqrt(2)
        T.Near(1000 + h, 1000 + h, ends(1))
        T.Near(1000 + h + 100 * Math.Sqrt(2), 1000 + h, ends(2))
    End Sub

    <Fact>
    Public Sub The_curve_calculator_solves_a_curve_of_radius_1000_and_delta_30()
        Session.Open("traverse.txt")
        Dim values, written As String
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    T.TypePOB(d, "1000", "1000")
                    ' The radius and delta cells are 3 and 4; the calculator opens on the current
                    ' cell, which is the radius.
                    T.AddLeg(d, "Radial Curve", "N", "", "1000", "10")
                    d.gridTraverseData.CurrentCell = d.gridTraverseData(3, 0)
                    d.GridCalculatorButton.PerformClick()
                End Sub),
            InForm(Of CurveCalculator)(
                Sub(c)
                    c.DeltaText.Text = "30"
                    ' Leave triggers the recompute; without it the other boxes keep the values for
                    ' delta 10.
                    Leave(c.DeltaText)
                    values = String.Join("|", {c.ArcLengthText, c.ChordText, c.TangentText, c.ExtText, c.MidText, c.CurvatureText}.Select(Function(t) t.Text))
                    c.CurvatureDropDown.SelectedIndex = 1
                    ' The curvature box changes only after another Leave, once the dropdown
                    ' switches from the arc to the chord definition.
                    Leave(c.DeltaText)
                    values &= "|" & c.CurvatureText.Text
                    c.OKButton.PerformClick()
                End Sub),
            InForm(Of DialogBase)(
                Sub(d)
                    written = d.gridTraverseData(3, 0).Value & "|" & d.gridTraverseData(4, 0).Value
                    d.CloseButton.PerformClick()
                End Sub))
        ' Arc R*pi/6, chord 2R sin 15°, tangent R tan 15°, external R(sec 15° - 1), middle ordinate
        ' R(1 - cos 15°); degree of curve 36000/(2 pi R) (arc), 2 asin(50/R) (chord).
        Assert.Equal("523.5988|517.6381|267.9492|35.2762|34.0742|5.7296|5.7320", values)
        ' OK writes the calculator's radius and delta back to the row as 1000.0000 and 30.0000,
        ' replacing delta 10.
        Assert.Equal("1000.0000|30.0000", written)
    End Sub

    <Fact>
    Public Sub Settings_are_saved_and_shown_again()
        Session.Open("traverse.txt")
        ' A saved layer the drawing doesn't have leaves its combo without a selection.
        Settings.ChainLayer = "V-GONE"
        Dim shown As String = ""
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    T.AddLeg(d, "Tangent Curve", "", "", "100", "45")
                    T.AddLeg(d, "Line", "N", "100")
                    d.SettingsButton.PerformClick()
                End Sub),
            InForm(Of SettingsForm)(
                Sub(s)
                    ' Index 2 of the distance precision shows distances with two decimals, so the
                    ' line row's 100 reads "100.00".
                    s.cboDistance.SelectedIndex = 2
                    s.TraverseLayerCombo.SelectedItem = "V-TRAV"
                    s.SideShotCheckBox.Checked = True
                    ' The colour button opens a plain Form with an "aci" number box; colour index
                    ' 3 is green, which is why the button's BackColor.G reads 255 later.
                    s.ColorButtonTraverse.PerformClick()
                End Sub),
            New Session.FormStep With {.FormType = "Form", .Act =
                Sub(f)
                    CType(f.Controls("aci"), NumericUpDown).Value = 3
                    Session.Click(f, "OK")
                End Sub},
            InForm(Of SettingsForm)(Sub(s) s.OKButton.PerformClick()),
            InForm(Of DialogBase)(
                Sub(d)
                    shown = d.gridTraverseData(2, 1).Value & "|"
                    d.CloseButton.PerformClick()
                End Sub))
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(Sub(d) d.SettingsButton.PerformClick()),
            InForm(Of SettingsForm)(
                Sub(s)
                    shown &= s.TraverseLayerCombo.Text & "|" & s.SideShotCheckBox.Checked & "|" & s.ColorButtonTraverse.BackColor.G
                    s.CloseButton.PerformClick()
                End Sub),
            T.Closing())
        ' The distances take the new precision (a curve without one is left alone).
        Assert.Equal("100.00|V-TRAV|True|255", shown)
        ' The colour pick is stored as the index 3 in TempGraphicsTraverse.
        Assert.Equal(3, Settings.TempGraphicsTraverse)
        ' A new session reads the saved settings again: a changed one and one the form never touched.
        Settings.Reload()
        Assert.Equal(3, Settings.TempGraphicsTraverse)
        Assert.Equal("1,2,3,4,5", Settings.ReportSections)
        Assert.Equal("V-GONE", Settings.ChainLayer)
        ' Resetting returns the shared settings to their defaults so later tests do not see this
        ' test's layers, colour or precision.
        Settings.Reset()
    End Sub

    <Fact>
    Public Sub Zoom_and_pan_go_to_the_legs()
        Session.Open("traverse.txt")
        Dim views As New List(Of String)
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim view As Func(Of String) = Function()
                                          Dim v = ed.GetCurrentView()
                                          Return v.CenterPoint.X & "," & v.CenterPoint.Y & " " & v.Height.ToString("0.##")
                                      End Function
        ' The two prompt answers are the window corners for ZoomInDrawing.
        Session.Run("TraverseTool", {"0,0", "10,20"},
            InForm(Of DialogBase)(
                Sub(d)
                    T.TypePOB(d, "1000", "1000")
                    T.AddLeg(d, "Line", "N", "100")
                    T.AddLeg(d, "Line", "E", "200")
                    ' The legs span 1000..1200 by 1000..1100, so the extents centre is 1100,1050.
                    ' Each expected height is the zoomed span plus a tenth: 100 gives 110, and the
                    ' window's 20 gives 22.
                    d.ZoomExtentsToolStripMenuItem.PerformClick()
                    views.Add(view())
                    d.gridTraverseData.CurrentCell = d.gridTraverseData(1, 1)
                    ' Row 1 is the horizontal E 200 leg, so the view centres on its midpoint
                    ' 1100,1100, and its height is 0.
                    d.ZoomRowToolStripMenuItem.PerformClick()
                    views.Add(view())
                    d.PanButton.PerformClick()
                    views.Add(view())
                    ' The window pick happens in the drawing, so the dialog comes back in a new
                    ' step, where the view is centred on 5,10.
                    d.ZoomInDrawingToolStripMenuItem.PerformClick()
                End Sub),
            InForm(Of DialogBase)(
                Sub(d)
                    views.Add(view())
                    d.CloseButton.PerformClick()
                End Sub))
        Assert.Equal({"1100,1050 110", "1100,1100 0", "1100,1100 0", "5,10 22"}, views)
    End Sub
End Class
