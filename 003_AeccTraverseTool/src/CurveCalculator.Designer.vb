<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurveCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CurveCalculator))
        Me.OKButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.DeltaHold = New System.Windows.Forms.RadioButton
        Me.RadiusHold = New System.Windows.Forms.RadioButton
        Me.DeltaText = New System.Windows.Forms.TextBox
        Me.RadiusText = New System.Windows.Forms.TextBox
        Me.CurvatureText = New System.Windows.Forms.TextBox
        Me.ArcLengthText = New System.Windows.Forms.TextBox
        Me.ChordText = New System.Windows.Forms.TextBox
        Me.TangentText = New System.Windows.Forms.TextBox
        Me.ExtText = New System.Windows.Forms.TextBox
        Me.MidText = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.CurvatureDropDown = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(135, 220)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(216, 220)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "Cancel"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DeltaHold
        '
        Me.DeltaHold.AutoSize = True
        Me.DeltaHold.Location = New System.Drawing.Point(300, 13)
        Me.DeltaHold.Name = "DeltaHold"
        Me.DeltaHold.Size = New System.Drawing.Size(105, 17)
        Me.DeltaHold.TabIndex = 3
        Me.DeltaHold.TabStop = True
        Me.DeltaHold.Text = "Hold Delta Angle"
        Me.DeltaHold.UseVisualStyleBackColor = True
        '
        'RadiusHold
        '
        Me.RadiusHold.Location = New System.Drawing.Point(300, 40)
        Me.RadiusHold.Name = "RadiusHold"
        Me.RadiusHold.Size = New System.Drawing.Size(105, 40)
        Me.RadiusHold.TabIndex = 4
        Me.RadiusHold.TabStop = True
        Me.RadiusHold.Text = "Hold Radius / Curvature"
        Me.RadiusHold.UseVisualStyleBackColor = True
        '
        'DeltaText
        '
        Me.DeltaText.Location = New System.Drawing.Point(194, 12)
        Me.DeltaText.Name = "DeltaText"
        Me.DeltaText.Size = New System.Drawing.Size(100, 20)
        Me.DeltaText.TabIndex = 6
        '
        'RadiusText
        '
        Me.RadiusText.Location = New System.Drawing.Point(194, 38)
        Me.RadiusText.Name = "RadiusText"
        Me.RadiusText.Size = New System.Drawing.Size(100, 20)
        Me.RadiusText.TabIndex = 7
        '
        'CurvatureText
        '
        Me.CurvatureText.Location = New System.Drawing.Point(194, 64)
        Me.CurvatureText.Name = "CurvatureText"
        Me.CurvatureText.Size = New System.Drawing.Size(100, 20)
        Me.CurvatureText.TabIndex = 8
        '
        'ArcLengthText
        '
        Me.ArcLengthText.Location = New System.Drawing.Point(194, 90)
        Me.ArcLengthText.Name = "ArcLengthText"
        Me.ArcLengthText.Size = New System.Drawing.Size(100, 20)
        Me.ArcLengthText.TabIndex = 9
        '
        'ChordText
        '
        Me.ChordText.Location = New System.Drawing.Point(194, 116)
        Me.ChordText.Name = "ChordText"
        Me.ChordText.Size = New System.Drawing.Size(100, 20)
        Me.ChordText.TabIndex = 10
        '
        'TangentText
        '
        Me.TangentText.Location = New System.Drawing.Point(194, 142)
        Me.TangentText.Name = "TangentText"
        Me.TangentText.Size = New System.Drawing.Size(100, 20)
        Me.TangentText.TabIndex = 11
        '
        'ExtText
        '
        Me.ExtText.Location = New System.Drawing.Point(194, 168)
        Me.ExtText.Name = "ExtText"
        Me.ExtText.Size = New System.Drawing.Size(100, 20)
        Me.ExtText.TabIndex = 12
        '
        'MidText
        '
        Me.MidText.Location = New System.Drawing.Point(194, 194)
        Me.MidText.Name = "MidText"
        Me.MidText.Size = New System.Drawing.Size(100, 20)
        Me.MidText.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(88, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 15)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Delta Angle"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(126, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Arc Length"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(84, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Chord Distance"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(59, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(129, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Tangent Distance"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(42, 171)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(146, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Extenal Secant Distance"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(45, 197)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(143, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Mid-Ordinate Distance"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(126, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(0, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(126, 40)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Radius"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CurvatureDropDown
        '
        Me.CurvatureDropDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CurvatureDropDown.FormattingEnabled = True
        Me.CurvatureDropDown.Items.AddRange(New Object() {"Degree of Curvature (Arc)", "Degree of Curvature (Chord)"})
        Me.CurvatureDropDown.Location = New System.Drawing.Point(12, 63)
        Me.CurvatureDropDown.Name = "CurvatureDropDown"
        Me.CurvatureDropDown.Size = New System.Drawing.Size(176, 21)
        Me.CurvatureDropDown.TabIndex = 26
        '
        'CurveCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 254)
        Me.Controls.Add(Me.CurvatureDropDown)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MidText)
        Me.Controls.Add(Me.ExtText)
        Me.Controls.Add(Me.TangentText)
        Me.Controls.Add(Me.ChordText)
        Me.Controls.Add(Me.ArcLengthText)
        Me.Controls.Add(Me.CurvatureText)
        Me.Controls.Add(Me.RadiusText)
        Me.Controls.Add(Me.DeltaText)
        Me.Controls.Add(Me.RadiusHold)
        Me.Controls.Add(Me.DeltaHold)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.OKButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CurveCalculator"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Traverse Tool - Curve Calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents DeltaHold As System.Windows.Forms.RadioButton
    Friend WithEvents RadiusHold As System.Windows.Forms.RadioButton
    Friend WithEvents DeltaText As System.Windows.Forms.TextBox
    Friend WithEvents RadiusText As System.Windows.Forms.TextBox
    Friend WithEvents CurvatureText As System.Windows.Forms.TextBox
    Friend WithEvents ArcLengthText As System.Windows.Forms.TextBox
    Friend WithEvents ChordText As System.Windows.Forms.TextBox
    Friend WithEvents TangentText As System.Windows.Forms.TextBox
    Friend WithEvents ExtText As System.Windows.Forms.TextBox
    Friend WithEvents MidText As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CurvatureDropDown As System.Windows.Forms.ComboBox
End Class
