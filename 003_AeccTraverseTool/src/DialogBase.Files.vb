' Handles the file side of the traverse dialog: building the dialog, clearing it, and saving and
' loading traverse files. The constructor creates the helper forms and the Traverse object before
' it calls ClearGrid, which erases the drawn traverse and resets the point, scale-rotate and leg
' grids. New, Open, Save and Save As all work through the filename in g_txtTrvFilename. The two
' file dialogs write the chosen path back into it by reference and retitle the form, Save prompts
' only while it is empty, and Open clears the grids before asking for a file. A chosen .trv file
' is parsed by ReadOldFile, which fills the grids line by line and then rebuilds through
' UpdateFullTraverse.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.ApplicationServices

Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    '||units for format menu
    Public Shared g_formatDist As String = ""

    ''' <summary>
    ''' Filled in the constructor from the settings form: the coordinate and distance formats take
    ''' the combo text, while the angle and direction precisions take the combo's selected index.
    ''' </summary>
    Public Shared g_formatCoordXY As String = ""
    Public Shared g_formatDirectionPrec As Integer = 1
    Public Shared g_formatAnglePrec As Integer = 1
    '||global mouse status
    Public g_bMouseClicked As Boolean = False
    Public g_bNewRow As Boolean = False
    '||keep track of last row index clicked on and the last column of the row clicked on
    Public g_iLastRow As Integer = 0
    Public g_iLastColumn As Integer = 0

    Public g_bSuspendUpdate As Boolean = False

    '||have changes been made to the dataridtraverse n will use to keep track of when to update the traverse object.
    Public g_bDataGridChanged As Boolean = False
    '||make an instance of the civil application settings
    Public Shared g_bUpdatePolyline As Boolean = False
    ''' <summary>
    ''' Shared, so every DialogBase instance sees the same value; the constructor resets it to
    ''' Nothing each time a dialog is created.
    ''' </summary>
    Public Shared g_oidPolyline As ObjectId = Nothing
    '||constructor - instantiate object
    Public Sub New()

        Try
            '||required for windows form
            InitializeComponent()

            ' Create various Forms
            g_reportForm = New TraverseReports
            ' The format fields are read from this form's combos straight after it is created, so
            ' they hold whatever the combos show at that moment.
            g_settingsForm = New SettingsForm
            g_oidPolyline = Nothing
            g_formatCoordXY = g_settingsForm.cboCoordXY.Text
            g_formatDist = g_settingsForm.cboDistance.Text
            ' The selected index is stored as the precision, so the item order in cboAngle and
            ' cboDirection decides which precision each choice means.
            g_formatAnglePrec = g_settingsForm.cboAngle.SelectedIndex
            g_formatDirectionPrec = g_settingsForm.cboDirection.SelectedIndex
            gridTraverseData.RowHeadersWidth = 25

            ' Create the instance of the Traverse object
            g_Traverse = New Traverse
            g_Traverse.SetHost(Me)
            ' Set the Zoom to the preferred one
            ZoomDropDownList.DefaultItem = ZoomExtentsToolStripMenuItem
            ZoomDropDownList.Image = ZoomExtentsToolStripMenuItem.Image
            ZoomDropDownList.ToolTipText = ZoomExtentsToolStripMenuItem.ToolTipText

            ' Row 0 is the point of beginning and row 1 the point of closure, labelled in column
            ' 0; ClearGrid and ReadOldFile address them by these fixed indices, with columns 1, 3
            ' and 4 holding the point text and its X and Y.
            dataGridPoints.Rows.Add(2)
            ScaleRotateDataGridView.Rows.Add(1)
            ScaleRotateDataGridView_SetRowColor(Color.LightGray)
            dataGridPoints(0, 0).Value = My.Resources.AECCTRT_STR_POINT_OF_BEGINNING
            dataGridPoints(0, 1).Value = My.Resources.AECCTRT_STR_POINT_OF_CLOSURE
            dataGridPoints.CurrentCell = dataGridPoints(1, 0)


            '||clear drop down and set starting values
            ClearGrid()

            '||set default format for coordinate of first element
            Dim oCivilDoc As CivilDocument = CivilApplication.ActiveDocument
            ' Read after ClearGrid, so g_sCoordFormat, g_sDistFormat, g_iDirection and g_iAngle
            ' come from the active Civil document's ambient settings, separately from the
            ' settings-form values above.
            Dim oSettingsAmbient As Autodesk.Civil.Settings.SettingsAmbient = oCivilDoc.Settings.DrawingSettings.AmbientSettings
            g_sCoordFormat = Utilities.setPrecision(CType(oSettingsAmbient.Coordinate, Autodesk.Civil.Settings.SettingsAmbient.SettingsUnitlessNumber).Precision.Value)
            g_sDistFormat = Utilities.setPrecision(CType(oSettingsAmbient.Distance, Autodesk.Civil.Settings.SettingsAmbient.SettingsUnitlessNumber).Precision.Value)
            g_iDirection = CType(oSettingsAmbient.Direction, Autodesk.Civil.Settings.SettingsAmbient.SettingsUnitlessNumber).Precision.Value
            g_iAngle = CType(oSettingsAmbient.Angle, Autodesk.Civil.Settings.SettingsAmbient.SettingsUnitlessNumber).Precision.Value

        Catch
            Utilities.PrintError("error: new dialog base")
        End Try

    End Sub

    Private Sub DialogBase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '||when close traverse form, delete the polyline
        g_Traverse.EraseTraverse(False)
        ' Refreshes the drawing so the erased traverse disappears as the form closes.
        Application.UpdateScreen()

    End Sub

    Private Function FileSaveAsDialog(ByRef strTraverseFilename As String) As Boolean
        Dim msgReturn As MsgBoxResult

        ' The starting folder is the current traverse file's folder, else the drawing's folder,
        ' else c:\ when the drawing has never been saved and its Filename is empty.
        If strTraverseFilename <> "" Then
            Dim trvFile As New IO.FileInfo(strTraverseFilename.ToString)
            SaveFileDialog1.InitialDirectory = trvFile.DirectoryName
        Else
            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            If acDoc.Database.Filename = "" Then
                SaveFileDialog1.InitialDirectory = "c:\"
            Else
                Dim trvFile As New IO.FileInfo(acDoc.Database.Filename)
                SaveFileDialog1.InitialDirectory = trvFile.DirectoryName
            End If
        End If

        SaveFileDialog1.Filter = "Traverse X Files (*.trvx)|*.trvx|Traverse Files (*.trv)|*.trv"
        SaveFileDialog1.Title = My.Resources.AECCTRT_STR_TRAVERSE_TOOL
        SaveFileDialog1.AddExtension = True
        ' Preset to False so a cancelled dialog returns False and leaves the ByRef filename
        ' untouched.
        FileSaveAsDialog = False

        msgReturn = SaveFileDialog1.ShowDialog
        If msgReturn = DialogResult.OK Then
            ' On OK the path is written back through the ByRef argument, which both callers pass
            ' as g_txtTrvFilename, and the title shows only the file name, e.g. "Traverse Tool -
            ' site.trvx".
            strTraverseFilename = SaveFileDialog1.FileName.ToString
            Dim TfpFileName As New IO.FileInfo(strTraverseFilename)
            Me.Text = "Traverse Tool - " & TfpFileName.Name
            Return True
        End If

    End Function

    Private Sub SaveAsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsButton.Click

        ' Always prompts, even when a filename exists; nothing is saved if the user cancels.
        If FileSaveAsDialog(g_txtTrvFilename) Then


            g_Traverse.Save(g_txtTrvFilename)
        End If

    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        Try


            ' Only an unsaved traverse prompts for a path; after one successful save, later clicks
            ' write straight to the same file.
            If g_txtTrvFilename = "" Then
                If FileSaveAsDialog(g_txtTrvFilename) = False Then
                    Exit Sub
                End If
            End If

            g_Traverse.Save(g_txtTrvFilename)
        Catch
            Utilities.PrintError("save button")
        End Try

    End Sub

    Private Function FileOpenDialog(ByRef strTraverseFilename As String) As Boolean
        Dim msgReturn As MsgBoxResult

        OpenFileDialog1.Title = My.Resources.AECCTRT_STR_TRAVERSE_TOOL

        OpenFileDialog1.Filter = "Traverse X Files (*.trvx)|*.trvx|Traverse Files (*.trv)|*.trv"
        OpenFileDialog1.FileName = strTraverseFilename


        If strTraverseFilename <> "" Then
            Dim trvFile As New IO.FileInfo(strTraverseFilename.ToString)
            OpenFileDialog1.InitialDirectory = trvFile.DirectoryName
        Else
            Dim acDoc As Document = Application.DocumentManager.MdiActiveDocument
            ' An empty drawing Filename makes the FileInfo constructor throw, and the Catch falls
            ' back to c:\.
            Try
                Dim drawingFile As New IO.FileInfo(acDoc.Database.Filename)
                OpenFileDialog1.InitialDirectory = drawingFile.DirectoryName

            Catch
                OpenFileDialog1.InitialDirectory = "c:\"
            End Try
        End If

        OpenFileDialog1.Multiselect = False

        msgReturn = OpenFileDialog1.ShowDialog
        If msgReturn = DialogResult.OK Then
            strTraverseFilename = OpenFileDialog1.FileName.ToString
            Dim TfpFileName As New IO.FileInfo(strTraverseFilename)
            Me.Text = "Traverse Tool - " & TfpFileName.Name
            Return True
        End If

    End Function


    Private Sub ClearGrid()
        Try
            ' With the filename forgotten, the next Save prompts for a path.
            g_txtTrvFilename = ""
            ' g_bClearing is True only while the cells below are reset, and each EndEdit closes
            ' any open cell editor before that grid's cells are assigned.
            g_bClearing = True
            gridTraverseData.Rows.Clear()
            dataGridPoints.EndEdit()
            dataGridPoints(1, 0).Value = ""
            dataGridPoints(1, 1).Value = ""
            dataGridPoints(3, 0).Value = ""
            dataGridPoints(3, 1).Value = ""
            dataGridPoints(4, 0).Value = ""
            dataGridPoints(4, 1).Value = ""
            ScaleRotateDataGridView.EndEdit()
            ' Column 0 is a check box cleared to False, column 1 the scale reset to 1.000 and
            ' column 6 the rotation reset to 0.000000; columns 2 and 4 are blanked.
            ScaleRotateDataGridView(0, 0).Value = False
            ScaleRotateDataGridView(1, 0).Value = "1.000"
            ScaleRotateDataGridView(2, 0).Value = ""
            ScaleRotateDataGridView(4, 0).Value = ""
            ScaleRotateDataGridView(6, 0).Value = "0.000000"
            g_bClearing = False
            Me.Text = "Traverse Tool"

            ' The drawn traverse is erased and the traverse list refilled from 0 only after the
            ' grids are empty.
            g_Traverse.EraseTraverse(False)
            fillTraverseList(0)
        Catch
            Utilities.PrintError("error ClearGrid")
        End Try

    End Sub

    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click

        Try


            '||check if can erase existing rows
            If gridTraverseData.RowCount > 1 Then
                ' Any answer but Yes keeps all existing data.
                Dim bClearGrid As MsgBoxResult = MsgBox(My.Resources.AECCTRT_STR_EXISTING_DATA_LOST + vbCrLf + My.Resources.AECCTRT_STR_DO_YOU_CONTINUE, _
                    MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_NEW_TRAVERSE)

                If bClearGrid <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If
            ' Without legs there is nothing to lose: the points, scale and title are cleared at once.
            ClearGrid()
        Catch
            Utilities.PrintError("error new button")
        End Try

    End Sub

    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click

        ''open a dialog browse for the traverse file. if have existing traverse with filename, come here from previous db, so do not ask to clear grid and always open time

        Try

            Dim bClearGrid As MsgBoxResult = MsgBoxResult.No
            ' Asks only when there is something to lose: a current file name, or more than one row
            ' in the leg grid.
            If Trim(g_txtTrvFilename) <> "" OrElse gridTraverseData.RowCount > 1 Then

                bClearGrid = MsgBox(My.Resources.AECCTRT_STR_EXISTING_DATA_LOST + vbCrLf + My.Resources.AECCTRT_STR_DO_YOU_CONTINUE, _
                    MsgBoxStyle.YesNo, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)

                If bClearGrid <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
            End If

            ' Clearing happens before the file is chosen, so cancelling the dialog still leaves an
            ' empty traverse; because ClearGrid blanks g_txtTrvFilename, the dialog always starts
            ' in the drawing's folder.
            ClearGrid()

            '||get filename of trv file to open
            If Not FileOpenDialog(g_txtTrvFilename) Then
                g_reportForm.SetTxtOutput("Traverse Filename not given")
                Exit Sub
            End If

            '||get file type
            Dim TfpFileName As New IO.FileInfo(g_txtTrvFilename)
            ' Only the exact extension ".trv" goes to ReadOldFile; every other chosen file, .trvx
            ' included, goes to ReadNewFile.
            If TfpFileName.Extension = ".trv" Then
                ReadOldFile()
            Else
                ReadNewFile()
            End If
        Catch
            Utilities.PrintError("open file")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the older text layout: a header line containing Record, the beginning and closure
    ''' point names, the scale, two ignored lines, the rotation, then one quoted comma-separated
    ''' record per leg; errors outside the per-row Try reach the caller's Catch.
    ''' </summary>
    Private Sub ReadOldFile()
        ' Nothing gives the default Point3d (0,0,0); GetCogoPoint's result is compared with it, so
        ' only a point found away from the origin sets the POB or POC and fills its X and Y cells.
        Dim pEmpty As Point3d = Nothing
        Dim strType, strDirection, strDistance, strRadius As String
        Dim trvReader As IO.StreamReader
        Dim iRow As Integer
        Dim pPoint As Point3d
        Dim strLine As String = ""
        strType = ""
        strDirection = ""
        strDistance = ""
        strRadius = ""
        iRow = 0

        trvReader = IO.File.OpenText(g_txtTrvFilename)
        strLine = Utilities.ReadLine(trvReader)
        ' A file whose first line lacks Record is refused: the reader is closed and the filename
        ' cleared so a later Save prompts for a path.
        If Not strLine Like "*Record*" Then
            MsgBox(My.Resources.AECCTRT_STR_INVALID_FILE_FORMAT, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)
            trvReader.Close()
            g_txtTrvFilename = ""
            Exit Sub
        End If

        '||point of beginning
        strLine = Utilities.ReadLine(trvReader)
        dataGridPoints(1, 0).Value = strLine
        pPoint = Utilities.GetCogoPoint(strLine)
        If pPoint <> pEmpty Then
            g_Traverse.SetPOB(pPoint, strLine)
            ' Coordinates are formatted with g_formatCoordXY from the settings form, not
            ' g_sCoordFormat.
            dataGridPoints(3, 0).Value = g_Traverse.pPOB.X().ToString(g_formatCoordXY)
            dataGridPoints(4, 0).Value = g_Traverse.pPOB.Y().ToString(g_formatCoordXY)
        End If

        '||point of closure
        strLine = Utilities.ReadLine(trvReader)
        dataGridPoints(1, 1).Value = strLine
        pPoint = Utilities.GetCogoPoint(strLine)
        If pPoint <> pEmpty Then
            g_Traverse.SetPOC(pPoint, strLine)
            dataGridPoints(3, 1).Value = g_Traverse.pPOC.X().ToString(g_formatCoordXY)
            dataGridPoints(4, 1).Value = g_Traverse.pPOC.Y().ToString(g_formatCoordXY)
        End If

        '||scale
        strLine = Utilities.ReadLine(trvReader)
        ' A blank scale line loads as 1.000000; any other text goes into the cell as read.
        If Trim(strLine) = "" Then
            ScaleRotateDataGridView(1, 0).Value = "1.000000"
        Else
            ScaleRotateDataGridView(1, 0).Value = strLine
        End If

        ' These two lines are read and discarded.
        strLine = Utilities.ReadLine(trvReader)
        strLine = Utilities.ReadLine(trvReader)

        '||rotation
        strLine = Utilities.ReadLine(trvReader)
        ' Blank rotation text, or a zero such as "0.0", loads as a rotation of "0.000000". Any
        ' other text is copied into the cell unchanged.
        If Trim(strLine) = "" OrElse Trim(strLine).Trim("0"c, "."c) = "" Then
            ScaleRotateDataGridView(6, 0).Value = "0.000000"
        Else
            ScaleRotateDataGridView(6, 0).Value = strLine
        End If

        '||traverse rows
        Do While Not trvReader.EndOfStream
            Dim bCurve As Boolean = False
            Dim strRecord As String = trvReader.ReadLine()
            ' Quote-comma-quote separators become | and the remaining quotes are dropped, so
            ' "L","N10E","20.00","30" splits into L, N10E, 20.00 and 30; a comma inside a quoted
            ' field survives because only the quoted separator is replaced.
            strRecord = strRecord.Replace(""",""", "|")
            strRecord = strRecord.Replace("""", "")
            Dim arrFields() As String = Split(strRecord, "|")
            strType = arrFields(0)
            ' C, R and L all become Chord Curve, but only R and L set bCurve, so a C record's
            ' fourth field is handled like a line's; S becomes Side Shot, while H and any unknown
            ' code become Line.
            Select Case UCase(strType)
                Case "C"
                    strType = "Chord Curve"
                Case "R"
                    strType = "Chord Curve"
                    bCurve = True
                Case "L"
                    strType = "Chord Curve"
                    bCurve = True
                Case "H"
                    strType = "Line"
                Case "S"
                    strType = "Side Shot"
                Case Else
                    strType = "Line"
            End Select

            ' A record with a second field is read as direction, distance and radius from fields 1
            ' to 3; a single-field line gives empty values.
            If UBound(arrFields) > 0 Then
                strDirection = arrFields(1)
                strDistance = arrFields(2)
                strRadius = arrFields(3)
            Else
                strDirection = ""
                strDistance = ""
                strRadius = ""
            End If

            ' A line starting Version 3.2 ends the leg records: two more lines are read and
            ' discarded, and the rest of the file is ignored.
            If arrFields(0) Like "Version 3.2*" Then
                strLine = Utilities.ReadLine(trvReader)
                strLine = Utilities.ReadLine(trvReader)
                Exit Do
            End If

            ' Records with an empty direction add no row.
            If strDirection <> "" Then
                Try
                    iRow = gridTraverseData.Rows.Add()
                    gridTraverseData(0, iRow).Value = strType
                    gridTraverseData(1, iRow).Value = strDirection
                    gridTraverseData(2, iRow).Value = strDistance
                    If bCurve Then
                        ' A right curve turns clockwise: a negative radius.
                        gridTraverseData(3, iRow).Value = If(UCase(arrFields(0)) = "R", "-", "") & strRadius
                    Else
                        ' For non-curve rows the fourth field goes to column 5 instead, e.g.
                        ' "H","N10E","20","5" puts 5 in column 5 of a Line row.
                        gridTraverseData(5, iRow).Value = strRadius
                    End If
                Catch
                    ' A row that fails to fill reports invalid input, and the loop moves on to the
                    ' next record.
                    MsgBox(My.Resources.AECCTRT_STR_INVALID_INPUT, MsgBoxStyle.Critical, My.Resources.AECCTRT_STR_LOAD_TRAVERSE_FROM_FILE)
                End Try
            End If
        Loop

        g_reportForm.SetTxtOutput(" ")
        trvReader.Close()
        ' The grids are complete before UpdateFullTraverse(True) rebuilds the traverse and
        ' UpdateCellColor recolours the cells.
        UpdateFullTraverse(True)
        UpdateCellColor()
    End Sub
End Class
