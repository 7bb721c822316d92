Namespace MinoDor
Partial Class frmViewer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewer))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CodeTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.dlgDXFOpen = New System.Windows.Forms.OpenFileDialog()
        Me.DrawTimer = New System.Windows.Forms.Timer(Me.components)
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.richTBoxDXFInfo = New System.Windows.Forms.RichTextBox()
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.GL_Monitor = New OpenTK.GLControl()
        Me.tsbDisplay = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuAxisindicator = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrawPTip = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsbOpen = New System.Windows.Forms.ToolStripDropDownButton()
        Me.DXFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.STLTestViewOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClostItemsClearViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssAfterDisplay = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPinTopmost = New System.Windows.Forms.ToolStripButton()
        Me.tssAfterPin = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddView = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmISO = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIsometric2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssAfterView = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFit = New System.Windows.Forms.ToolStripButton()
        Me.tssAfterFit = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbDeleteEntity = New System.Windows.Forms.ToolStripButton()
        Me.tsbUndoDelete = New System.Windows.Forms.ToolStripButton()
        Me.tssAfterDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBoxSelect = New System.Windows.Forms.ToolStripButton()
        Me.tsbZoomBox = New System.Windows.Forms.ToolStripButton()
        Me.tsbDrawLine = New System.Windows.Forms.ToolStripButton()
        Me.tsbRedo = New System.Windows.Forms.ToolStripButton()
        Me.tsbSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.tsbSettings = New System.Windows.Forms.ToolStripButton()
        Me.ssInfo = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusError = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblPickInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tabsDXF = New System.Windows.Forms.TabControl()
        Me.tabLayers = New System.Windows.Forms.TabPage()
        Me.btnRefreshLayers = New System.Windows.Forms.Button()
        Me.btnAddLayer = New System.Windows.Forms.Button()
        Me.frmview_comboxLayer = New System.Windows.Forms.ComboBox()
        Me.lblActiveLayer = New System.Windows.Forms.Label()
        Me.dgvLayers = New System.Windows.Forms.DataGridView()
        Me.tabPcloud = New System.Windows.Forms.TabPage()
        Me.gbPointCloudDisplay = New System.Windows.Forms.GroupBox()
        Me.gbShowPointCloudAs = New System.Windows.Forms.GroupBox()
        Me.rbSurface = New System.Windows.Forms.RadioButton()
        Me.rbPoints = New System.Windows.Forms.RadioButton()
        Me.cbShowPerim = New System.Windows.Forms.CheckBox()
        Me.cbShowPCloud = New System.Windows.Forms.CheckBox()
        Me.cbShowGrid = New System.Windows.Forms.CheckBox()
        Me.lblZScale = New System.Windows.Forms.Label()
        Me.nudZScale = New System.Windows.Forms.NumericUpDown()
        Me.lblPerimLineThickness = New System.Windows.Forms.Label()
        Me.nudPerimLineThk = New System.Windows.Forms.NumericUpDown()
        Me.lblPerimColor = New System.Windows.Forms.Label()
        Me.btnPerimLineColor = New System.Windows.Forms.Button()
        Me.lblPointCloudSize = New System.Windows.Forms.Label()
        Me.nudPCloudPtSize = New System.Windows.Forms.NumericUpDown()
        Me.lblPointCloudColor = New System.Windows.Forms.Label()
        Me.btnPCloudColor = New System.Windows.Forms.Button()
        Me.lblGridPointSize = New System.Windows.Forms.Label()
        Me.nudGridPtSize = New System.Windows.Forms.NumericUpDown()
        Me.lblGridPointColor = New System.Windows.Forms.Label()
        Me.btnGridPtColor = New System.Windows.Forms.Button()
        Me.lblPerimPointSize = New System.Windows.Forms.Label()
        Me.nudPerimPtSize = New System.Windows.Forms.NumericUpDown()
        Me.cbPerimPtsShow = New System.Windows.Forms.CheckBox()
        Me.lblPerimPointColor = New System.Windows.Forms.Label()
        Me.btnPerimPtColor = New System.Windows.Forms.Button()
        Me.tabSetings = New System.Windows.Forms.TabPage()
        Me.gbDisplaySettings = New System.Windows.Forms.GroupBox()
        Me.lblWcsSize = New System.Windows.Forms.Label()
        Me.nudWCSSize = New System.Windows.Forms.NumericUpDown()
        Me.gbPointMarkers = New System.Windows.Forms.GroupBox()
        Me.lblMarkerSize = New System.Windows.Forms.Label()
        Me.nudMarkerSize = New System.Windows.Forms.NumericUpDown()
        Me.btnMarkerStartColor = New System.Windows.Forms.Button()
        Me.lblMarkerStartColor = New System.Windows.Forms.Label()
        Me.btnMarkerEndColor = New System.Windows.Forms.Button()
        Me.lblMarkerEndColor = New System.Windows.Forms.Label()
        Me.btnMarkerCenterColor = New System.Windows.Forms.Button()
        Me.lblMarkerCenterColor = New System.Windows.Forms.Label()
        Me.btnMarkerSnapColor = New System.Windows.Forms.Button()
        Me.lblMarkerSnapColor = New System.Windows.Forms.Label()
        Me.btnPivotMarkerColor = New System.Windows.Forms.Button()
        Me.lblPivotMarkerColor = New System.Windows.Forms.Label()
        Me.nudPivotMarkerSize = New System.Windows.Forms.NumericUpDown()
        Me.lblPivotMarkerSize = New System.Windows.Forms.Label()
        Me.lblProbeConeSize = New System.Windows.Forms.Label()
        Me.nudToolPct = New System.Windows.Forms.NumericUpDown()
        Me.lblPTipColor = New System.Windows.Forms.Label()
        Me.btnPTipColor = New System.Windows.Forms.Button()
        Me.btnSelectColor = New System.Windows.Forms.Button()
        Me.lblSelectColor = New System.Windows.Forms.Label()
        Me.btnHoverColor = New System.Windows.Forms.Button()
        Me.lblHoverColor = New System.Windows.Forms.Label()
        Me.lblGridLineWt = New System.Windows.Forms.Label()
        Me.nudGridLineWt = New System.Windows.Forms.NumericUpDown()
        Me.gbGridSettings = New System.Windows.Forms.GroupBox()
        Me.lblYGridlineColor = New System.Windows.Forms.Label()
        Me.btnYGridColor = New System.Windows.Forms.Button()
        Me.lblXGridlineColor = New System.Windows.Forms.Label()
        Me.btnXGridColor = New System.Windows.Forms.Button()
        Me.lblGridIncrement = New System.Windows.Forms.Label()
        Me.lblGridSpan = New System.Windows.Forms.Label()
        Me.nudGridSpan = New System.Windows.Forms.NumericUpDown()
        Me.nudGridIncrement = New System.Windows.Forms.NumericUpDown()
        Me.lblBackgroundColor = New System.Windows.Forms.Label()
        Me.btnBackgroundColor = New System.Windows.Forms.Button()
        Me.gbDxfDisplay = New System.Windows.Forms.GroupBox()
        Me.lblDxfPointSize = New System.Windows.Forms.Label()
        Me.nudPointSize = New System.Windows.Forms.NumericUpDown()
        Me.cbDxfPointsShow = New System.Windows.Forms.CheckBox()
        Me.lblDxfPointColor = New System.Windows.Forms.Label()
        Me.btnPointColor = New System.Windows.Forms.Button()
        Me.lblDxfLineThickness = New System.Windows.Forms.Label()
        Me.nudLineWt = New System.Windows.Forms.NumericUpDown()
        Me.pnlLayersSettings = New System.Windows.Forms.Panel()
        Me.pnlDro = New System.Windows.Forms.Panel()
        Me.velocityTestButton = New System.Windows.Forms.Button()
        Me.btnEStop = New System.Windows.Forms.Button()
        Me.LabelZAxis = New System.Windows.Forms.Label()
        Me.LabelXAxis = New System.Windows.Forms.Label()
        Me.LabelYAxis = New System.Windows.Forms.Label()
        Me.updateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlViewport = New System.Windows.Forms.Panel()
        Me.dlgXMLSettingsOpen = New System.Windows.Forms.OpenFileDialog()
        Me.tsMain.SuspendLayout()
        Me.ssInfo.SuspendLayout()
        Me.tabsDXF.SuspendLayout()
        Me.tabLayers.SuspendLayout()
        CType(Me.dgvLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPcloud.SuspendLayout()
        Me.gbPointCloudDisplay.SuspendLayout()
        Me.gbShowPointCloudAs.SuspendLayout()
        CType(Me.nudZScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPerimLineThk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPCloudPtSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridPtSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPerimPtSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSetings.SuspendLayout()
        Me.gbDisplaySettings.SuspendLayout()
        CType(Me.nudWCSSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMarkerSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPivotMarkerSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPointMarkers.SuspendLayout()
        CType(Me.nudToolPct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbGridSettings.SuspendLayout()
        CType(Me.nudGridSpan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridIncrement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridLineWt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDxfDisplay.SuspendLayout()
        CType(Me.nudPointSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLineWt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLayersSettings.SuspendLayout()
        Me.pnlDro.SuspendLayout()
        Me.pnlViewport.SuspendLayout()
        Me.SuspendLayout()
        '
        'CodeTip
        '
        Me.CodeTip.AutoPopDelay = 3000
        Me.CodeTip.InitialDelay = 0
        Me.CodeTip.IsBalloon = True
        Me.CodeTip.OwnerDraw = True
        Me.CodeTip.ReshowDelay = 100
        Me.CodeTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.CodeTip.ToolTipTitle = "G-code source"
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.Title = "Open File"
        '
        'dlgDXFOpen
        '
        Me.dlgDXFOpen.FileName = "DXF Files|*.dxf"
        '
        'DrawTimer
        '
        Me.DrawTimer.Enabled = True
        Me.DrawTimer.Interval = 30
        '
        'dlgColor
        '
        Me.dlgColor.SolidColorOnly = True
        '
        'richTBoxDXFInfo
        '
        Me.richTBoxDXFInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.richTBoxDXFInfo.Location = New System.Drawing.Point(14, 226)
        Me.richTBoxDXFInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.richTBoxDXFInfo.BackColor = System.Drawing.SystemColors.Window
        Me.richTBoxDXFInfo.Name = "richTBoxDXFInfo"
        Me.richTBoxDXFInfo.Size = New System.Drawing.Size(298, 130)
        Me.richTBoxDXFInfo.TabIndex = 0
        Me.richTBoxDXFInfo.Text = ""
        '
        'GL_Monitor
        '
        Me.GL_Monitor.BackColor = System.Drawing.Color.Black
        Me.GL_Monitor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GL_Monitor.Location = New System.Drawing.Point(0, 0)
        Me.GL_Monitor.Margin = New System.Windows.Forms.Padding(4)
        Me.GL_Monitor.Name = "GL_Monitor"
        Me.GL_Monitor.Size = New System.Drawing.Size(433, 389)
        Me.GL_Monitor.TabIndex = 21
        Me.GL_Monitor.VSync = False
        '
        'tsbDisplay
        '
        Me.tsbDisplay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDisplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAxisindicator, Me.mnuGrid, Me.mnuDrawPTip})
        Me.tsbDisplay.Image = My.Resources.DisplayOpts
        Me.tsbDisplay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbDisplay.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbDisplay.Name = "tsbDisplay"
        Me.tsbDisplay.Size = New System.Drawing.Size(103, 24)
        Me.tsbDisplay.Text = "&Display Options"
        '
        'mnuAxisindicator
        '
        Me.mnuAxisindicator.Checked = True
        Me.mnuAxisindicator.CheckOnClick = True
        Me.mnuAxisindicator.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuAxisindicator.Name = "mnuAxisindicator"
        Me.mnuAxisindicator.Size = New System.Drawing.Size(174, 22)
        Me.mnuAxisindicator.Text = "Axis / WCS"
        '
        'mnuGrid
        '
        Me.mnuGrid.Checked = True
        Me.mnuGrid.CheckOnClick = True
        Me.mnuGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuGrid.Name = "mnuGrid"
        Me.mnuGrid.Size = New System.Drawing.Size(174, 22)
        Me.mnuGrid.Text = "Grid"
        '
        'mnuDrawPTip
        '
        Me.mnuDrawPTip.Checked = True
        Me.mnuDrawPTip.CheckOnClick = True
        Me.mnuDrawPTip.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDrawPTip.Name = "mnuDrawPTip"
        Me.mnuDrawPTip.Size = New System.Drawing.Size(174, 22)
        Me.mnuDrawPTip.Text = "Show Cur. Position"
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpen, Me.tsbSaveAs, Me.tsbDisplay, Me.tsbSettings, Me.tssAfterDisplay, Me.tsbPinTopmost, Me.tssAfterPin, Me.tsddView, Me.tssAfterView, Me.tsbFit, Me.tssAfterFit, Me.tsbDeleteEntity, Me.tsbUndoDelete, Me.tsbRedo, Me.tssAfterDelete, Me.tsbBoxSelect, Me.tsbZoomBox, Me.tsbDrawLine})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.tsMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(858, 27)
        Me.tsMain.TabIndex = 0
        Me.tsMain.Text = "ToolStrip1"
        '
        'tsbOpen
        '
        Me.tsbOpen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DXFToolStripMenuItem, Me.STLTestViewOnlyToolStripMenuItem, Me.ClostItemsClearViewToolStripMenuItem})
        Me.tsbOpen.Image = My.Resources.OpenFolder
        Me.tsbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(65, 24)
        Me.tsbOpen.Text = "Open"
        '
        'DXFToolStripMenuItem
        '
        Me.DXFToolStripMenuItem.Name = "DXFToolStripMenuItem"
        Me.DXFToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.DXFToolStripMenuItem.Text = "DXF"
        '
        'STLTestViewOnlyToolStripMenuItem
        '
        Me.STLTestViewOnlyToolStripMenuItem.Name = "STLTestViewOnlyToolStripMenuItem"
        Me.STLTestViewOnlyToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.STLTestViewOnlyToolStripMenuItem.Text = "STL (Test/View only)"
        '
        'ClostItemsClearViewToolStripMenuItem
        '
        Me.ClostItemsClearViewToolStripMenuItem.Name = "ClostItemsClearViewToolStripMenuItem"
        Me.ClostItemsClearViewToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ClostItemsClearViewToolStripMenuItem.Text = "Clost Items/Clear View"
        '
        'tssAfterDisplay
        '
        Me.tssAfterDisplay.Name = "tssAfterDisplay"
        Me.tssAfterDisplay.Size = New System.Drawing.Size(6, 27)
        '
        'tsbPinTopmost
        '
        Me.tsbPinTopmost.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbPinTopmost.CheckOnClick = True
        Me.tsbPinTopmost.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPinTopmost.Image = CType(resources.GetObject("tsbPinTopmost.Image"), System.Drawing.Image)
        Me.tsbPinTopmost.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPinTopmost.Name = "tsbPinTopmost"
        Me.tsbPinTopmost.Size = New System.Drawing.Size(24, 24)
        Me.tsbPinTopmost.Text = "ToolStripButton1"
        '
        'tssAfterPin
        '
        Me.tssAfterPin.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tssAfterPin.Name = "tssAfterPin"
        Me.tssAfterPin.Size = New System.Drawing.Size(6, 27)
        '
        'tsddView
        '
        Me.tsddView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmTop, Me.tsmFront, Me.tsmRight, Me.tsmISO, Me.mnuIsometric2})
        Me.tsddView.Image = My.Resources.ViewFront
        Me.tsddView.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsddView.Name = "tsddView"
        Me.tsddView.Size = New System.Drawing.Size(33, 24)
        Me.tsddView.Tag = "viewfront"
        Me.tsddView.Text = "&View"
        '
        'tsmTop
        '
        Me.tsmTop.Image = My.Resources.ViewTop
        Me.tsmTop.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsmTop.Name = "tsmTop"
        Me.tsmTop.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.tsmTop.Size = New System.Drawing.Size(187, 26)
        Me.tsmTop.Tag = "viewtop"
        Me.tsmTop.Text = "&Top"
        '
        'tsmFront
        '
        Me.tsmFront.Image = My.Resources.ViewFront
        Me.tsmFront.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsmFront.Name = "tsmFront"
        Me.tsmFront.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.tsmFront.Size = New System.Drawing.Size(187, 26)
        Me.tsmFront.Tag = "viewfront"
        Me.tsmFront.Text = "Front"
        '
        'tsmRight
        '
        Me.tsmRight.Image = My.Resources.ViewRight
        Me.tsmRight.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsmRight.Name = "tsmRight"
        Me.tsmRight.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.tsmRight.Size = New System.Drawing.Size(187, 26)
        Me.tsmRight.Tag = "viewright"
        Me.tsmRight.Text = "&Right"
        '
        'tsmISO
        '
        Me.tsmISO.Image = My.Resources.ViewIso
        Me.tsmISO.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsmISO.Name = "tsmISO"
        Me.tsmISO.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.tsmISO.Size = New System.Drawing.Size(187, 26)
        Me.tsmISO.Tag = "viewiso"
        Me.tsmISO.Text = "&Isometric"
        '
        'mnuIsometric2
        '
        Me.mnuIsometric2.Name = "mnuIsometric2"
        Me.mnuIsometric2.Size = New System.Drawing.Size(187, 26)
        Me.mnuIsometric2.Tag = "viewiso2"
        Me.mnuIsometric2.Text = "Isometric2"
        '
        'tssAfterView
        '
        Me.tssAfterView.Name = "tssAfterView"
        Me.tssAfterView.Size = New System.Drawing.Size(6, 27)
        '
        'tsbFit
        '
        Me.tsbFit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFit.Image = My.Resources.viewfit_161
        Me.tsbFit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFit.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbFit.Name = "tsbFit"
        Me.tsbFit.Size = New System.Drawing.Size(23, 24)
        Me.tsbFit.Tag = "viewfit"
        Me.tsbFit.Text = "Fit"
        '
        'tssAfterFit
        '
        Me.tssAfterFit.Name = "tssAfterFit"
        Me.tssAfterFit.Size = New System.Drawing.Size(6, 27)
        '
        'tsbDeleteEntity
        '
        Me.tsbDeleteEntity.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDeleteEntity.Enabled = False
        Me.tsbDeleteEntity.Image = My.Resources.delete
        Me.tsbDeleteEntity.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbDeleteEntity.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.tsbDeleteEntity.Name = "tsbDeleteEntity"
        Me.tsbDeleteEntity.Size = New System.Drawing.Size(23, 24)
        Me.tsbDeleteEntity.Text = "Delete"
        '
        'tsbUndoDelete
        '
        Me.tsbUndoDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbUndoDelete.Enabled = False
        Me.tsbUndoDelete.Name = "tsbUndoDelete"
        Me.tsbUndoDelete.Size = New System.Drawing.Size(40, 24)
        Me.tsbUndoDelete.Text = "Undo"
        '
        'tssAfterDelete
        '
        Me.tssAfterDelete.Name = "tssAfterDelete"
        Me.tssAfterDelete.Size = New System.Drawing.Size(6, 27)
        '
        'tsbBoxSelect
        '
        Me.tsbBoxSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbBoxSelect.Name = "tsbBoxSelect"
        Me.tsbBoxSelect.Size = New System.Drawing.Size(45, 24)
        Me.tsbBoxSelect.Text = "Select"
        '
        'tsbZoomBox
        '
        Me.tsbZoomBox.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbZoomBox.Name = "tsbZoomBox"
        Me.tsbZoomBox.Size = New System.Drawing.Size(65, 24)
        Me.tsbZoomBox.Text = "Zoom Box"
        '
        'tsbDrawLine
        '
        Me.tsbDrawLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDrawLine.Name = "tsbDrawLine"
        Me.tsbDrawLine.Size = New System.Drawing.Size(65, 24)
        Me.tsbDrawLine.Text = "Draw Line"
        '
        'tsbRedo
        '
        Me.tsbRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRedo.Enabled = False
        Me.tsbRedo.Name = "tsbRedo"
        Me.tsbRedo.Size = New System.Drawing.Size(40, 24)
        Me.tsbRedo.Text = "Redo"
        '
        'tsbSaveAs
        '
        Me.tsbSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSaveAs.Name = "tsbSaveAs"
        Me.tsbSaveAs.Size = New System.Drawing.Size(51, 24)
        Me.tsbSaveAs.Text = "Save As"
        '
        'tsbSettings
        '
        Me.tsbSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSettings.Name = "tsbSettings"
        Me.tsbSettings.Size = New System.Drawing.Size(56, 24)
        Me.tsbSettings.Text = "Settings"
        '
        'ssInfo
        '
        Me.ssInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusError, Me.tsLblPickInfo})
        Me.ssInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ssInfo.Location = New System.Drawing.Point(0, 511)
        Me.ssInfo.Name = "ssInfo"
        Me.ssInfo.Size = New System.Drawing.Size(858, 22)
        Me.ssInfo.TabIndex = 1
        Me.ssInfo.Text = "StatusStrip1"
        '
        'ToolStripStatusError
        '
        Me.ToolStripStatusError.Name = "ToolStripStatusError"
        Me.ToolStripStatusError.Size = New System.Drawing.Size(0, 17)
        '
        'tsLblPickInfo
        '
        Me.tsLblPickInfo.Name = "tsLblPickInfo"
        Me.tsLblPickInfo.Size = New System.Drawing.Size(0, 17)
        Me.tsLblPickInfo.Spring = True
        Me.tsLblPickInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabsDXF
        '
        Me.tabsDXF.Controls.Add(Me.tabLayers)
        Me.tabsDXF.Controls.Add(Me.tabPcloud)
        Me.tabsDXF.Controls.Add(Me.tabSetings)
        Me.tabsDXF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsDXF.Location = New System.Drawing.Point(0, 0)
        Me.tabsDXF.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabsDXF.Name = "tabsDXF"
        Me.tabsDXF.SelectedIndex = 0
        Me.tabsDXF.Size = New System.Drawing.Size(320, 389)
        Me.tabsDXF.TabIndex = 67
        Me.tabsDXF.TabStop = False
        '
        'tabLayers
        '
        Me.tabLayers.Controls.Add(Me.btnRefreshLayers)
        Me.tabLayers.Controls.Add(Me.btnAddLayer)
        Me.tabLayers.Controls.Add(Me.frmview_comboxLayer)
        Me.tabLayers.Controls.Add(Me.lblActiveLayer)
        Me.tabLayers.Controls.Add(Me.dgvLayers)
        Me.tabLayers.Controls.Add(Me.richTBoxDXFInfo)
        Me.tabLayers.Location = New System.Drawing.Point(4, 22)
        Me.tabLayers.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabLayers.Name = "tabLayers"
        Me.tabLayers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLayers.Size = New System.Drawing.Size(312, 363)
        Me.tabLayers.TabIndex = 0
        Me.tabLayers.Text = "DXF/Layers"
        Me.tabLayers.UseVisualStyleBackColor = True
        '
        'btnRefreshLayers
        '
        Me.btnRefreshLayers.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnRefreshLayers.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRefreshLayers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshLayers.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshLayers.Image = CType(resources.GetObject("btnRefreshLayers.Image"), System.Drawing.Image)
        Me.btnRefreshLayers.Location = New System.Drawing.Point(157, 6)
        Me.btnRefreshLayers.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRefreshLayers.Name = "btnRefreshLayers"
        Me.btnRefreshLayers.Size = New System.Drawing.Size(148, 30)
        Me.btnRefreshLayers.TabIndex = 1
        Me.btnRefreshLayers.Text = "Refresh Layer List"
        Me.btnRefreshLayers.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRefreshLayers.UseVisualStyleBackColor = True
        '
        'btnAddLayer
        '
        Me.btnAddLayer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnAddLayer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAddLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddLayer.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddLayer.Image = CType(resources.GetObject("btnAddLayer.Image"), System.Drawing.Image)
        Me.btnAddLayer.Location = New System.Drawing.Point(13, 6)
        Me.btnAddLayer.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddLayer.Name = "btnAddLayer"
        Me.btnAddLayer.Size = New System.Drawing.Size(139, 30)
        Me.btnAddLayer.TabIndex = 0
        Me.btnAddLayer.Text = "Add Layer"
        Me.btnAddLayer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAddLayer.UseVisualStyleBackColor = True
        '
        'frmview_comboxLayer
        '
        Me.frmview_comboxLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.frmview_comboxLayer.FormattingEnabled = True
        Me.frmview_comboxLayer.Location = New System.Drawing.Point(137, 41)
        Me.frmview_comboxLayer.Name = "frmview_comboxLayer"
        Me.frmview_comboxLayer.Size = New System.Drawing.Size(121, 21)
        Me.frmview_comboxLayer.TabIndex = 3
        '
        'lblActiveLayer
        '
        Me.lblActiveLayer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblActiveLayer.AutoSize = True
        Me.lblActiveLayer.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveLayer.Location = New System.Drawing.Point(14, 42)
        Me.lblActiveLayer.Name = "lblActiveLayer"
        Me.lblActiveLayer.Size = New System.Drawing.Size(117, 20)
        Me.lblActiveLayer.TabIndex = 2
        Me.lblActiveLayer.Text = "Active Layer: "
        '
        'dgvLayers
        '
        Me.dgvLayers.AllowUserToAddRows = False
        Me.dgvLayers.AllowUserToDeleteRows = False
        Me.dgvLayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvLayers.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLayers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvLayers.ColumnHeadersHeight = 29
        Me.dgvLayers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvLayers.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgvLayers.Location = New System.Drawing.Point(14, 77)
        Me.dgvLayers.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvLayers.MultiSelect = False
        Me.dgvLayers.Name = "dgvLayers"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvLayers.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvLayers.RowHeadersWidth = 51
        Me.dgvLayers.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.Transparent
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvLayers.RowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvLayers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLayers.Size = New System.Drawing.Size(298, 143)
        Me.dgvLayers.TabIndex = 4
        '
        'tabPcloud
        '
        Me.tabPcloud.Controls.Add(Me.gbPointCloudDisplay)
        Me.tabPcloud.Location = New System.Drawing.Point(4, 22)
        Me.tabPcloud.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabPcloud.Name = "tabPcloud"
        Me.tabPcloud.Size = New System.Drawing.Size(312, 363)
        Me.tabPcloud.TabIndex = 3
        Me.tabPcloud.Text = "Point Cloud"
        Me.tabPcloud.UseVisualStyleBackColor = True
        '
        'gbPointCloudDisplay
        '
        Me.gbPointCloudDisplay.Controls.Add(Me.gbShowPointCloudAs)
        Me.gbPointCloudDisplay.Controls.Add(Me.cbShowPerim)
        Me.gbPointCloudDisplay.Controls.Add(Me.cbShowPCloud)
        Me.gbPointCloudDisplay.Controls.Add(Me.cbShowGrid)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblZScale)
        Me.gbPointCloudDisplay.Controls.Add(Me.nudZScale)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblPerimLineThickness)
        Me.gbPointCloudDisplay.Controls.Add(Me.nudPerimLineThk)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblPerimColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.btnPerimLineColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblPointCloudSize)
        Me.gbPointCloudDisplay.Controls.Add(Me.nudPCloudPtSize)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblPointCloudColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.btnPCloudColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblGridPointSize)
        Me.gbPointCloudDisplay.Controls.Add(Me.nudGridPtSize)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblGridPointColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.btnGridPtColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblPerimPointSize)
        Me.gbPointCloudDisplay.Controls.Add(Me.nudPerimPtSize)
        Me.gbPointCloudDisplay.Controls.Add(Me.cbPerimPtsShow)
        Me.gbPointCloudDisplay.Controls.Add(Me.lblPerimPointColor)
        Me.gbPointCloudDisplay.Controls.Add(Me.btnPerimPtColor)
        Me.gbPointCloudDisplay.Location = New System.Drawing.Point(6, 12)
        Me.gbPointCloudDisplay.Name = "gbPointCloudDisplay"
        Me.gbPointCloudDisplay.Size = New System.Drawing.Size(298, 249)
        Me.gbPointCloudDisplay.TabIndex = 67
        Me.gbPointCloudDisplay.TabStop = False
        Me.gbPointCloudDisplay.Text = "Point Cloud  Color / Display Settings"
        '
        'gbShowPointCloudAs
        '
        Me.gbShowPointCloudAs.Controls.Add(Me.rbSurface)
        Me.gbShowPointCloudAs.Controls.Add(Me.rbPoints)
        Me.gbShowPointCloudAs.Location = New System.Drawing.Point(9, 176)
        Me.gbShowPointCloudAs.Margin = New System.Windows.Forms.Padding(2)
        Me.gbShowPointCloudAs.Name = "gbShowPointCloudAs"
        Me.gbShowPointCloudAs.Padding = New System.Windows.Forms.Padding(2)
        Me.gbShowPointCloudAs.Size = New System.Drawing.Size(186, 46)
        Me.gbShowPointCloudAs.TabIndex = 22
        Me.gbShowPointCloudAs.TabStop = False
        Me.gbShowPointCloudAs.Text = "Show Point Cloud as:"
        '
        'rbSurface
        '
        Me.rbSurface.AutoSize = True
        Me.rbSurface.Location = New System.Drawing.Point(82, 17)
        Me.rbSurface.Margin = New System.Windows.Forms.Padding(2)
        Me.rbSurface.Name = "rbSurface"
        Me.rbSurface.Size = New System.Drawing.Size(96, 17)
        Me.rbSurface.TabIndex = 1
        Me.rbSurface.TabStop = True
        Me.rbSurface.Text = "Lines (Surface)"
        Me.rbSurface.UseVisualStyleBackColor = True
        '
        'rbPoints
        '
        Me.rbPoints.AutoSize = True
        Me.rbPoints.Location = New System.Drawing.Point(20, 17)
        Me.rbPoints.Margin = New System.Windows.Forms.Padding(2)
        Me.rbPoints.Name = "rbPoints"
        Me.rbPoints.Size = New System.Drawing.Size(54, 17)
        Me.rbPoints.TabIndex = 0
        Me.rbPoints.TabStop = True
        Me.rbPoints.Text = "Points"
        Me.rbPoints.UseVisualStyleBackColor = True
        '
        'cbShowPerim
        '
        Me.cbShowPerim.AutoSize = True
        Me.cbShowPerim.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbShowPerim.Location = New System.Drawing.Point(9, 68)
        Me.cbShowPerim.Margin = New System.Windows.Forms.Padding(2)
        Me.cbShowPerim.Name = "cbShowPerim"
        Me.cbShowPerim.Size = New System.Drawing.Size(15, 14)
        Me.cbShowPerim.TabIndex = 10
        Me.cbShowPerim.UseVisualStyleBackColor = True
        '
        'cbShowPCloud
        '
        Me.cbShowPCloud.AutoSize = True
        Me.cbShowPCloud.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbShowPCloud.Location = New System.Drawing.Point(9, 45)
        Me.cbShowPCloud.Margin = New System.Windows.Forms.Padding(2)
        Me.cbShowPCloud.Name = "cbShowPCloud"
        Me.cbShowPCloud.Size = New System.Drawing.Size(15, 14)
        Me.cbShowPCloud.TabIndex = 5
        Me.cbShowPCloud.UseVisualStyleBackColor = True
        '
        'cbShowGrid
        '
        Me.cbShowGrid.AutoSize = True
        Me.cbShowGrid.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbShowGrid.Location = New System.Drawing.Point(9, 22)
        Me.cbShowGrid.Margin = New System.Windows.Forms.Padding(2)
        Me.cbShowGrid.Name = "cbShowGrid"
        Me.cbShowGrid.Size = New System.Drawing.Size(15, 14)
        Me.cbShowGrid.TabIndex = 0
        Me.cbShowGrid.UseVisualStyleBackColor = True
        '
        'lblZScale
        '
        Me.lblZScale.AutoSize = True
        Me.lblZScale.Location = New System.Drawing.Point(93, 140)
        Me.lblZScale.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblZScale.Name = "lblZScale"
        Me.lblZScale.Size = New System.Drawing.Size(44, 13)
        Me.lblZScale.TabIndex = 20
        Me.lblZScale.Text = "Z Scale"
        '
        'nudZScale
        '
        Me.nudZScale.DecimalPlaces = 2
        Me.nudZScale.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.nudZScale.Location = New System.Drawing.Point(144, 138)
        Me.nudZScale.Margin = New System.Windows.Forms.Padding(2)
        Me.nudZScale.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudZScale.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudZScale.Name = "nudZScale"
        Me.nudZScale.Size = New System.Drawing.Size(62, 20)
        Me.nudZScale.TabIndex = 21
        Me.nudZScale.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPerimLineThickness
        '
        Me.lblPerimLineThickness.AutoSize = True
        Me.lblPerimLineThickness.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerimLineThickness.Location = New System.Drawing.Point(182, 71)
        Me.lblPerimLineThickness.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPerimLineThickness.Name = "lblPerimLineThickness"
        Me.lblPerimLineThickness.Size = New System.Drawing.Size(108, 13)
        Me.lblPerimLineThickness.TabIndex = 14
        Me.lblPerimLineThickness.Text = "Perim Line Thickness"
        '
        'nudPerimLineThk
        '
        Me.nudPerimLineThk.DecimalPlaces = 1
        Me.nudPerimLineThk.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudPerimLineThk.Location = New System.Drawing.Point(141, 66)
        Me.nudPerimLineThk.Margin = New System.Windows.Forms.Padding(2)
        Me.nudPerimLineThk.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudPerimLineThk.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudPerimLineThk.Name = "nudPerimLineThk"
        Me.nudPerimLineThk.Size = New System.Drawing.Size(36, 20)
        Me.nudPerimLineThk.TabIndex = 13
        Me.nudPerimLineThk.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPerimColor
        '
        Me.lblPerimColor.AutoSize = True
        Me.lblPerimColor.Location = New System.Drawing.Point(49, 70)
        Me.lblPerimColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPerimColor.Name = "lblPerimColor"
        Me.lblPerimColor.Size = New System.Drawing.Size(78, 13)
        Me.lblPerimColor.TabIndex = 12
        Me.lblPerimColor.Text = "Perimeter Color"
        '
        'btnPerimLineColor
        '
        Me.btnPerimLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPerimLineColor.Location = New System.Drawing.Point(28, 66)
        Me.btnPerimLineColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPerimLineColor.Name = "btnPerimLineColor"
        Me.btnPerimLineColor.Size = New System.Drawing.Size(17, 20)
        Me.btnPerimLineColor.TabIndex = 11
        Me.btnPerimLineColor.UseVisualStyleBackColor = True
        '
        'lblPointCloudSize
        '
        Me.lblPointCloudSize.AutoSize = True
        Me.lblPointCloudSize.Location = New System.Drawing.Point(182, 47)
        Me.lblPointCloudSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPointCloudSize.Name = "lblPointCloudSize"
        Me.lblPointCloudSize.Size = New System.Drawing.Size(84, 13)
        Me.lblPointCloudSize.TabIndex = 9
        Me.lblPointCloudSize.Text = "Point Cloud Size"
        '
        'nudPCloudPtSize
        '
        Me.nudPCloudPtSize.Location = New System.Drawing.Point(141, 42)
        Me.nudPCloudPtSize.Margin = New System.Windows.Forms.Padding(2)
        Me.nudPCloudPtSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudPCloudPtSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPCloudPtSize.Name = "nudPCloudPtSize"
        Me.nudPCloudPtSize.Size = New System.Drawing.Size(36, 20)
        Me.nudPCloudPtSize.TabIndex = 8
        Me.nudPCloudPtSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPointCloudColor
        '
        Me.lblPointCloudColor.AutoSize = True
        Me.lblPointCloudColor.Location = New System.Drawing.Point(49, 46)
        Me.lblPointCloudColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPointCloudColor.Name = "lblPointCloudColor"
        Me.lblPointCloudColor.Size = New System.Drawing.Size(88, 13)
        Me.lblPointCloudColor.TabIndex = 7
        Me.lblPointCloudColor.Text = "Point Cloud Color"
        '
        'btnPCloudColor
        '
        Me.btnPCloudColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPCloudColor.Location = New System.Drawing.Point(28, 42)
        Me.btnPCloudColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPCloudColor.Name = "btnPCloudColor"
        Me.btnPCloudColor.Size = New System.Drawing.Size(17, 20)
        Me.btnPCloudColor.TabIndex = 6
        Me.btnPCloudColor.UseVisualStyleBackColor = True
        '
        'lblGridPointSize
        '
        Me.lblGridPointSize.AutoSize = True
        Me.lblGridPointSize.Location = New System.Drawing.Point(182, 23)
        Me.lblGridPointSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGridPointSize.Name = "lblGridPointSize"
        Me.lblGridPointSize.Size = New System.Drawing.Size(76, 13)
        Me.lblGridPointSize.TabIndex = 4
        Me.lblGridPointSize.Text = "Grid Point Size"
        '
        'nudGridPtSize
        '
        Me.nudGridPtSize.Location = New System.Drawing.Point(141, 18)
        Me.nudGridPtSize.Margin = New System.Windows.Forms.Padding(2)
        Me.nudGridPtSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudGridPtSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGridPtSize.Name = "nudGridPtSize"
        Me.nudGridPtSize.Size = New System.Drawing.Size(36, 20)
        Me.nudGridPtSize.TabIndex = 3
        Me.nudGridPtSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblGridPointColor
        '
        Me.lblGridPointColor.AutoSize = True
        Me.lblGridPointColor.Location = New System.Drawing.Point(49, 22)
        Me.lblGridPointColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGridPointColor.Name = "lblGridPointColor"
        Me.lblGridPointColor.Size = New System.Drawing.Size(80, 13)
        Me.lblGridPointColor.TabIndex = 2
        Me.lblGridPointColor.Text = "Grid Point Color"
        '
        'btnGridPtColor
        '
        Me.btnGridPtColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGridPtColor.Location = New System.Drawing.Point(28, 18)
        Me.btnGridPtColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnGridPtColor.Name = "btnGridPtColor"
        Me.btnGridPtColor.Size = New System.Drawing.Size(17, 20)
        Me.btnGridPtColor.TabIndex = 1
        Me.btnGridPtColor.UseVisualStyleBackColor = True
        '
        'lblPerimPointSize
        '
        Me.lblPerimPointSize.AutoSize = True
        Me.lblPerimPointSize.Location = New System.Drawing.Point(141, 118)
        Me.lblPerimPointSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPerimPointSize.Name = "lblPerimPointSize"
        Me.lblPerimPointSize.Size = New System.Drawing.Size(54, 13)
        Me.lblPerimPointSize.TabIndex = 18
        Me.lblPerimPointSize.Text = "Point Size"
        '
        'nudPerimPtSize
        '
        Me.nudPerimPtSize.Location = New System.Drawing.Point(199, 114)
        Me.nudPerimPtSize.Margin = New System.Windows.Forms.Padding(2)
        Me.nudPerimPtSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudPerimPtSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPerimPtSize.Name = "nudPerimPtSize"
        Me.nudPerimPtSize.Size = New System.Drawing.Size(30, 20)
        Me.nudPerimPtSize.TabIndex = 19
        Me.nudPerimPtSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbPerimPtsShow
        '
        Me.cbPerimPtsShow.AutoSize = True
        Me.cbPerimPtsShow.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPerimPtsShow.Location = New System.Drawing.Point(47, 93)
        Me.cbPerimPtsShow.Margin = New System.Windows.Forms.Padding(2)
        Me.cbPerimPtsShow.Name = "cbPerimPtsShow"
        Me.cbPerimPtsShow.Size = New System.Drawing.Size(180, 17)
        Me.cbPerimPtsShow.TabIndex = 15
        Me.cbPerimPtsShow.Text = "ShowPerimeter Line End Points?"
        Me.cbPerimPtsShow.UseVisualStyleBackColor = True
        '
        'lblPerimPointColor
        '
        Me.lblPerimPointColor.AutoSize = True
        Me.lblPerimPointColor.Location = New System.Drawing.Point(68, 118)
        Me.lblPerimPointColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPerimPointColor.Name = "lblPerimPointColor"
        Me.lblPerimPointColor.Size = New System.Drawing.Size(58, 13)
        Me.lblPerimPointColor.TabIndex = 17
        Me.lblPerimPointColor.Text = "Point Color"
        '
        'btnPerimPtColor
        '
        Me.btnPerimPtColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPerimPtColor.Location = New System.Drawing.Point(47, 114)
        Me.btnPerimPtColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPerimPtColor.Name = "btnPerimPtColor"
        Me.btnPerimPtColor.Size = New System.Drawing.Size(17, 20)
        Me.btnPerimPtColor.TabIndex = 16
        Me.btnPerimPtColor.UseVisualStyleBackColor = True
        '
        'tabSetings
        '
        Me.tabSetings.AutoScroll = True
        Me.tabSetings.Controls.Add(Me.gbDisplaySettings)
        Me.tabSetings.Controls.Add(Me.gbPointMarkers)
        Me.tabSetings.Controls.Add(Me.gbDxfDisplay)
        Me.tabSetings.Location = New System.Drawing.Point(4, 22)
        Me.tabSetings.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabSetings.Name = "tabSetings"
        Me.tabSetings.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSetings.Size = New System.Drawing.Size(312, 363)
        Me.tabSetings.TabIndex = 1
        Me.tabSetings.Text = "General Settings"
        Me.tabSetings.UseVisualStyleBackColor = True
        '
        'gbDisplaySettings
        '
        Me.gbDisplaySettings.Controls.Add(Me.lblWcsSize)
        Me.gbDisplaySettings.Controls.Add(Me.nudWCSSize)
        Me.gbDisplaySettings.Controls.Add(Me.lblProbeConeSize)
        Me.gbDisplaySettings.Controls.Add(Me.nudToolPct)
        Me.gbDisplaySettings.Controls.Add(Me.lblPTipColor)
        Me.gbDisplaySettings.Controls.Add(Me.btnPTipColor)
        Me.gbDisplaySettings.Controls.Add(Me.btnSelectColor)
        Me.gbDisplaySettings.Controls.Add(Me.lblSelectColor)
        Me.gbDisplaySettings.Controls.Add(Me.btnHoverColor)
        Me.gbDisplaySettings.Controls.Add(Me.lblHoverColor)
        Me.gbDisplaySettings.Controls.Add(Me.gbGridSettings)
        Me.gbDisplaySettings.Controls.Add(Me.lblBackgroundColor)
        Me.gbDisplaySettings.Controls.Add(Me.btnBackgroundColor)
        Me.gbDisplaySettings.Location = New System.Drawing.Point(6, 10)
        Me.gbDisplaySettings.Name = "gbDisplaySettings"
        Me.gbDisplaySettings.Size = New System.Drawing.Size(298, 231)
        Me.gbDisplaySettings.TabIndex = 0
        Me.gbDisplaySettings.TabStop = False
        Me.gbDisplaySettings.Text = "Display Settings"
        '
        'lblWcsSize
        '
        Me.lblWcsSize.AutoSize = True
        Me.lblWcsSize.Location = New System.Drawing.Point(176, 52)
        Me.lblWcsSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblWcsSize.Name = "lblWcsSize"
        Me.lblWcsSize.Size = New System.Drawing.Size(55, 13)
        Me.lblWcsSize.TabIndex = 6
        Me.lblWcsSize.Text = "WCS Size"
        '
        'nudWCSSize
        '
        Me.nudWCSSize.DecimalPlaces = 1
        Me.nudWCSSize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudWCSSize.Location = New System.Drawing.Point(236, 49)
        Me.nudWCSSize.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudWCSSize.Name = "nudWCSSize"
        Me.nudWCSSize.Size = New System.Drawing.Size(52, 20)
        Me.nudWCSSize.TabIndex = 7
        Me.nudWCSSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'gbPointMarkers
        '
        Me.gbPointMarkers.Controls.Add(Me.lblMarkerSize)
        Me.gbPointMarkers.Controls.Add(Me.nudMarkerSize)
        Me.gbPointMarkers.Controls.Add(Me.btnMarkerStartColor)
        Me.gbPointMarkers.Controls.Add(Me.lblMarkerStartColor)
        Me.gbPointMarkers.Controls.Add(Me.btnMarkerEndColor)
        Me.gbPointMarkers.Controls.Add(Me.lblMarkerEndColor)
        Me.gbPointMarkers.Controls.Add(Me.btnMarkerCenterColor)
        Me.gbPointMarkers.Controls.Add(Me.lblMarkerCenterColor)
        Me.gbPointMarkers.Controls.Add(Me.btnMarkerSnapColor)
        Me.gbPointMarkers.Controls.Add(Me.lblMarkerSnapColor)
        Me.gbPointMarkers.Controls.Add(Me.btnPivotMarkerColor)
        Me.gbPointMarkers.Controls.Add(Me.lblPivotMarkerColor)
        Me.gbPointMarkers.Controls.Add(Me.nudPivotMarkerSize)
        Me.gbPointMarkers.Controls.Add(Me.lblPivotMarkerSize)
        Me.gbPointMarkers.Location = New System.Drawing.Point(6, 357)
        Me.gbPointMarkers.Name = "gbPointMarkers"
        Me.gbPointMarkers.Size = New System.Drawing.Size(298, 134)
        Me.gbPointMarkers.TabIndex = 2
        Me.gbPointMarkers.TabStop = False
        Me.gbPointMarkers.Text = "Point Markers (picked line ends, snap, rotate)"
        '
        'lblMarkerSize
        '
        Me.lblMarkerSize.AutoSize = True
        Me.lblMarkerSize.Location = New System.Drawing.Point(7, 24)
        Me.lblMarkerSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMarkerSize.Name = "lblMarkerSize"
        Me.lblMarkerSize.Size = New System.Drawing.Size(72, 13)
        Me.lblMarkerSize.TabIndex = 0
        Me.lblMarkerSize.Text = "Dot Size (px)"
        '
        'nudMarkerSize
        '
        Me.nudMarkerSize.Location = New System.Drawing.Point(98, 21)
        Me.nudMarkerSize.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudMarkerSize.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudMarkerSize.Name = "nudMarkerSize"
        Me.nudMarkerSize.Size = New System.Drawing.Size(52, 20)
        Me.nudMarkerSize.TabIndex = 1
        Me.nudMarkerSize.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'btnMarkerStartColor
        '
        Me.btnMarkerStartColor.BackColor = System.Drawing.Color.Lime
        Me.btnMarkerStartColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMarkerStartColor.Location = New System.Drawing.Point(7, 48)
        Me.btnMarkerStartColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnMarkerStartColor.Name = "btnMarkerStartColor"
        Me.btnMarkerStartColor.Size = New System.Drawing.Size(17, 20)
        Me.btnMarkerStartColor.TabIndex = 2
        Me.btnMarkerStartColor.UseVisualStyleBackColor = False
        '
        'lblMarkerStartColor
        '
        Me.lblMarkerStartColor.AutoSize = True
        Me.lblMarkerStartColor.Location = New System.Drawing.Point(27, 52)
        Me.lblMarkerStartColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMarkerStartColor.Name = "lblMarkerStartColor"
        Me.lblMarkerStartColor.Size = New System.Drawing.Size(60, 13)
        Me.lblMarkerStartColor.TabIndex = 3
        Me.lblMarkerStartColor.Text = "Start / first"
        '
        'btnMarkerEndColor
        '
        Me.btnMarkerEndColor.BackColor = System.Drawing.Color.Red
        Me.btnMarkerEndColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMarkerEndColor.Location = New System.Drawing.Point(150, 48)
        Me.btnMarkerEndColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnMarkerEndColor.Name = "btnMarkerEndColor"
        Me.btnMarkerEndColor.Size = New System.Drawing.Size(17, 20)
        Me.btnMarkerEndColor.TabIndex = 4
        Me.btnMarkerEndColor.UseVisualStyleBackColor = False
        '
        'lblMarkerEndColor
        '
        Me.lblMarkerEndColor.AutoSize = True
        Me.lblMarkerEndColor.Location = New System.Drawing.Point(170, 52)
        Me.lblMarkerEndColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMarkerEndColor.Name = "lblMarkerEndColor"
        Me.lblMarkerEndColor.Size = New System.Drawing.Size(26, 13)
        Me.lblMarkerEndColor.TabIndex = 5
        Me.lblMarkerEndColor.Text = "End"
        '
        'btnMarkerCenterColor
        '
        Me.btnMarkerCenterColor.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.btnMarkerCenterColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMarkerCenterColor.Location = New System.Drawing.Point(7, 75)
        Me.btnMarkerCenterColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnMarkerCenterColor.Name = "btnMarkerCenterColor"
        Me.btnMarkerCenterColor.Size = New System.Drawing.Size(17, 20)
        Me.btnMarkerCenterColor.TabIndex = 6
        Me.btnMarkerCenterColor.UseVisualStyleBackColor = False
        '
        'lblMarkerCenterColor
        '
        Me.lblMarkerCenterColor.AutoSize = True
        Me.lblMarkerCenterColor.Location = New System.Drawing.Point(27, 79)
        Me.lblMarkerCenterColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMarkerCenterColor.Name = "lblMarkerCenterColor"
        Me.lblMarkerCenterColor.Size = New System.Drawing.Size(63, 13)
        Me.lblMarkerCenterColor.TabIndex = 7
        Me.lblMarkerCenterColor.Text = "Arc center"
        '
        'btnMarkerSnapColor
        '
        Me.btnMarkerSnapColor.BackColor = System.Drawing.Color.Orange
        Me.btnMarkerSnapColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMarkerSnapColor.Location = New System.Drawing.Point(150, 75)
        Me.btnMarkerSnapColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnMarkerSnapColor.Name = "btnMarkerSnapColor"
        Me.btnMarkerSnapColor.Size = New System.Drawing.Size(17, 20)
        Me.btnMarkerSnapColor.TabIndex = 8
        Me.btnMarkerSnapColor.UseVisualStyleBackColor = False
        '
        'lblMarkerSnapColor
        '
        Me.lblMarkerSnapColor.AutoSize = True
        Me.lblMarkerSnapColor.Location = New System.Drawing.Point(170, 79)
        Me.lblMarkerSnapColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblMarkerSnapColor.Name = "lblMarkerSnapColor"
        Me.lblMarkerSnapColor.Size = New System.Drawing.Size(103, 13)
        Me.lblMarkerSnapColor.TabIndex = 9
        Me.lblMarkerSnapColor.Text = "Snap (Draw Line)"
        '
        'btnPivotMarkerColor
        '
        Me.btnPivotMarkerColor.BackColor = System.Drawing.Color.Yellow
        Me.btnPivotMarkerColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPivotMarkerColor.Location = New System.Drawing.Point(7, 104)
        Me.btnPivotMarkerColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPivotMarkerColor.Name = "btnPivotMarkerColor"
        Me.btnPivotMarkerColor.Size = New System.Drawing.Size(17, 20)
        Me.btnPivotMarkerColor.TabIndex = 10
        Me.btnPivotMarkerColor.UseVisualStyleBackColor = False
        '
        'lblPivotMarkerColor
        '
        Me.lblPivotMarkerColor.AutoSize = True
        Me.lblPivotMarkerColor.Location = New System.Drawing.Point(27, 108)
        Me.lblPivotMarkerColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPivotMarkerColor.Name = "lblPivotMarkerColor"
        Me.lblPivotMarkerColor.Size = New System.Drawing.Size(88, 13)
        Me.lblPivotMarkerColor.TabIndex = 11
        Me.lblPivotMarkerColor.Text = "Rotate pivot dot"
        '
        'nudPivotMarkerSize
        '
        Me.nudPivotMarkerSize.Location = New System.Drawing.Point(150, 104)
        Me.nudPivotMarkerSize.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudPivotMarkerSize.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudPivotMarkerSize.Name = "nudPivotMarkerSize"
        Me.nudPivotMarkerSize.Size = New System.Drawing.Size(52, 20)
        Me.nudPivotMarkerSize.TabIndex = 12
        Me.nudPivotMarkerSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'lblPivotMarkerSize
        '
        Me.lblPivotMarkerSize.AutoSize = True
        Me.lblPivotMarkerSize.Location = New System.Drawing.Point(206, 108)
        Me.lblPivotMarkerSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPivotMarkerSize.Name = "lblPivotMarkerSize"
        Me.lblPivotMarkerSize.Size = New System.Drawing.Size(40, 13)
        Me.lblPivotMarkerSize.TabIndex = 13
        Me.lblPivotMarkerSize.Text = "size px"
        '
        'lblProbeConeSize
        '
        Me.lblProbeConeSize.AutoSize = True
        Me.lblProbeConeSize.Location = New System.Drawing.Point(7, 52)
        Me.lblProbeConeSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProbeConeSize.Name = "lblProbeConeSize"
        Me.lblProbeConeSize.Size = New System.Drawing.Size(86, 13)
        Me.lblProbeConeSize.TabIndex = 4
        Me.lblProbeConeSize.Text = "Probe Cone Size"
        '
        'nudToolPct
        '
        Me.nudToolPct.DecimalPlaces = 1
        Me.nudToolPct.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudToolPct.Location = New System.Drawing.Point(98, 50)
        Me.nudToolPct.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudToolPct.Name = "nudToolPct"
        Me.nudToolPct.Size = New System.Drawing.Size(52, 20)
        Me.nudToolPct.TabIndex = 5
        Me.nudToolPct.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lblPTipColor
        '
        Me.lblPTipColor.AutoSize = True
        Me.lblPTipColor.Location = New System.Drawing.Point(7, 77)
        Me.lblPTipColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPTipColor.Name = "lblPTipColor"
        Me.lblPTipColor.Size = New System.Drawing.Size(85, 13)
        Me.lblPTipColor.TabIndex = 8
        Me.lblPTipColor.Text = "Probe Tip Color"
        '
        'btnPTipColor
        '
        Me.btnPTipColor.BackColor = System.Drawing.Color.Silver
        Me.btnPTipColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPTipColor.Location = New System.Drawing.Point(98, 75)
        Me.btnPTipColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPTipColor.Name = "btnPTipColor"
        Me.btnPTipColor.Size = New System.Drawing.Size(17, 20)
        Me.btnPTipColor.TabIndex = 9
        Me.btnPTipColor.UseVisualStyleBackColor = False
        '
        'btnSelectColor
        '
        Me.btnSelectColor.BackColor = System.Drawing.Color.Cyan
        Me.btnSelectColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSelectColor.Location = New System.Drawing.Point(176, 21)
        Me.btnSelectColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSelectColor.Name = "btnSelectColor"
        Me.btnSelectColor.Size = New System.Drawing.Size(17, 20)
        Me.btnSelectColor.TabIndex = 2
        Me.btnSelectColor.UseVisualStyleBackColor = False
        '
        'lblSelectColor
        '
        Me.lblSelectColor.AutoSize = True
        Me.lblSelectColor.Location = New System.Drawing.Point(196, 25)
        Me.lblSelectColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSelectColor.Name = "lblSelectColor"
        Me.lblSelectColor.Size = New System.Drawing.Size(81, 13)
        Me.lblSelectColor.TabIndex = 3
        Me.lblSelectColor.Text = "Selection Color"
        '
        'btnHoverColor
        '
        Me.btnHoverColor.BackColor = System.Drawing.Color.Orange
        Me.btnHoverColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnHoverColor.Location = New System.Drawing.Point(176, 75)
        Me.btnHoverColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnHoverColor.Name = "btnHoverColor"
        Me.btnHoverColor.Size = New System.Drawing.Size(17, 20)
        Me.btnHoverColor.TabIndex = 10
        Me.btnHoverColor.UseVisualStyleBackColor = False
        '
        'lblHoverColor
        '
        Me.lblHoverColor.AutoSize = True
        Me.lblHoverColor.Location = New System.Drawing.Point(196, 79)
        Me.lblHoverColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblHoverColor.Name = "lblHoverColor"
        Me.lblHoverColor.Size = New System.Drawing.Size(68, 13)
        Me.lblHoverColor.TabIndex = 11
        Me.lblHoverColor.Text = "Hover Color"
        '
        'lblGridLineWt
        '
        Me.lblGridLineWt.AutoSize = True
        Me.lblGridLineWt.Location = New System.Drawing.Point(64, 75)
        Me.lblGridLineWt.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGridLineWt.Name = "lblGridLineWt"
        Me.lblGridLineWt.Size = New System.Drawing.Size(59, 13)
        Me.lblGridLineWt.TabIndex = 9
        Me.lblGridLineWt.Text = "Line Width"
        '
        'nudGridLineWt
        '
        Me.nudGridLineWt.DecimalPlaces = 1
        Me.nudGridLineWt.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudGridLineWt.Location = New System.Drawing.Point(6, 72)
        Me.nudGridLineWt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudGridLineWt.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudGridLineWt.Name = "nudGridLineWt"
        Me.nudGridLineWt.Size = New System.Drawing.Size(52, 20)
        Me.nudGridLineWt.TabIndex = 8
        Me.nudGridLineWt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'gbGridSettings
        '
        Me.gbGridSettings.Controls.Add(Me.lblYGridlineColor)
        Me.gbGridSettings.Controls.Add(Me.btnYGridColor)
        Me.gbGridSettings.Controls.Add(Me.lblXGridlineColor)
        Me.gbGridSettings.Controls.Add(Me.btnXGridColor)
        Me.gbGridSettings.Controls.Add(Me.lblGridIncrement)
        Me.gbGridSettings.Controls.Add(Me.lblGridSpan)
        Me.gbGridSettings.Controls.Add(Me.nudGridSpan)
        Me.gbGridSettings.Controls.Add(Me.nudGridIncrement)
        Me.gbGridSettings.Controls.Add(Me.lblGridLineWt)
        Me.gbGridSettings.Controls.Add(Me.nudGridLineWt)
        Me.gbGridSettings.Location = New System.Drawing.Point(4, 109)
        Me.gbGridSettings.Name = "gbGridSettings"
        Me.gbGridSettings.Size = New System.Drawing.Size(288, 101)
        Me.gbGridSettings.TabIndex = 12
        Me.gbGridSettings.TabStop = False
        Me.gbGridSettings.Text = "Grid Settings"
        '
        'lblYGridlineColor
        '
        Me.lblYGridlineColor.AutoSize = True
        Me.lblYGridlineColor.Location = New System.Drawing.Point(175, 50)
        Me.lblYGridlineColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblYGridlineColor.Name = "lblYGridlineColor"
        Me.lblYGridlineColor.Size = New System.Drawing.Size(79, 13)
        Me.lblYGridlineColor.TabIndex = 7
        Me.lblYGridlineColor.Text = "Y Gridline Color"
        '
        'btnYGridColor
        '
        Me.btnYGridColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnYGridColor.Location = New System.Drawing.Point(153, 47)
        Me.btnYGridColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnYGridColor.Name = "btnYGridColor"
        Me.btnYGridColor.Size = New System.Drawing.Size(17, 20)
        Me.btnYGridColor.TabIndex = 6
        Me.btnYGridColor.UseVisualStyleBackColor = True
        '
        'lblXGridlineColor
        '
        Me.lblXGridlineColor.AutoSize = True
        Me.lblXGridlineColor.Location = New System.Drawing.Point(175, 25)
        Me.lblXGridlineColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblXGridlineColor.Name = "lblXGridlineColor"
        Me.lblXGridlineColor.Size = New System.Drawing.Size(79, 13)
        Me.lblXGridlineColor.TabIndex = 3
        Me.lblXGridlineColor.Text = "X Gridline Color"
        '
        'btnXGridColor
        '
        Me.btnXGridColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnXGridColor.Location = New System.Drawing.Point(153, 22)
        Me.btnXGridColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnXGridColor.Name = "btnXGridColor"
        Me.btnXGridColor.Size = New System.Drawing.Size(17, 20)
        Me.btnXGridColor.TabIndex = 2
        Me.btnXGridColor.UseVisualStyleBackColor = True
        '
        'lblGridIncrement
        '
        Me.lblGridIncrement.AutoSize = True
        Me.lblGridIncrement.Location = New System.Drawing.Point(64, 50)
        Me.lblGridIncrement.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGridIncrement.Name = "lblGridIncrement"
        Me.lblGridIncrement.Size = New System.Drawing.Size(54, 13)
        Me.lblGridIncrement.TabIndex = 5
        Me.lblGridIncrement.Text = "Increment"
        '
        'lblGridSpan
        '
        Me.lblGridSpan.AutoSize = True
        Me.lblGridSpan.Location = New System.Drawing.Point(64, 28)
        Me.lblGridSpan.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblGridSpan.Name = "lblGridSpan"
        Me.lblGridSpan.Size = New System.Drawing.Size(54, 13)
        Me.lblGridSpan.TabIndex = 1
        Me.lblGridSpan.Text = "Grid Span"
        '
        'nudGridSpan
        '
        Me.nudGridSpan.DecimalPlaces = 1
        Me.nudGridSpan.Location = New System.Drawing.Point(6, 25)
        Me.nudGridSpan.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudGridSpan.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGridSpan.Name = "nudGridSpan"
        Me.nudGridSpan.Size = New System.Drawing.Size(52, 20)
        Me.nudGridSpan.TabIndex = 0
        Me.nudGridSpan.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'nudGridIncrement
        '
        Me.nudGridIncrement.DecimalPlaces = 1
        Me.nudGridIncrement.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGridIncrement.Location = New System.Drawing.Point(6, 47)
        Me.nudGridIncrement.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudGridIncrement.Name = "nudGridIncrement"
        Me.nudGridIncrement.Size = New System.Drawing.Size(52, 20)
        Me.nudGridIncrement.TabIndex = 4
        Me.nudGridIncrement.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblBackgroundColor
        '
        Me.lblBackgroundColor.AutoSize = True
        Me.lblBackgroundColor.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackgroundColor.Location = New System.Drawing.Point(30, 25)
        Me.lblBackgroundColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBackgroundColor.Name = "lblBackgroundColor"
        Me.lblBackgroundColor.Size = New System.Drawing.Size(108, 13)
        Me.lblBackgroundColor.TabIndex = 1
        Me.lblBackgroundColor.Text = "Background Color"
        '
        'btnBackgroundColor
        '
        Me.btnBackgroundColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBackgroundColor.Location = New System.Drawing.Point(10, 21)
        Me.btnBackgroundColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnBackgroundColor.Name = "btnBackgroundColor"
        Me.btnBackgroundColor.Size = New System.Drawing.Size(17, 20)
        Me.btnBackgroundColor.TabIndex = 0
        Me.btnBackgroundColor.UseVisualStyleBackColor = True
        '
        'gbDxfDisplay
        '
        Me.gbDxfDisplay.Controls.Add(Me.lblDxfPointSize)
        Me.gbDxfDisplay.Controls.Add(Me.nudPointSize)
        Me.gbDxfDisplay.Controls.Add(Me.cbDxfPointsShow)
        Me.gbDxfDisplay.Controls.Add(Me.lblDxfPointColor)
        Me.gbDxfDisplay.Controls.Add(Me.btnPointColor)
        Me.gbDxfDisplay.Controls.Add(Me.lblDxfLineThickness)
        Me.gbDxfDisplay.Controls.Add(Me.nudLineWt)
        Me.gbDxfDisplay.Location = New System.Drawing.Point(6, 247)
        Me.gbDxfDisplay.Name = "gbDxfDisplay"
        Me.gbDxfDisplay.Size = New System.Drawing.Size(298, 104)
        Me.gbDxfDisplay.TabIndex = 1
        Me.gbDxfDisplay.TabStop = False
        Me.gbDxfDisplay.Text = "DXF Color / Display Settings"
        '
        'lblDxfPointSize
        '
        Me.lblDxfPointSize.AutoSize = True
        Me.lblDxfPointSize.Location = New System.Drawing.Point(134, 67)
        Me.lblDxfPointSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDxfPointSize.Name = "lblDxfPointSize"
        Me.lblDxfPointSize.Size = New System.Drawing.Size(54, 13)
        Me.lblDxfPointSize.TabIndex = 5
        Me.lblDxfPointSize.Text = "Point Size"
        '
        'nudPointSize
        '
        Me.nudPointSize.Location = New System.Drawing.Point(192, 63)
        Me.nudPointSize.Margin = New System.Windows.Forms.Padding(2)
        Me.nudPointSize.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudPointSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPointSize.Name = "nudPointSize"
        Me.nudPointSize.Size = New System.Drawing.Size(30, 20)
        Me.nudPointSize.TabIndex = 6
        Me.nudPointSize.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbDxfPointsShow
        '
        Me.cbDxfPointsShow.AutoSize = True
        Me.cbDxfPointsShow.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDxfPointsShow.Location = New System.Drawing.Point(33, 42)
        Me.cbDxfPointsShow.Margin = New System.Windows.Forms.Padding(2)
        Me.cbDxfPointsShow.Name = "cbDxfPointsShow"
        Me.cbDxfPointsShow.Size = New System.Drawing.Size(136, 17)
        Me.cbDxfPointsShow.TabIndex = 2
        Me.cbDxfPointsShow.Text = "Show Line End Points?"
        Me.cbDxfPointsShow.UseVisualStyleBackColor = True
        '
        'lblDxfPointColor
        '
        Me.lblDxfPointColor.AutoSize = True
        Me.lblDxfPointColor.Location = New System.Drawing.Point(54, 67)
        Me.lblDxfPointColor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDxfPointColor.Name = "lblDxfPointColor"
        Me.lblDxfPointColor.Size = New System.Drawing.Size(58, 13)
        Me.lblDxfPointColor.TabIndex = 4
        Me.lblDxfPointColor.Text = "Point Color"
        '
        'btnPointColor
        '
        Me.btnPointColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnPointColor.Location = New System.Drawing.Point(33, 63)
        Me.btnPointColor.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPointColor.Name = "btnPointColor"
        Me.btnPointColor.Size = New System.Drawing.Size(17, 20)
        Me.btnPointColor.TabIndex = 3
        Me.btnPointColor.UseVisualStyleBackColor = True
        '
        'lblDxfLineThickness
        '
        Me.lblDxfLineThickness.AutoSize = True
        Me.lblDxfLineThickness.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDxfLineThickness.Location = New System.Drawing.Point(7, 20)
        Me.lblDxfLineThickness.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDxfLineThickness.Name = "lblDxfLineThickness"
        Me.lblDxfLineThickness.Size = New System.Drawing.Size(79, 13)
        Me.lblDxfLineThickness.TabIndex = 0
        Me.lblDxfLineThickness.Text = "Line Thickness"
        '
        'nudLineWt
        '
        Me.nudLineWt.DecimalPlaces = 1
        Me.nudLineWt.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudLineWt.Location = New System.Drawing.Point(110, 18)
        Me.nudLineWt.Margin = New System.Windows.Forms.Padding(2)
        Me.nudLineWt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLineWt.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudLineWt.Name = "nudLineWt"
        Me.nudLineWt.Size = New System.Drawing.Size(30, 20)
        Me.nudLineWt.TabIndex = 1
        Me.nudLineWt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'pnlLayersSettings
        '
        Me.pnlLayersSettings.Controls.Add(Me.tabsDXF)
        Me.pnlLayersSettings.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlLayersSettings.Location = New System.Drawing.Point(538, 27)
        Me.pnlLayersSettings.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlLayersSettings.Name = "pnlLayersSettings"
        Me.pnlLayersSettings.Size = New System.Drawing.Size(320, 389)
        Me.pnlLayersSettings.TabIndex = 3
        '
        'pnlDro
        '
        Me.pnlDro.Controls.Add(Me.velocityTestButton)
        Me.pnlDro.Controls.Add(Me.btnEStop)
        Me.pnlDro.Controls.Add(Me.LabelZAxis)
        Me.pnlDro.Controls.Add(Me.LabelXAxis)
        Me.pnlDro.Controls.Add(Me.LabelYAxis)
        Me.pnlDro.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlDro.Location = New System.Drawing.Point(433, 27)
        Me.pnlDro.Name = "pnlDro"
        Me.pnlDro.Size = New System.Drawing.Size(105, 389)
        Me.pnlDro.TabIndex = 2
        '
        'velocityTestButton
        '
        Me.velocityTestButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.velocityTestButton.BackgroundImage = My.Resources.joggingman_stop
        Me.velocityTestButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.velocityTestButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.velocityTestButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.velocityTestButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.velocityTestButton.Location = New System.Drawing.Point(5, 198)
        Me.velocityTestButton.Name = "velocityTestButton"
        Me.velocityTestButton.Size = New System.Drawing.Size(97, 90)
        Me.velocityTestButton.TabIndex = 3
        Me.velocityTestButton.TabStop = False
        Me.velocityTestButton.UseVisualStyleBackColor = True
        '
        'btnEStop
        '
        Me.btnEStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEStop.BackgroundImage = CType(resources.GetObject("btnEStop.BackgroundImage"), System.Drawing.Image)
        Me.btnEStop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEStop.Location = New System.Drawing.Point(5, 294)
        Me.btnEStop.Name = "btnEStop"
        Me.btnEStop.Size = New System.Drawing.Size(97, 90)
        Me.btnEStop.TabIndex = 4
        Me.btnEStop.TabStop = False
        Me.btnEStop.UseVisualStyleBackColor = True
        '
        'LabelZAxis
        '
        Me.LabelZAxis.AutoSize = True
        Me.LabelZAxis.BackColor = System.Drawing.Color.Transparent
        Me.LabelZAxis.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelZAxis.ForeColor = System.Drawing.Color.Black
        Me.LabelZAxis.Location = New System.Drawing.Point(6, 55)
        Me.LabelZAxis.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelZAxis.Name = "LabelZAxis"
        Me.LabelZAxis.Size = New System.Drawing.Size(66, 18)
        Me.LabelZAxis.TabIndex = 2
        Me.LabelZAxis.Text = "Label18"
        '
        'LabelXAxis
        '
        Me.LabelXAxis.AutoSize = True
        Me.LabelXAxis.BackColor = System.Drawing.Color.Transparent
        Me.LabelXAxis.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelXAxis.ForeColor = System.Drawing.Color.Black
        Me.LabelXAxis.Location = New System.Drawing.Point(6, 11)
        Me.LabelXAxis.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelXAxis.Name = "LabelXAxis"
        Me.LabelXAxis.Size = New System.Drawing.Size(66, 18)
        Me.LabelXAxis.TabIndex = 0
        Me.LabelXAxis.Text = "Label16"
        '
        'LabelYAxis
        '
        Me.LabelYAxis.AutoSize = True
        Me.LabelYAxis.BackColor = System.Drawing.Color.Transparent
        Me.LabelYAxis.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelYAxis.ForeColor = System.Drawing.Color.Black
        Me.LabelYAxis.Location = New System.Drawing.Point(6, 33)
        Me.LabelYAxis.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelYAxis.Name = "LabelYAxis"
        Me.LabelYAxis.Size = New System.Drawing.Size(66, 18)
        Me.LabelYAxis.TabIndex = 1
        Me.LabelYAxis.Text = "Label17"
        '
        'updateTimer
        '
        Me.updateTimer.Interval = 50
        '
        'pnlViewport
        '
        Me.pnlViewport.Controls.Add(Me.GL_Monitor)
        Me.pnlViewport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlViewport.Location = New System.Drawing.Point(0, 27)
        Me.pnlViewport.Name = "pnlViewport"
        Me.pnlViewport.Size = New System.Drawing.Size(433, 389)
        Me.pnlViewport.TabIndex = 1
        '
        'dlgXMLSettingsOpen
        '
        Me.dlgXMLSettingsOpen.Filter = "XML Settings|*.xml"
        '
        'frmViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(858, 533)
        Me.Controls.Add(Me.pnlViewport)
        Me.Controls.Add(Me.pnlDro)
        Me.Controls.Add(Me.pnlLayersSettings)
        Me.Controls.Add(Me.ssInfo)
        Me.Controls.Add(Me.tsMain)
        Me.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(68, 66)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(398, 315)
        Me.Name = "frmViewer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Tag = ""
        Me.Text = "MinoDor Viewer"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ssInfo.ResumeLayout(False)
        Me.ssInfo.PerformLayout()
        Me.tabsDXF.ResumeLayout(False)
        Me.tabLayers.ResumeLayout(False)
        Me.tabLayers.PerformLayout()
        CType(Me.dgvLayers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPcloud.ResumeLayout(False)
        Me.gbPointCloudDisplay.ResumeLayout(False)
        Me.gbPointCloudDisplay.PerformLayout()
        Me.gbShowPointCloudAs.ResumeLayout(False)
        Me.gbShowPointCloudAs.PerformLayout()
        CType(Me.nudZScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPerimLineThk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPCloudPtSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridPtSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPerimPtSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSetings.ResumeLayout(False)
        Me.gbDisplaySettings.ResumeLayout(False)
        Me.gbDisplaySettings.PerformLayout()
        CType(Me.nudWCSSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMarkerSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPivotMarkerSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPointMarkers.ResumeLayout(False)
        Me.gbPointMarkers.PerformLayout()
        CType(Me.nudToolPct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbGridSettings.ResumeLayout(False)
        Me.gbGridSettings.PerformLayout()
        CType(Me.nudGridSpan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridIncrement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridLineWt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDxfDisplay.ResumeLayout(False)
        Me.gbDxfDisplay.PerformLayout()
        CType(Me.nudPointSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLineWt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLayersSettings.ResumeLayout(False)
        Me.pnlDro.ResumeLayout(False)
        Me.pnlDro.PerformLayout()
        Me.pnlViewport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
