' Computes the elements of a circular curve (central angle, radius, tangent, arc length, chord,
' external, middle ordinate and degree of curvature) on a form where editing any one field solves
' for the rest. Delta and radius are the two governing values kept in fields. Every other entry is
' first turned into whichever of them is not held, and then FillText recomputes all derived
' quantities from those two and rewrites every text box. The DeltaHold and RadiusHold radio
' buttons choose the held value, and RadioStatus copies that choice into bDelta, which each solver
' reads. A field recomputes when Enter is pressed in it or when it loses focus.
Imports Autodesk.AutoCAD.Runtime

Public Class CurveCalculator
    ''' <summary>
    ''' When True, delta stays fixed, so edits to arc, chord, tangent, external or middle ordinate
    ''' solve for radius. When False, radius stays fixed and delta is solved instead.
    ''' </summary>
    Dim bDelta As Boolean = True
    ''' <summary>
    ''' The central angle is held in radians, as the Math trig calls and arc = radius × delta
    ''' require; degrees appear only in the text box.
    ''' </summary>
    Dim dDelta As Double = 0.0
    Dim dRadius As Double = 0.0
    Dim dTangent As Double = 0.0
    Dim dArcLen As Double = 0.0
    Dim dChordLen As Double = 0.0
    Dim dDocArc As Double = 0.0
    Dim dDocChord As Double = 0.0
    Dim dExternal As Double = 0.0
    Dim dMidOrd As Double = 0.0

    ''' <summary>
    ''' Runs FillText with zero radius and delta. Double division by zero gives infinity or NaN
    ''' rather than an exception, so the degree-of-curvature values come out non-finite instead of
    ''' failing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Try
            CurvatureDropDown.SelectedIndex = 0
            DeltaHold.Checked = True
            RadioStatus()
            FillText()
        Catch ex As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets the hold mode first so the matching solver sees the right bDelta. It then writes the
    ''' value into the delta or radius box and recomputes as if the user had typed it.
    ''' </summary>
    Public Sub ImportData(ByVal sVal As String, ByVal bDelta As Boolean)
        DeltaHold.Checked = bDelta
        RadiusHold.Checked = Not bDelta
        RadioStatus()
        If bDelta = True Then
            DeltaText.Text = sVal
            DeltaTextChanged()
        Else
            RadiusText.Text = sVal
            RadiusTextChange()
        End If
    End Sub

    Private Sub FillText()
        Try
            Dim sDelta As String = Converter.AngleToString(dDelta, AngularUnitFormat.Degrees, DialogBase.g_formatAnglePrec)
            ' Example with radius 100 and delta 90° (π/2): arc 157.0796, tangent 100, chord
            ' 141.4214, external 41.4214 and middle ordinate 29.2893.
            dArcLen = dRadius * dDelta
            dTangent = dRadius * Math.Tan(dDelta / 2.0)
            dChordLen = 2 * dRadius * Math.Sin(dDelta / 2.0)
            dExternal = dRadius * ((1 / Math.Cos(dDelta / 2.0)) - 1.0)
            dMidOrd = dRadius * (1.0 - Math.Cos(dDelta / 2.0))
            ' Arc definition, where a 100-unit arc subtends D degrees: D = 36000 / (2πR), so
            ' radius 100 gives 57.2958.
            dDocArc = 360 * 100 / (Math.PI * 2 * dRadius)
            ' Chord definition: a 100-unit chord subtends D degrees, so D = 2 asin(50 / R).
            dDocChord = 2.0 * Math.Asin(50.0 / dRadius) * 180.0 / Math.PI
            DeltaText.Text = sDelta
            RadiusText.Text = dRadius.ToString("0.0000")
            TangentText.Text = dTangent.ToString("0.0000")
            ArcLengthText.Text = dArcLen.ToString("0.0000")
            ChordText.Text = dChordLen.ToString("0.0000")
            ' Index 0 shows the arc-definition degree of curvature and any other index shows the
            ' chord definition; CurveatureText reads the same index to pick the inverse formula.
            If CurvatureDropDown.SelectedIndex = 0 Then
                CurvatureText.Text = dDocArc.ToString("0.0000")
            Else
                CurvatureText.Text = dDocChord.ToString("0.0000")
            End If
            ExtText.Text = dExternal.ToString("0.0000")
            MidText.Text = dMidOrd.ToString("0.0000")
        Catch ex As System.Exception
            Utilities.PrintError("FillGrid")
        End Try
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

    End Sub

    Private Sub DeltaHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeltaHold.CheckedChanged
        RadioStatus()
    End Sub

    Private Sub RadiusHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadiusHold.CheckedChanged
        RadioStatus()
    End Sub

    ''' <summary>
    ''' Resets all three boxes to regular weight and then bolds the held quantity. Radius hold also
    ''' bolds curvature, because curvature is a direct function of radius.
    ''' </summary>
    Private Sub RadioStatus()
        DeltaText.Font = New System.Drawing.Font(DeltaText.Font, FontStyle.Regular)
        RadiusText.Font = New System.Drawing.Font(DeltaText.Font, FontStyle.Regular)
        CurvatureText.Font = New System.Drawing.Font(DeltaText.Font, FontStyle.Regular)
        If DeltaHold.Checked Then
            DeltaText.Font = New System.Drawing.Font(DeltaText.Font, FontStyle.Bold)
            bDelta = True
        ElseIf RadiusHold.Checked Then
            RadiusText.Font = New System.Drawing.Font(DeltaText.Font, FontStyle.Bold)
            CurvatureText.Font = New System.Drawing.Font(DeltaText.Font, FontStyle.Bold)
            bDelta = False
        End If
    End Sub

    Private Sub DeltaText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DeltaText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            DeltaTextChanged()
        End If
    End Sub

    Private Sub DeltaText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaText.Leave
        DeltaTextChanged()
    End Sub
    Private Sub DeltaTextChanged()
        Try
            ' IsNumeric guards the implicit string-to-Double conversion. Non-numeric text is
            ' ignored silently and the other fields stay as they were.
            If IsNumeric(DeltaText.Text) = True Then
                dDelta = DeltaText.Text()
                ' Converter.StringToAngle parses the text as degrees and yields radians, which is
                ' the unit every formula here expects.
                dDelta = Converter.StringToAngle(DeltaText.Text, AngularUnitFormat.Degrees)
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("deltaAngle")
        End Try
    End Sub

    Private Sub RadiusText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadiusText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            RadiusTextChange()
        End If
    End Sub

    Private Sub RadiusText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadiusText.Leave
        RadiusTextChange()
    End Sub
    Private Sub RadiusTextChange()

        Try
            If IsNumeric(RadiusText.Text) = True Then
                ' Only the radius changes, and delta keeps its current value, so all derived
                ' lengths scale with the new radius.
                dRadius = RadiusText.Text
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("radius")
        End Try

    End Sub

    Private Sub CurvatureText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CurvatureText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            CurveatureText()
        End If
    End Sub

    Private Sub CurvatureText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurvatureText.Leave
        CurveatureText()
    End Sub
    Private Sub CurveatureText()
        If IsNumeric(CurvatureText.Text) = True Then
            If CurvatureDropDown.SelectedIndex = 1 Then
                Try
                    dDocChord = CurvatureText.Text
                    ' Inverts the chord definition: R = 50 / sin(D/2), so D = 60 gives R = 100.
                    ' Abs keeps the radius positive for a negative entry.
                    dRadius = Math.Abs(50.0 / Math.Sin(dDocChord * Math.PI / 180.0 / 2.0))
                    FillText()
                Catch ex As System.Exception
                    Utilities.PrintError("DegreeChord")
                End Try
            Else
                Try
                    dDocArc = CurvatureText.Text
                    ' Inverts the arc definition: R = 36000 / (2πD), so D = 57.2958 gives R = 100.
                    dRadius = 360 * 100 / (Math.PI * 2 * dDocArc)
                    FillText()
                Catch ex As System.Exception
                    Utilities.PrintError("DegreeArc")
                End Try
            End If
        End If
    End Sub

    Private Sub ArcLengthText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ArcLengthText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            ArcLength()
        End If
    End Sub

    Private Sub ArcLengthText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArcLengthText.Leave
        ArcLength()
    End Sub

    Private Sub ArcLength()

        Try
            If IsNumeric(ArcLengthText.Text) = True Then
                dArcLen = ArcLengthText.Text
                ' Example with delta 90° held: an arc length of 314.1593 gives radius 314.1593 /
                ' 1.5708 = 200. A held delta of zero yields infinity or NaN, not an exception.
                If bDelta = True Then
                    dRadius = dArcLen / dDelta
                Else
                    dDelta = dArcLen / dRadius
                End If
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("ArcDistance")
        End Try

    End Sub

    Private Sub ChordText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChordText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            ChordTextChanged()
        End If
    End Sub

    Private Sub ChordText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordText.Leave
        ChordTextChanged()
    End Sub
    Private Sub ChordTextChanged()

        Try
            If IsNumeric(ChordText.Text) = True Then
                dChordLen = ChordText.Text
                If bDelta = True Then
                    ' From chord = 2R sin(Δ/2). With delta 90°, a chord of 141.4214 gives radius
                    ' 100.
                    dRadius = dChordLen / (2 * Math.Sin(dDelta / 2.0))
                Else
                    ' From Δ = 2 asin(c / 2R). A chord longer than the diameter makes Asin return
                    ' NaN.
                    dDelta = 2 * Math.Asin(dChordLen / 2.0 / dRadius)
                End If
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("ChordDist")
        End Try

    End Sub

    Private Sub TangentText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TangentText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            TangentTextChange()
        End If
    End Sub

    Private Sub TangentText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TangentText.Leave
        TangentTextChange()
    End Sub
    Private Sub TangentTextChange()

        Try
            If IsNumeric(TangentText.Text) = True Then
                dTangent = TangentText.Text
                If bDelta = True Then
                    ' From T = R tan(Δ/2). With delta 90°, a tangent of 100 gives radius 100.
                    dRadius = dTangent / Math.Tan(dDelta / 2.0)
                Else
                    ' Atan accepts any ratio, so every tangent length yields a delta below 180°.
                    dDelta = 2 * Math.Atan(dTangent / dRadius)
                End If
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("TangentDistance")
        End Try

    End Sub

    Private Sub ExtText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ExtText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            ExtTextChanged()
        End If

    End Sub

    Private Sub ExtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtText.Leave
        ExtTextChanged()
    End Sub
    Private Sub ExtTextChanged()
        Try
            If IsNumeric(ExtText.Text) = True Then
                dExternal = ExtText.Text
                If bDelta = True Then
                    ' From E = R (sec(Δ/2) − 1). With delta 90°, an external of 41.4214 gives
                    ' radius 100.
                    dRadius = dExternal / ((1 / Math.Cos(dDelta / 2.0)) - 1.0)
                Else
                    ' Rearranges sec(Δ/2) = 1 + E/R. A negative external larger than R makes the
                    ' Acos argument leave [−1, 1] and gives NaN.
                    dDelta = 2 * Math.Acos(1.0 / (1.0 + dExternal / dRadius))
                End If
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("ExternalDist")
        End Try

    End Sub

    Private Sub MidText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MidText.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            MidTextChanged()
        End If

    End Sub

    Private Sub MidText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MidText.Leave
        MidTextChanged()
    End Sub

    Private Sub MidTextChanged()
        Try
            If IsNumeric(MidText.Text) = True Then
                dMidOrd = MidText.Text
                If bDelta = True Then
                    ' From M = R (1 − cos(Δ/2)). With delta 90°, a middle ordinate of 29.2893
                    ' gives radius 100.
                    dRadius = dMidOrd / (1.0 - Math.Cos(dDelta / 2.0))
                Else
                    ' cos(Δ/2) = (R − M) / R. With radius 100 and M = 29.2893 this is 0.70711, so
                    ' delta is 90°. An M above 2R gives NaN.
                    dDelta = 2 * Math.Acos((dRadius - dMidOrd) / dRadius)
                End If
                FillText()
            End If
        Catch ex As System.Exception
            Utilities.PrintError("MidOrd")
        End Try

    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click

    End Sub
End Class
