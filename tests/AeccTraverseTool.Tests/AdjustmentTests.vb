Imports Autodesk.AutoCAD.Geometry
Imports AeccTraverseTool
Imports Xunit
Imports T = AeccTraverseTool.Tests.TraverseToolTests

''' <summary>003: adjustments, unknowns and the closure report.</summary>
Public Class AdjustmentTests
    ''' <summary>
    ''' A closed traverse from and to 1000,1000: N 100, E 100, S 100.06, W 99.92 ends at 1000.08,
    ''' 999.94, a misclosure of 0.08 east and -0.06 north (0.100, S 53°07'48" E) on 399.98: one part
    ''' in 4000.
    ''' </summary>
    Private Shared Sub Square(ByVal d As DialogBase)
        ' The POB and the closing point, whose X and Y go in rows 3 and 4 of column 1, are both
        ' 1000,1000, so any gap at the end of the four legs is misclosure.
        T.TypePOB(d, "1000", "1000")
        T.TypePoint(d, 3, 1, "1000")
        T.TypePoint(d, 4, 1, "1000")
        ' The lengths sum to 100 + 100 + 100.06 + 99.92 = 399.98, the total that the report prints
        ' and the compass corrections divide by.
        T.AddLeg(d, "Line", "N", "100")
        T.AddLeg(d, "Line", "E", "100")
        T.AddLeg(d, "Line", "S", "100.06")
        T.AddLeg(d, "Line", "W", "99.92")
    End Sub

    <Fact>
    Public Sub Check_shows_the_closure_and_adjustment_report()
        Session.Open("traverse.txt")
        Dim report As String = ""
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    Square(d)
                    ' Index 1 is the compass rule, as the report title asserted below requires.
                    ' Check then opens the report form, which the next InForm handles.
                    d.AdjustementDropDownList.SelectedIndex = 1
                    d.CheckButton.PerformClick()
                End Sub),
            InForm(Of TraverseReports)(
                Sub(r)
                    ' The text is copied out before the form closes, so the assertions after the
                    ' run still have it.
                    report = r.TxtOutput.Text
                    r.Close()
                End Sub),
            T.Closing())
        Assert.StartsWith("Traverse Report" & vbCrLf, report)
        For Each title In {"Closure", "Traverse Control", "Input Data", "Traverse Data", "Traverse Adjustment: Compass Rule"}
            Assert.Contains(vbCrLf & title & vbCrLf, report)
        Next
        Assert.Matches("Total Traverse Length +399\.980", report)
        Assert.Matches("Error in Closure +0\.100", report)
        ' 399.98 / 0.100 = 3999.8, printed rounded as 4000.
        Assert.Matches("Closure is one part in +4000", report)
        Assert.Matches("Error in North\(Y\) +-0\.060", report)
        Assert.Matches("Error in East\(X\) +0\.080", report)
        ' atan(0.08 / 0.06) = 53.130° = 53°07'48". The north error is negative and the east error
        ' positive, hence S...E.
        Assert.Matches("Direction of Error +S 53°07'48"" E", report)
        ' The adjusted end of side 1: 0 + 0.08*100/399.98 west, 100 + 0.06*100/399.98 north.
        Assert.Matches(" 4 +[^\r]* 1000\.000 +1000\.000\r", report)
        ' North comes before east: 1100 + 0.015 = 1100.015, and 1000 - 0.020 = 999.980.
        Assert.Matches(" 1 +[^\r]* 1100\.015 +999\.980\r", report)
        ' Adjusted side 4 runs 31" clockwise of its recorded W: the difference keeps its sign.
        Assert.Matches(" 4 +N 89°59'29"" W +[^\r]* -0°00'31"" ", report)
    End Sub

    <Fact>
    Public Sub Compass_transit_and_Crandall_rules_give_the_hand_computed_corrections()
        Session.Open("traverse.txt")
        ' Each list takes one correction vector per leg, in side order, for its rule.
        Dim compass, transit, crandall As New List(Of Vector3d)
        Dim closes As New List(Of Point3d)
        Dim directions As New List(Of Double)
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    Square(d)
                    ' Changing the selected index alone re-runs the adjustment. Indices 1, 2 and 3
                    ' must give compass, transit and Crandall in that order for the assertions
                    ' below to hold.
                    For Each m In {1, 2, 3}
                        d.AdjustementDropDownList.SelectedIndex = m
                        Dim l = If(m = 1, compass, If(m = 2, transit, crandall))
                        For i = 1 To 4 : l.Add(T.Leg(d, i).deltaVec) : Next
                        ' Side 4's adjusted end, which must land back on the closing point
                        ' whatever the rule.
                        closes.Add(T.Leg(d, 4).ePtA)
                    Next
                    For i = 1 To 4
                        Dim leg = T.Leg(d, i)
                        ' Read after the last rule chosen (Crandall). This is the angle between
                        ' each adjusted vector and the recorded one, and every one must be zero.
                        directions.Add(leg.vecA.GetAngleTo(leg.Vector()))
                    Next
                    ' Side 2 is held and compass is chosen again. The held side's correction goes
                    ' in as compass(4), a fifth entry.
                    T.Leg(d, 2).bHoldSide = True
                    d.AdjustementDropDownList.SelectedIndex = 1
                    compass.Add(T.Leg(d, 2).deltaVec)
                    closes.Add(T.Leg(d, 4).ePtA)
                    d.CloseButton.PerformClick()
                End Sub))
        ' Compass: -error * L / 399.98.
        Assert.Equal(-0.08 * 100 / 399.98, compass(0).X, 6)
        ' Side 1 runs north 100, so it takes 0.06 × 100 / 399.98 ≈ 0.0150 north, opposite in sign
        ' to the -0.06 error.
        Assert.Equal(0.06 * 100 / 399.98, compass(0).Y, 6)
        Assert.Equal(0.06 * 100.06 / 399.98, compass(2).Y, 6)
        ' Transit: east errors by |dE| / 199.92, north errors by |dN| / 200.06.
        Assert.Equal(0, transit(0).X, 9)
        ' Side 1 has no east part, so it takes no east correction. Its north share uses 100 +
        ' 100.06 = 200.06, the sum of the north-south components.
        Assert.Equal(0.06 * 100 / 200.06, transit(0).Y, 6)
        ' The east-west components sum to 100 + 99.92 = 199.92, so side 2 takes 0.08 × 100 /
        ' 199.92 ≈ 0.0400 west.
        Assert.Equal(-0.08 * 100 / 199.92, transit(1).X, 6)
        Assert.Equal(0, transit(1).Y, 9)
        ' Crandall holds every direction: N-S sides take the north error, E-W sides the east.
        Assert.Equal(0.06 * 100 / 200.06, crandall(0).Y, 6)
        Assert.Equal(-0.08 * 100 / 199.92, crandall(1).X, 6)
        For Each a In directions : Assert.Equal(0, a, 9) : Next
        ' Every rule closes on the POC; a held side takes no correction.
        For Each p In closes : T.Near(1000, 1000, p) : Next
        Assert.Equal(0, compass(4).Length, 9)
    End Sub

    <Fact>
    Public Sub Rotate_and_scale_puts_the_end_on_the_known_line()
        Session.Open("traverse.txt")
        Dim ends(2) As Point3d
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    T.TypePOB(d, "1000", "1000")
                    T.TypePoint(d, 3, 1, "1000")
                    ' The legs end at 1100,1100, 141.42 from the POB, but the closing point is
                    ' 1000,1200, 200 away.
                    T.TypePoint(d, 4, 1, "1200")
                    T.AddLeg(d, "Line", "E", "100")
                    T.AddLeg(d, "Line", "N", "100")
                    ' Index 4 selects rotate and scale. The adjusted ends are read right after the
                    ' selection changes.
                    d.AdjustementDropDownList.SelectedIndex = 4
                    For i = 1 To 2 : ends(i) = T.Leg(d, i).ePtA : Next
                    d.CloseButton.PerformClick()
                End Sub))
        ' 1100,1100 is turned 45° and scaled by 200 / 141.42 about the POB onto 1000,1200.
        T.Near(1100, 1100, ends(1))
        T.Near(1000, 1200, ends(2))
    End Sub

    <Fact>
    Public Sub An_unknown_distance_and_an_unknown_direction_are_solved()
        Session.Open("traverse.txt")
        Dim length, direction As Double
        Dim solved As Point3d
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    T.TypePOB(d, "1000", "1000")
                    T.TypePoint(d, 3, 1, "1000")
                    T.TypePoint(d, 4, 1, "1000")
                    T.AddLeg(d, "Line", "N", "100")
                    ' A "U" cell marks that value as unknown. With side 2's distance and side 4's
                    ' direction both unknown, the drop-down switches to Calculate Unknowns.
                    T.AddLeg(d, "Line", "E", "U")
                    T.AddLeg(d, "Line", "S", "50")
                    T.AddLeg(d, "Line", "U", "80")
                    Assert.Equal("Calculate Unknowns", d.AdjustementDropDownList.Text)
                    length = T.Leg(d, 2).Length
                    direction = T.Leg(d, 4).dDirection
                    solved = T.Leg(d, 3).ePt
                    d.CloseButton.PerformClick()
                End Sub))
        ' Side 4 closes from 1000+L,1050 back to the POB with 80: L = sqrt(80² - 50²).
        Assert.Equal(Math.Sqrt(3900), length, 6)
        T.Near(1000 + Math.Sqrt(3900), 1050, solved)
        ' From 1062.45,1050 back to 1000,1000 the vector is (-62.45, -50). Counter-clockwise from
        ' east that is π + atan2(50, 62.45) ≈ 218.7°.
        Assert.Equal(Math.PI + Math.Atan2(50, Math.Sqrt(3900)), direction, 6)
    End Sub

    <Fact>
    Public Sub Two_unknown_distances_or_two_unknown_directions_are_solved()
        Session.Open("traverse.txt")
        Dim found As New List(Of Point3d)
        Dim legs = {({"N", "U"}), ({"E", "U"}), ({"U", "100"}), ({"U", "100"})}
        Session.Run("TraverseTool", {},
            InForm(Of DialogBase)(
                Sub(d)
                    ' The first pass has two unknown distances (legs 0 and 1), the second two
                    ' unknown directions (legs 2 and 3). New and the row clear keep the passes
                    ' apart.
                    For Each pair In {({0, 1}), ({2, 3})}
                        d.NewButton.PerformClick()
                        T.TypePOB(d, "1000", "1000")
                        T.TypePoint(d, 3, 1, "1000")
                        T.TypePoint(d, 4, 1, "1000")
                        For Each i In pair : T.AddLeg(d, "Line", legs(i)(0), legs(i)(1)) : Next
                        ' 141.4213562 ≈ 100√2, so S45W runs from 1100,1100 back to the POB.
                        T.AddLeg(d, "Line", "S45W", "141.4213562")
                        found.Add(T.Leg(d, 1).ePt)
                        found.Add(T.Leg(d, 2).ePt)
                        d.gridTraverseData.Rows.Clear()
                    Next
                    d.CloseButton.PerformClick()
                End Sub))
        ' N U and E U: 100 each. U 100 and U 100: north then east (the other solution is east then north).
        T.Near(1000, 1100, found(0))
        T.Near(1100, 1100, found(1))
        T.Near(1000, 1100, found(2))
        T.Near(1100, 1100, found(3))
    End Sub
End Class
