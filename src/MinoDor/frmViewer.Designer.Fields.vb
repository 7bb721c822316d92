Namespace MinoDor
Partial Class frmViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared Friend WithEvents so any method with a Handles clause naming one of these fields
    ''' receives that control's events, and assigning a new control to a field moves those handlers
    ''' from the old control to the new one.
    ''' </summary>
    Friend WithEvents rbSurface As RadioButton
    Friend WithEvents rbPoints As RadioButton
    Friend WithEvents lblPerimLineThickness As Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum, so using it as a Double
    ''' or Integer needs an explicit conversion.
    ''' </summary>
    Friend WithEvents nudPerimLineThk As NumericUpDown
    Friend WithEvents lblPerimColor As Label
    Friend WithEvents btnPerimLineColor As Button
    Friend WithEvents lblPointCloudSize As Label
    Friend WithEvents nudPCloudPtSize As NumericUpDown
    Friend WithEvents lblPointCloudColor As Label
    Friend WithEvents btnPCloudColor As Button
    Friend WithEvents lblZScale As Label
    Friend WithEvents nudZScale As NumericUpDown
    Friend WithEvents cbShowPerim As CheckBox
    Friend WithEvents cbShowPCloud As CheckBox
    Friend WithEvents cbShowGrid As CheckBox
    Friend WithEvents tabPcloud As TabPage
    Friend WithEvents lblProbeConeSize As Label
    Friend WithEvents nudToolPct As NumericUpDown
    ''' <summary>
    ''' Each row of a DataGridView is a DataGridViewRow, and cell values come back typed as Object,
    ''' so they must be cast before use.
    ''' </summary>
    Friend WithEvents dgvLayers As DataGridView
    Friend WithEvents lblWcsSize As Label
    Friend WithEvents nudWCSSize As NumericUpDown
    Friend WithEvents updateTimer As Timer
    Friend WithEvents LabelZAxis As Label
    Friend WithEvents LabelYAxis As Label
    Friend WithEvents LabelXAxis As Label
    ''' <summary>
    ''' Separators raise no useful events and hold no state, so WithEvents on them only matters if
    ''' some handler names them.
    ''' </summary>
    Friend WithEvents tssAfterDisplay As ToolStripSeparator
    Friend WithEvents pnlViewport As Panel
    Friend WithEvents btnEStop As Button
    Friend WithEvents velocityTestButton As Button
    Friend WithEvents ClostItemsClearViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ssInfo As StatusStrip
    Friend WithEvents ToolStripStatusError As ToolStripStatusLabel
    Friend WithEvents tsLblPickInfo As ToolStripStatusLabel
    ''' <summary>
    ''' After ShowDialog returns DialogResult.OK, the chosen path is in FileName; on Cancel,
    ''' FileName keeps its previous value.
    ''' </summary>
    Friend WithEvents dlgXMLSettingsOpen As OpenFileDialog
    Friend WithEvents tsbPinTopmost As ToolStripButton
    Friend WithEvents tssAfterPin As ToolStripSeparator
    Friend WithEvents btnRefreshLayers As Button
    Friend WithEvents btnAddLayer As Button
    Friend WithEvents tsddView As ToolStripDropDownButton
    Friend WithEvents tsmTop As ToolStripMenuItem
    Friend WithEvents tsmFront As ToolStripMenuItem
    Friend WithEvents tsmRight As ToolStripMenuItem
    Friend WithEvents tsmISO As ToolStripMenuItem
    Friend WithEvents mnuIsometric2 As ToolStripMenuItem
    Friend WithEvents tssAfterView As ToolStripSeparator
    Friend WithEvents tsbFit As ToolStripButton
    Friend WithEvents tssAfterFit As ToolStripSeparator
    Friend WithEvents tsbDeleteEntity As ToolStripButton
    Friend WithEvents tsbUndoDelete As ToolStripButton
    Friend WithEvents tssAfterDelete As ToolStripSeparator
    Friend WithEvents tsbBoxSelect As ToolStripButton
    Friend WithEvents tsbZoomBox As ToolStripButton
    Friend WithEvents tsbDrawLine As ToolStripButton
    Friend WithEvents tsbRedo As ToolStripButton
End Class
End Namespace
