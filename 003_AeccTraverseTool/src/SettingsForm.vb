' Shows and edits the traverse tool's display options: the precision of coordinates, distances,
' directions and angles, the temporary-graphics colours, the draw flags and the layer names. The
' constructor takes precision from the active Civil drawing's ambient settings and copies it into
' My.Settings. It fills the colour buttons and check boxes from My.Settings, then fills the layer
' lists from the drawing's layer table. Each colour choice is held only in its button's BackColor
' until OKButton_Click converts it back to a colour index and saves everything. The close button
' reloads the precision lists and check boxes from My.Settings through LoadSettings.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Civil.ApplicationServices
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.Settings
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' Declares no fields: the pending choices live in the controls, and My.Settings holds the stored
''' values that the constructor, OKButton_Click and LoadSettings read and write.
''' </summary>
Friend Class SettingsForm

#Region "Methods"
  
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Dim clr As Autodesk.AutoCAD.Colors.Color
        ' Needs an active Civil document; if there is none, the property calls below fail, and the
        ' constructor has no Try to catch that.
        Dim corDoc As CivilDocument = CivilApplication.ActiveDocument
        Dim angleAccu, coordAccu, directionAccu, distAccu As Integer
        Dim ambient As SettingsAmbient = corDoc.Settings.DrawingSettings.AmbientSettings

        With ambient
            ' Each ambient property is cast to SettingsUnitlessNumber before its Precision is
            ' read, so a property of another type raises InvalidCastException here.
            coordAccu = CType(.Coordinate, SettingsAmbient.SettingsUnitlessNumber).Precision.Value
            distAccu = CType(.Distance, SettingsAmbient.SettingsUnitlessNumber).Precision.Value
            directionAccu = CType(.Direction, SettingsAmbient.SettingsUnitlessNumber).Precision.Value
            angleAccu = CType(.Angle, SettingsAmbient.SettingsUnitlessNumber).Precision.Value
        End With

        ' The drawing's precision replaces whatever was stored, so each opening of the form starts
        ' from the drawing's values. These assignments stay in memory until My.Settings.Save runs
        ' in OKButton_Click.
        My.Settings.iCoordAccu = CShort(coordAccu)
        My.Settings.iDistAccu = CShort(distAccu)
        My.Settings.iDirectionAccu = CShort(directionAccu)
        My.Settings.iAngleAccu = CShort(angleAccu)

        ' The precision value is used directly as the list index: a precision of 3 selects the
        ' fourth item. A value past the last item makes SelectedIndex throw
        ' ArgumentOutOfRangeException.
        cboCoordXY.SelectedIndex = coordAccu
        cboDistance.SelectedIndex = distAccu
        cboDirection.SelectedIndex = directionAccu
        cboAngle.SelectedIndex = angleAccu

        With My.Settings
            ' The settings hold AutoCAD colour indexes; ColorValue turns each one into a
            ' System.Drawing colour so the button can show it. For example, index 1 becomes the
            ' RGB colour AutoCAD uses for that index.
            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsTraverse)
            ColorButtonTraverse.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsSolution1)
            ColorButtonOption1.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsSolution2)
            ColorButtonOption2.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsSideShots)
            ColorButtonSideShots.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsChain)
            ColorButtonChain.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsPOB)
            ColorPOBButton.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsCurrentSide)
            ColorCurrentSideButton.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsPOC)
            ColorPOCButton.BackColor = clr.ColorValue

            clr = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, .TempGraphicsBalance)
            ColorButtonBalanced.BackColor = clr.ColorValue

            DrawChainCheckBox.Checked = .DrawChain
            TraverseCheckBox.Checked = .DrawTraverse
            SideShotCheckBox.Checked = .DrawSideShot
        End With

        ' Runs last, after the precision and colour controls are set, and catches its own errors,
        ' so a failure while reading layers still leaves a usable form.
        LoadLayers()
    End Sub

    ''' <summary>
    ''' Reverses the constructor's mapping: each button's RGB back colour is rebuilt as an AutoCAD
    ''' colour, and its ColorIndex is stored. The empty Catch swallows any exception, so settings
    ''' assigned before the failure stay changed in memory but are not saved.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            Dim clr As Autodesk.AutoCAD.Colors.Color

            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorButtonTraverse.BackColor.R, _
                ColorButtonTraverse.BackColor.G, ColorButtonTraverse.BackColor.B)
            My.Settings.TempGraphicsTraverse = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorButtonOption1.BackColor.R, _
                ColorButtonOption1.BackColor.G, ColorButtonOption1.BackColor.B)
            My.Settings.TempGraphicsSolution1 = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorButtonOption2.BackColor.R, _
                ColorButtonOption2.BackColor.G, ColorButtonOption2.BackColor.B)
            My.Settings.TempGraphicsSolution2 = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorButtonSideShots.BackColor.R, _
                ColorButtonSideShots.BackColor.G, ColorButtonSideShots.BackColor.B)
            My.Settings.TempGraphicsSideShots = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorButtonChain.BackColor.R, _
                ColorButtonChain.BackColor.G, ColorButtonChain.BackColor.B)
            My.Settings.TempGraphicsChain = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorPOBButton.BackColor.R, _
                ColorPOBButton.BackColor.G, ColorPOBButton.BackColor.B)
            My.Settings.TempGraphicsPOB = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorCurrentSideButton.BackColor.R, _
                ColorCurrentSideButton.BackColor.G, ColorCurrentSideButton.BackColor.B)
            My.Settings.TempGraphicsCurrentSide = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorPOCButton.BackColor.R, _
                ColorPOCButton.BackColor.G, ColorPOCButton.BackColor.B)
            My.Settings.TempGraphicsPOC = clr.ColorIndex
            clr = Autodesk.AutoCAD.Colors.Color.FromRgb(ColorButtonBalanced.BackColor.R, _
                ColorButtonBalanced.BackColor.G, ColorButtonBalanced.BackColor.B)
            My.Settings.TempGraphicsBalance = clr.ColorIndex

            ' SelectedIndex is -1 when a list has no selection, and that -1 would be stored as the
            ' precision.
            My.Settings.iCoordAccu = CShort(cboCoordXY.SelectedIndex)
            My.Settings.iDistAccu = CShort(cboDistance.SelectedIndex)
            My.Settings.iDirectionAccu = CShort(cboDirection.SelectedIndex)
            My.Settings.iAngleAccu = CShort(cboAngle.SelectedIndex)

            My.Settings.DrawChain = DrawChainCheckBox.Checked
            My.Settings.DrawTraverse = TraverseCheckBox.Checked
            My.Settings.DrawSideShot = SideShotCheckBox.Checked

            ' A layer name is overwritten only when a layer is selected. If the stored name
            ' matched no layer in LoadLayers, the list has no selection and the old name is kept.
            If ChainLayerCombo.SelectedItem IsNot Nothing Then My.Settings.ChainLayer = ChainLayerCombo.SelectedItem.ToString
            If TraverseLayerCombo.SelectedItem IsNot Nothing Then My.Settings.TraverseLayer = TraverseLayerCombo.SelectedItem.ToString
            If SideShotCombo.SelectedItem IsNot Nothing Then My.Settings.SideShotLayer = SideShotCombo.SelectedItem.ToString

            ' Mono writes a user setting that still holds its default as empty, so each is set to its own value first.
            For Each prop As System.Configuration.SettingsProperty In My.Settings.Properties
                My.Settings(prop.Name) = My.Settings(prop.Name)
            Next
            ' Saves the user settings, including the precision values the constructor copied from
            ' the drawing.
            My.Settings.Save()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Handles CloseButton despite its name. It restores only the precision lists and check boxes
    ''' from My.Settings, and those hold the drawing's precision or the last values saved with OK.
    ''' Colours and layer selections are not reset here.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Shared by every colour button. The AutoCAD colour dialog is limited to the index-colour tab,
    ''' so any colour it returns has an index for OKButton_Click to store. Cancelling the dialog
    ''' leaves the button's colour unchanged.
    ''' </summary>
    Private Sub SetColor(ByVal button As System.Windows.Forms.Control)
        Dim dlg As New Autodesk.AutoCAD.Windows.ColorDialog
        dlg.SetDialogTabs(Autodesk.AutoCAD.Windows.ColorDialog.ColorTabs.ACITab)
        Dim result As DialogResult = dlg.ShowDialog()
        If result = Windows.Forms.DialogResult.OK Then
            button.BackColor = dlg.Color.ColorValue
        End If
    End Sub

    ''' <summary>
    ''' Each colour handler passes its own button, so SetColor writes the new colour back onto the
    ''' button that was clicked.
    ''' </summary>
    Private Sub ColorButtonTraverse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorButtonTraverse.Click
        SetColor(ColorButtonTraverse)
    End Sub

    Private Sub ColorButtonOption1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorButtonOption1.Click
        SetColor(ColorButtonOption1)
    End Sub

    Private Sub ColorButtonOption2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorButtonOption2.Click
        SetColor(ColorButtonOption2)
    End Sub

    Private Sub ColorButtonSideShots_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorButtonSideShots.Click
        SetColor(ColorButtonSideShots)
    End Sub

    Private Sub ColorButtonChain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorButtonChain.Click
        SetColor(ColorButtonChain)
    End Sub

    Private Sub ColorPOBButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorPOBButton.Click
        SetColor(ColorPOBButton)
    End Sub

    Private Sub ColorPOCButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorPOCButton.Click
        SetColor(ColorPOCButton)
    End Sub

    Private Sub ColorCurrentSideButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorCurrentSideButton.Click
        SetColor(ColorCurrentSideButton)
    End Sub

    Private Sub ColorButtonBalanced_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorButtonBalanced.Click
        SetColor(ColorButtonBalanced)
    End Sub

    ''' <summary>
    ''' Reverses the OK handler's writes for the lists and check boxes. The first exception, such as
    ''' an out-of-range index, skips every later assignment without any message.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            cboCoordXY.SelectedIndex = My.Settings.iCoordAccu
            cboDistance.SelectedIndex = My.Settings.iDistAccu
            cboDirection.SelectedIndex = My.Settings.iDirectionAccu
            cboAngle.SelectedIndex = My.Settings.iAngleAccu

            DrawChainCheckBox.Checked = My.Settings.DrawChain
            TraverseCheckBox.Checked = My.Settings.DrawTraverse
            SideShotCheckBox.Checked = My.Settings.DrawSideShot

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Fills all three layer lists in one pass over the layer table. The counter i is each layer's
    ''' position, so an item's index equals i only while the lists start empty, which holds for the
    ''' single call from the constructor. For example, if the third layer's name equals the stored
    ''' chain layer, i is 2 and the third item is selected.
    ''' </summary>
    Private Sub LoadLayers()
        Try
            Dim dwgdoc As Autodesk.AutoCAD.ApplicationServices.DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager
            Dim acedt As Editor = dwgdoc.MdiActiveDocument.Editor
            Dim db As Database = dwgdoc.MdiActiveDocument.Database

            Dim chainLayer As String = My.Settings.ChainLayer
            Dim traverseLayer As String = My.Settings.TraverseLayer
            Dim sideshotLayer As String = My.Settings.SideShotLayer

            Dim lTRansManager As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
            ' Layers are only read, so ForRead is used; the Using block ends the transaction if an
            ' exception leaves the loop early.
            Using lTrans As Transaction = lTRansManager.StartTransaction()

                Dim layerTbl As LayerTable = CType(lTrans.GetObject(db.LayerTableId, OpenMode.ForRead, False), LayerTable)
                Dim layerids As New ObjectIdCollection
                Dim i As Integer = 0

                ' Open the Layer table record for read
                For Each layerID As ObjectId In layerTbl
                    Dim layerRecord As LayerTableRecord = CType(lTrans.GetObject(layerID, OpenMode.ForRead, False), LayerTableRecord)
                    ChainLayerCombo.Items.Add(layerRecord.Name.ToString)
                    ' Names are compared with = under the default Option Compare Binary, so a
                    ' stored name that differs only in letter case selects nothing.
                    If layerRecord.Name.ToString = chainLayer Then
                        ChainLayerCombo.SelectedIndex = i
                    End If

                    TraverseLayerCombo.Items.Add(layerRecord.Name.ToString())
                    If layerRecord.Name.ToString = traverseLayer Then
                        TraverseLayerCombo.SelectedIndex = i
                    End If

                    SideShotCombo.Items.Add(layerRecord.Name.ToString())
                    If layerRecord.Name.ToString = sideshotLayer Then
                        SideShotCombo.SelectedIndex = i
                    End If

                    ' Each record is disposed as soon as its name has been added to all three
                    ' lists.
                    layerRecord.Dispose()
                    i += 1
                Next

                ' Commit ends the read-only transaction normally.
                lTrans.Commit()
                lTrans.Dispose()
                lTRansManager.Dispose()
            End Using
        Catch
        End Try
    End Sub
#End Region

End Class
