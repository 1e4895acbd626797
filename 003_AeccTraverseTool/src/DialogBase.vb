' Declares the designer-generated half of a Windows Forms dialog. It holds the dialog's component
' container and Dispose override, a progress bar, grid columns, menu items, separators and toolbar
' buttons. It also holds per-dialog state fields (a scale factor, a rotation angle, a file name, a
' clearing flag, references to a report form, a settings form and a traverse) and shared format
' and mode settings.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Imports System.Windows.Interop
Imports System.Runtime.InteropServices

Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices.Automation

Imports System.Windows.Forms.ComponentModel.Com2Interop


Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop


Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors


Imports Autodesk.Civil.Land
Imports Autodesk.Civil.DatabaseServices

Imports Autodesk.Civil.ApplicationServices

Imports Autodesk.Gis.Map.ObjectData
Imports Autodesk.Gis.Map.Project

Imports Autodesk.Aec.PropertyData
Imports Autodesk.Aec.PropertyData.DatabaseServices

Imports Autodesk.Aec.Interop.Land
Imports Autodesk.Aec.ApplicationServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogBase
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form release its window and controls even if disposing
        ' the component container throws.
        Try
            ' Components are released only on an explicit dispose, when disposing is True, and
            ' only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    ''' <summary>
    ''' The text columns hold editable cell text. The image columns show a picture in each row, and
    ''' the check box column gives each row a true or false value.
    ''' </summary>
    Friend WithEvents TraverseControlLabel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PointNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PointPoint As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents EastingColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NorthingColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PickLocation As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ScaleCheckBox As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Direction1Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PickDir1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Direction2Column As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PickDir2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ZoomInDrawingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PanButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpdatePolyline As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Both Doubles start at 0.0 until code assigns them.
    ''' </summary>
    Private g_dblScaleFactor As Double
    Private g_dblRotationAngle As Double

    Private g_txtTrvFilename As String

    ''' <summary>
    ''' Starts as False.
    ''' </summary>
    Private g_bClearing As Boolean

    ''' <summary>
    ''' Each dialog instance keeps its own reference to a report form and a settings form, and these
    ''' start as Nothing.
    ''' </summary>
    Private g_reportForm As TraverseReports

    Private g_settingsForm As SettingsForm

    ''' <summary>
    ''' Public, so any code holding the dialog can read or replace its traverse.
    ''' </summary>
    Public g_Traverse As Traverse

    ''' <summary>
    ''' Shared fields belong to the type, so one value applies to every DialogBase instance. The
    ''' strings start as Nothing and the integers start at 0.
    ''' </summary>
    Public Shared g_sCoordFormat As String
    Public Shared g_sDistFormat As String

    Public Shared g_iDirection As Integer
    Public Shared g_iAngle As Integer

End Class
