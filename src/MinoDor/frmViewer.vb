Imports System.ServiceModel
Imports System.ComponentModel
Imports System.IO.File
Imports System.Text
Imports System.Threading
Imports System.Management
Imports System.Security.Principal
Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.OpenGL
Imports GL = OpenTK.Graphics.OpenGL.GL
Imports sdColor = System.Drawing.Color
Imports MinoDor
Imports netDxf
Imports netDxf.Header
Imports netDxf.Tables
Imports netDxf.Blocks
Imports netDxf.Entities
Imports CraftyViewer
Imports CraftyViewer.DrawGL.Draw_GL
Imports CraftyViewer.GUI
Imports UCCNCplugin
Imports Plugininterface

Namespace MinoDor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared Public rather than Friend, so this tooltip can be reached from outside the
    ''' assembly, unlike the Friend controls below.
    ''' </summary>
    Public CodeTip As System.Windows.Forms.ToolTip
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Each dialog instance keeps its own FileName and Filter between uses, so opening a DXF file
    ''' does not change the state of the other open dialog.
    ''' </summary>
    Friend WithEvents dlgDXFOpen As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Only one ColorDialog field is declared, while the form declares many color buttons (points,
    ''' background, grid lines, markers, hover and select), so those buttons have no dialog field of
    ''' their own here.
    ''' </summary>
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents richTBoxDXFInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Declared WithEvents, so event handlers elsewhere in the partial class can attach to this
    ''' OpenGL surface with Handles clauses.
    ''' </summary>
    Friend WithEvents GL_Monitor As OpenTK.GLControl
    ''' <summary>
    ''' The drop-down button holds the menu items declared just below it (axis indicator, grid,
    ''' point tip).
    ''' </summary>
    Friend WithEvents tsbDisplay As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuAxisindicator As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGrid As ToolStripMenuItem
    Friend WithEvents mnuDrawPTip As ToolStripMenuItem
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tabsDXF As System.Windows.Forms.TabControl
    Friend WithEvents tabLayers As System.Windows.Forms.TabPage
    Friend WithEvents tabSetings As System.Windows.Forms.TabPage
    Friend WithEvents gbDxfDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents lblDxfPointSize As System.Windows.Forms.Label
    ''' <summary>
    ''' A NumericUpDown reports its Value as Decimal, so sizes and weights read from these spinners
    ''' need converting before they are passed to OpenGL calls that take Single values.
    ''' </summary>
    Friend WithEvents nudPointSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbDxfPointsShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblDxfPointColor As System.Windows.Forms.Label
    Friend WithEvents btnPointColor As System.Windows.Forms.Button
    Friend WithEvents lblBackgroundColor As System.Windows.Forms.Label
    Friend WithEvents lblDxfLineThickness As System.Windows.Forms.Label
    Friend WithEvents nudLineWt As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnBackgroundColor As System.Windows.Forms.Button
    Friend WithEvents gbGridSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblGridIncrement As System.Windows.Forms.Label
    Friend WithEvents lblGridSpan As System.Windows.Forms.Label
    Friend WithEvents nudGridSpan As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudGridIncrement As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlLayersSettings As System.Windows.Forms.Panel
    Friend WithEvents lblYGridlineColor As System.Windows.Forms.Label
    Friend WithEvents btnYGridColor As System.Windows.Forms.Button
    Friend WithEvents lblXGridlineColor As System.Windows.Forms.Label
    Friend WithEvents btnXGridColor As System.Windows.Forms.Button
    Friend WithEvents lblPTipColor As System.Windows.Forms.Label
    Friend WithEvents btnPTipColor As System.Windows.Forms.Button
    Friend WithEvents btnSelectColor As System.Windows.Forms.Button
    Friend WithEvents lblSelectColor As System.Windows.Forms.Label
    Friend WithEvents btnHoverColor As System.Windows.Forms.Button
    Friend WithEvents lblHoverColor As System.Windows.Forms.Label
    Friend WithEvents lblGridLineWt As System.Windows.Forms.Label
    Friend WithEvents nudGridLineWt As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlDro As System.Windows.Forms.Panel
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents DXFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STLTestViewOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gbPointCloudDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents lblGridPointSize As System.Windows.Forms.Label
    Friend WithEvents nudGridPtSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGridPointColor As System.Windows.Forms.Label
    Friend WithEvents btnGridPtColor As System.Windows.Forms.Button
    Friend WithEvents lblPerimPointSize As System.Windows.Forms.Label
    Friend WithEvents nudPerimPtSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbPerimPtsShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblPerimPointColor As System.Windows.Forms.Label
    Friend WithEvents btnPerimPtColor As System.Windows.Forms.Button
    Friend WithEvents gbDisplaySettings As System.Windows.Forms.GroupBox
    Friend WithEvents gbShowPointCloudAs As System.Windows.Forms.GroupBox
    Friend WithEvents tsbSaveAs As ToolStripButton
    Friend WithEvents tsbSettings As ToolStripButton
    Friend WithEvents gbPointMarkers As GroupBox
    Friend WithEvents lblMarkerSize As Label
    Friend WithEvents nudMarkerSize As NumericUpDown
    Friend WithEvents btnMarkerStartColor As Button
    Friend WithEvents lblMarkerStartColor As Label
    Friend WithEvents btnMarkerEndColor As Button
    Friend WithEvents lblMarkerEndColor As Label
    Friend WithEvents btnMarkerCenterColor As Button
    Friend WithEvents lblMarkerCenterColor As Label
    Friend WithEvents btnMarkerSnapColor As Button
    Friend WithEvents lblMarkerSnapColor As Label
    Friend WithEvents btnPivotMarkerColor As Button
    Friend WithEvents lblPivotMarkerColor As Label
    Friend WithEvents nudPivotMarkerSize As NumericUpDown
    Friend WithEvents lblPivotMarkerSize As Label

    ''' <summary>
    ''' Declared Friend and not WithEvents, so no Handles clause in the form can attach to it.
    ''' </summary>
    Friend m_MagnetWinForms As MagnetWinForms.MagnetWinForms

    ''' <summary>
    ''' As a reference-type field with no initializer, this starts as Nothing, so code that reads
    ''' the document must not assume it is set.
    ''' </summary>
    Private dxfdoc As DxfDocument
    ''' <summary>
    ''' Both strings start as Nothing, not as empty strings, until something assigns them.
    ''' </summary>
    Private dxfpath As String
    Private dxfname As String
    ''' <summary>
    ''' Short caps the count at 32,767; incrementing past that raises an OverflowException unless
    ''' the project turns integer overflow checks off.
    ''' </summary>
    Private dxfcount As Short

    ''' <summary>
    ''' None of the three lists is created here, so each is Nothing until assigned, and calling Add
    ''' or reading Count before that raises a NullReferenceException.
    ''' </summary>
    Private GridMeshList As System.Collections.Generic.List(Of CraftyViewer.STL_Tools.Vector3)
    Private PerimMeshList As System.Collections.Generic.List(Of CraftyViewer.STL_Tools.Vector3)
    Private PcloudMeshList As System.Collections.Generic.List(Of CraftyViewer.STL_Tools.Vector3)
    ''' <summary>
    ''' The orbiter is declared without New, so it is Nothing until the form creates it.
    ''' </summary>
    Private orb As Mouse_Orbit.Orbiter
    Private clearColorField As Color
    ''' <summary>
    ''' Kept apart from hoveredObject below, so the clicked item and the item under the pointer can
    ''' be different objects at the same time.
    ''' </summary>
    Private clickedObject As IClickable3D

    ''' <summary>
    ''' These three plugin-side references have no initializers and start as Nothing until assigned.
    ''' </summary>
    Friend PluginMain As UCCNCplugin
    Private MainForm As RalteNia_Form
    Public UC As Plugininterface.Entry
    ''' <summary>
    ''' As a Const, the value is fixed at compile time and copied into each place that uses it, so
    ''' changing the flash rate means changing only this line.
    ''' </summary>
    Private Const ESTOP_FLASH_MS As Long = 500  ' 1000ms cycle = 500ms on, 500ms off
    ''' <summary>
    ''' System.Drawing.Point is a structure, so this field starts at (0, 0) rather than Nothing, and
    ''' reading it before any mouse-down gives the origin.
    ''' </summary>
    Private mouseDownLocation As System.Drawing.Point
    ''' <summary>
    ''' Like clickedObject, this is typed by the IClickable3D interface, so it can hold any object
    ''' that implements it, and it starts as Nothing.
    ''' </summary>
    Private hoveredObject As IClickable3D
    ''' <summary>
    ''' Dim at class level declares a Private field, so these sliders cannot be reached from outside
    ''' the form.
    ''' </summary>
    Dim mDroPanelSlider As PanelSlider
    Dim mLayersPanelSlider As PanelSlider

    ''' <summary>
    ''' One declaration creates two separate Splitter fields of the same type, and both start as
    ''' Nothing.
    ''' </summary>
    Private mDroSplitter, mLayersSplitter As Splitter
    ''' <summary>
    ''' The grip is a plain Panel. Its drag position is tracked by the Integer field that follows.
    ''' </summary>
    Private mInfoGrip As Panel
    ''' <summary>
    ''' Starts at 0 and holds only the Y position, because the grip is dragged vertically.
    ''' </summary>
    Private mInfoGripDragY As Integer

    ' Process-level setup settings window
    Private mSettingsWindow As Form
    ''' <summary>
    ''' These placement and sizing flags start False, so the first showing of the settings window is
    ''' treated as not yet placed and not yet sized.
    ''' </summary>
    Private mSettingsWindowPlaced As Boolean
    ''' <summary>
    ''' The settings TabControl and FlowLayoutPanel start as Nothing, as does mSettingsWindow, until
    ''' the settings window is built.
    ''' </summary>
    Private mSettingsHold As TabControl
    Private mSettingsRoot As FlowLayoutPanel
    Private mSettingsWindowSized As Boolean
    ''' <summary>
    ''' A second ToolTip, separate from the public CodeTip, so tips set on the settings controls are
    ''' kept apart from that one.
    ''' </summary>
    Private mTips As ToolTip

End Class
End Namespace
