Partial Class DialogBase
    Inherits System.Windows.Forms.Form

    Friend WithEvents GridDownButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridReverseButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridUpButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridCalculatorButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridPickPointsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents GridPickLocationsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ZoomDropDownList As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ZoomRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomExtentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dataGridPoints As EnterAsTabDataGrid
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents HoldColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewImageColumn3 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DescriptionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents gridTraverseData As NumberedDataGrid
    Friend WithEvents CodeColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents AngleColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DistanceColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RadiusColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DeltaColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsertMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DuplicateMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CreateFromPolyline As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TraverseToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveAsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SettingsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AdjustementDropDownList As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents AddTraverseAsPolylineButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ScaleRotateDataGridView As EnterAsTabDataGrid
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ExpandCollapseButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents AddCOGOPointsButton As System.Windows.Forms.ToolStripButton
End Class
