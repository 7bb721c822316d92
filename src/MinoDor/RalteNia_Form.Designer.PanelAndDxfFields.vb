Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declares the form's panels, buttons, check boxes, numeric inputs, labels, menu items and
    ''' non-visual components as WithEvents fields, so that methods in any part of this partial
    ''' class can bind to their events with Handles clauses. Nothing here creates or places them, so
    ''' each field is Nothing until an instance is assigned. Access varies: most fields are Friend,
    ''' a few are Public and several are Private.
    ''' </summary>
    Friend WithEvents cbCheckVersionLoad As System.Windows.Forms.CheckBox
    Friend WithEvents cbGrpMinimize As System.Windows.Forms.CheckBox
    Friend WithEvents btnVersionCheck As System.Windows.Forms.Button
    Friend WithEvents pnlRightSide As System.Windows.Forms.Panel
    Friend WithEvents pnlTopStatus As System.Windows.Forms.Panel
    Friend WithEvents pnlBotJog As System.Windows.Forms.Panel
    Friend WithEvents pnlDXF As System.Windows.Forms.Panel
    ''' <summary>
    ''' Public, so code outside the form can read or replace this reference. Because it is
    ''' WithEvents, assigning a new ComboBox detaches the Handles-bound handlers from the old
    ''' instance and attaches them to the new one.
    ''' </summary>
    Public WithEvents comboxLayer As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelLayer As System.Windows.Forms.Button
    Friend WithEvents btnAddLayer As System.Windows.Forms.Button
    ''' <summary>
    ''' Private limits this button to code inside this class, though that includes every file of the
    ''' partial class, while the Friend fields are reachable from anywhere in the assembly.
    ''' </summary>
    Private WithEvents btnDXFJoinBreak As System.Windows.Forms.Button
    Private WithEvents btnDXFRecPt As System.Windows.Forms.Button
    Friend WithEvents btnDXFOpen As System.Windows.Forms.Button
    Private WithEvents btnDXFDiscard As System.Windows.Forms.Button
    Friend WithEvents btnDXFSave As System.Windows.Forms.Button
    Friend WithEvents btnDXFClose As System.Windows.Forms.Button
    Friend WithEvents cbRecordDXF As System.Windows.Forms.CheckBox
    Friend WithEvents cbRecordCSV As System.Windows.Forms.CheckBox
    Friend WithEvents btnTopHelp As System.Windows.Forms.Button
    Friend WithEvents flpDetect As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlCamera As System.Windows.Forms.Panel
    Friend WithEvents gbCamera As System.Windows.Forms.GroupBox
    Friend WithEvents btnLeftPanelHide As System.Windows.Forms.Button
    Friend WithEvents cbTopMost As System.Windows.Forms.CheckBox
    Friend WithEvents btnZZero As System.Windows.Forms.Button
    Friend WithEvents btnYZero As System.Windows.Forms.Button
    Friend WithEvents btnXZero As System.Windows.Forms.Button
    ''' <summary>
    ''' DirectorySearcher is a component from System.DirectoryServices rather than a Windows Forms
    ''' control, so the project must reference that assembly to compile.
    ''' </summary>
    Friend WithEvents dirSearcher As System.DirectoryServices.DirectorySearcher
    Friend WithEvents lblLoadedDXF As System.Windows.Forms.Label
    Friend WithEvents lblLoadedDXFPath As System.Windows.Forms.Label
    ''' <summary>
    ''' Public like comboxLayer, and so open to reassignment from outside the form with the same
    ''' handler rebinding.
    ''' </summary>
    Public WithEvents lblActiveLayer As System.Windows.Forms.Label
    Friend WithEvents btnActiveLayerColor As System.Windows.Forms.Button
    Friend WithEvents btnHideRightPanel As System.Windows.Forms.Button
    Friend WithEvents gbSpindleOffset As System.Windows.Forms.GroupBox
    Friend WithEvents flpSelectView As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents tab_DXFsettings As System.Windows.Forms.TabPage
    Friend WithEvents cbRecPtCross As System.Windows.Forms.CheckBox
    Friend WithEvents lblRecordCircleSize As System.Windows.Forms.Label
    Friend WithEvents nudCircDiam As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbOverlay As System.Windows.Forms.GroupBox
    Friend WithEvents lblCrosshairColor As System.Windows.Forms.Label
    Friend WithEvents btnCrosshairColor As System.Windows.Forms.Button
    Friend WithEvents lblDroColor As System.Windows.Forms.Label
    Friend WithEvents btnDROOverlayColor As System.Windows.Forms.Button
    Friend WithEvents nudCrosshairCircles As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCrosshairCircleQty As System.Windows.Forms.Label
    Friend WithEvents cbCrosshairs As System.Windows.Forms.CheckBox
    Friend WithEvents cbOverlayDRO As System.Windows.Forms.CheckBox
    Friend WithEvents nudCircleRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCircleRadius As System.Windows.Forms.Label
    Friend WithEvents lblCrosshairLineWidth As System.Windows.Forms.Label
    Friend WithEvents nudLineWidth As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' A single ColorDialog instance keeps its Color between showings, so each caller sees the last
    ''' chosen color unless it sets Color first.
    ''' </summary>
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' The ToolStripMenuItem fields that follow are WithEvents too, so their Click events can be
    ''' handled with Handles clauses like the buttons.
    ''' </summary>
    Friend WithEvents msMain As System.Windows.Forms.MenuStrip
    Friend WithEvents SpecialOperationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetG68RotationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecordCircleFromPointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
