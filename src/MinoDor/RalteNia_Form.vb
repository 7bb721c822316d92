#Region "Imports"

Imports OpenTK.Graphics.OpenGL
Imports System.IO
Imports System.Runtime.InteropServices
Imports netDxf
Imports System.Threading
Imports Plugininterface
Imports System.ComponentModel
Imports System.Reflection
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.DirectoryServices
Imports System.Management 'for serial number request
Imports System.Diagnostics
Imports MagnetWindows
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Drawing.Imaging

#End Region

Namespace MinoDor
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases
#Region "Component Variable Declaration"
    Private mTabHost As MinoDor.TabWindowHost
    'adding in a settings menu
    Private mSettingsMenu As System.Windows.Forms.ToolStripMenuItem
    Private Const MAIN_SETTINGS_FILE As String = "MinoDor.xml"
    Private Const VIEWER_SETTINGS_FILE As String = "MinoDorViewer.xml"
    Private btnRestoreBackup As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SetG68ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearG68ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbAutoCloseShape As System.Windows.Forms.CheckBox
    Friend WithEvents pnlGoTo As System.Windows.Forms.Panel
    Friend WithEvents btnGoToZero As System.Windows.Forms.Button
    Friend WithEvents cbZSafeReturn As System.Windows.Forms.CheckBox
    Friend WithEvents cbZSafeLift As System.Windows.Forms.CheckBox
    Friend WithEvents lblGoToVelocity As System.Windows.Forms.Label
    Friend WithEvents nudGoTOVel As System.Windows.Forms.NumericUpDown
    Friend WithEvents tbGoTOZ As System.Windows.Forms.TextBox
    Friend WithEvents tbGoToY As System.Windows.Forms.TextBox
    Friend WithEvents tbGoToX As System.Windows.Forms.TextBox
    Friend WithEvents cbGoToZ As System.Windows.Forms.CheckBox
    Friend WithEvents cbGoToY As System.Windows.Forms.CheckBox
    Friend WithEvents cbGoToX As System.Windows.Forms.CheckBox
    Friend WithEvents btnGoTo As System.Windows.Forms.Button
    Friend WithEvents gbJogGoTo As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJogBtn As System.Windows.Forms.Panel
    Friend WithEvents rbGoTo As System.Windows.Forms.RadioButton
    Friend WithEvents gbDataPoints As System.Windows.Forms.GroupBox
    Friend WithEvents trackbar_H As MinoDor.DoubleTrackBar
    Friend WithEvents trackbar_V As MinoDor.DoubleTrackBar
    Friend WithEvents trackbar_S As MinoDor.DoubleTrackBar
    Friend WithEvents ConfigurationHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlighnCameraImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalibratePIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EdgeTraceColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EdgeTraceGrayScaleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlBottomControls As System.Windows.Forms.Panel
    Friend WithEvents btnStopCamera As System.Windows.Forms.Button
    Friend WithEvents btnStartCamera As System.Windows.Forms.Button
    Friend WithEvents cbOffsetDROonMove As System.Windows.Forms.CheckBox
    Friend WithEvents flpOffset As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblLineInfo As System.Windows.Forms.Label
    Friend WithEvents nudLineGap As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLineMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLineThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbIntersections As System.Windows.Forms.CheckBox
    Friend WithEvents nudColinearity As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudAngleThres As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLineDistThres As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbAdvancedAdjusments As System.Windows.Forms.GroupBox
    Friend WithEvents nudTheta As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRho As System.Windows.Forms.NumericUpDown
    Friend WithEvents tablepanelMultiView As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CaptureBoxLL As Emgu.CV.UI.ImageBox
    Friend WithEvents CaptureBoxLR As Emgu.CV.UI.ImageBox
    Friend WithEvents CaptureBoxTL As Emgu.CV.UI.ImageBox
    Friend WithEvents CaptureBoxTR As Emgu.CV.UI.ImageBox
    Friend WithEvents rbMulti As System.Windows.Forms.RadioButton
    Friend WithEvents cbAdvancedAdjust As System.Windows.Forms.CheckBox
    Friend WithEvents cbAutoStopTarget As System.Windows.Forms.CheckBox
    Friend WithEvents cbSoftLimtCheck As System.Windows.Forms.CheckBox
    Friend WithEvents gbDetectionColors As System.Windows.Forms.GroupBox
    Friend WithEvents lblMoveVectorColor As System.Windows.Forms.Label
    Friend WithEvents btnMoveVectorColor As System.Windows.Forms.Button
    Friend WithEvents lblTargetPontColor As System.Windows.Forms.Label
    Friend WithEvents lblLineColor As System.Windows.Forms.Label
    Friend WithEvents btnTargetColor As System.Windows.Forms.Button
    Friend WithEvents btnLineColor As System.Windows.Forms.Button
#End Region
#Region "Variable Declaration"
    'Define plugin (me) class as global variable.
    'This means that the I/O commands can be accessed from
    'other classes and subs, not just this class, to get the
    'instance for use after creation there is a sub called
    'GetPluginmain() which returns a reference to plugmain
    'this will give access to all commands.
    Friend uccncplugin
    Friend UC As Plugininterface.Entry


    '#############
    'begin from frmVideo

    '#############

    Private ViewForm As frmViewer
    Private CircleForm As CircleForm
    Private CalForm As CalibrateForm
    Private CamForm As CamSetupForm
    Private RotateForm As frmG68
    Private OffsetForm As CamOffsetForm

    Friend m_MagnetWinForms As MagnetWinForms.MagnetWinForms

    Private Const ESTOP_FLASH_MS As Long = 500

    'Flag that only gets set if a movement command is processing. Indicated by the magnetwindows move range listener

    'This is the variable that gets updated from the software pause and estop buttons on the main plugin
    'the thread should read this at any point and stop moving if true
    'this doesn't get toggled again in this plugin. Just set it to false in the "Enter" command

    Friend _captureInProgress As Boolean
    Dim _grayFrame As Emgu.CV.Mat
    Dim _threshgrayFrame As Emgu.CV.Mat
    Dim _smallGrayFrame As Emgu.CV.Mat
    Dim _smoothedGrayFrame As Emgu.CV.Mat
    Dim _cannyFrame As Emgu.CV.Mat
    Dim _maskedFrame As Emgu.CV.Mat
    Dim _maskedcannyFrame As Emgu.CV.Mat
    Dim _cannyShow As Emgu.CV.Mat
    Dim _maskedcannyShow As Emgu.CV.Mat
    Dim _HSVFrame As Emgu.CV.Mat
    Dim _HSVthresholdFrame As Emgu.CV.Mat
    Dim _blurry As Emgu.CV.Mat
    Dim _outputFrame As Emgu.CV.Mat
    Dim colorLines As Emgu.CV.Structure.MCvScalar
    Dim colorTargetPoint As Emgu.CV.Structure.MCvScalar
    Dim colorVector As Emgu.CV.Structure.MCvScalar
    Dim TargetXAngVel As Double
    Dim TargetYAngVel As Double
    Dim CurrentXPos As Double
    Dim CurrentYPos As Double
    Dim TargetXPos As Double
    Dim TargetYPos As Double
    Dim TargetXCenter As Double
    Dim TargetYCenter As Double
    Dim errorX As Double
    Dim errorY As Double
    Dim errorXcenter As Double
    Dim errorYcenter As Double
    Dim errorangle As Double
    Dim Xvelactual As Double
    Dim Yvelactual As Double

    '**used if only want to change angular velocity when angle changes
    '**end

    Dim speedalpha As Double    'angular speed for velocity vectors
    Dim speedmagnitude As Double    'unit magnitude (relitive) for velocity vectors
    Dim startangle As Double ' where the arrow will point to when its rotated
    Dim themaxpt As System.Drawing.Point
    Dim theminpt As System.Drawing.Point
    Dim averagepoint As System.Drawing.Point
    Dim ang As Double
    Dim angClick As Double
    Dim linesOn As Boolean
    Dim BreakLine As Boolean
    'Used to store distance to second point in track line. Counts number of times it is outside range

    'main thread that handles all the vector/error calculations (replaces worker process)
    Friend thrMyProc As Threading.Thread
    'used for positioning data
    'set as an option. If true, relative coords won't be jumped to 0
    'whenever the vel command executes.
    'MUST be set to true if want to merge and transform multiple point clouds
    Friend nowX As Double
    Friend nowY As Double
    Friend nowZ As Double

    Friend lastX As Double
    Friend lastY As Double
    Friend lastZ As Double

    Friend startX As Double
    Friend startY As Double
    Friend startZ As Double

    Private slopeangle As Double
    Private startrecX As Double
    Private startrecY As Double
    Dim xPID As PID
    Dim yPID As PID
    Dim xPIDcenter As PID
    Dim yPIDcenter As PID
    Dim xPIDAngVel As PID
    Dim yPIDAngVel As PID

    Dim pointCenterFrame As System.Drawing.Point
    Dim lastpoint As System.Drawing.Point
    Dim themaxpoint As System.Drawing.Point
    'CAMERA OPTIONS
    '####################################

    Dim velOn_Off As Boolean
    Dim vidinfo As String
    Dim CamIndex As Integer 'for capture index
    Dim CamNumber As Integer    'for number of cameras
    Dim VidThread As Threading.Thread
    Dim fpsSW As Stopwatch
    Dim processSW As Stopwatch
    Friend camFPS As Double

    'DXF DOC AND STUFF
    '####################################

    Private dxfpath As String
    Private dxfname As String

    'CAMERA AND DETECTION
    '####################################


    'other
    '###################################

    Private PerimMeshList As List(Of Vector3)
    Private GridMeshList As List(Of Vector3)
    Private PcloudMeshList As List(Of Vector3)
#End Region

    'UCCNC REGISTRATION
#Region "Machine Specific Declarations"

    'Begin License Module Code

   Private mintUsedTrialDays As Integer

   'End Register Module Code
#End Region

#Region "Camera Detection Options"


#End Region

    Private origJogMode As JogMode ' Jog mode before user-triggered jog
#Region "Auto-Tune Frame Capture and LKH Calls"
    Private Const AutoTuneFrameCount As Integer = 3    ' number of frames to capture over
    Private Const AutoTuneFrameGap As Integer = 2      ' capture every Nth frame

    Private _lastAutoTuneUndo As List(Of Action)
    Private _autoTuneFrames As List(Of Emgu.CV.Mat)
    Private _autoTuneSkip As Integer
    Private _autoTuneInput As AutoTuneInput
#End Region

#Region "Auto-Tune Camera Frame"
    Private Const SearchCannyLow As Integer = 50
    Private Const SearchCannyHigh As Integer = 100
    Private Const LowEdgeQuality As Double = 0.3
#End Region

    Private lblLineMode As Label
    Private ReadOnly _sideButtonText As New Dictionary(Of Button, String)
    Private ReadOnly _sideButtonReadsUp As New Dictionary(Of Button, Boolean)

#Region "Startup Timeouts and Single-Thread Guards"
    Private mFillingCameraList As Boolean
    Private mCameraStarting As Boolean
    Private mStartToken As Object   ' Invalidated on every stop / new start
    Private Const CameraStartTimeoutSeconds As Integer = 15
    Private ReadOnly mLastFrameSW As New Stopwatch()
    Private mFramesOK As Long
    Private mRetrieveFailures As Long
#End Region

#Region "Byte-Downsample Threshold and Widened Gap"
    ' Seconds to wait for the very first frame after Start before the error
    ' watchdog begins counting.
    Private Const FirstFrameGraceSeconds As Double = 8.0
    ' Once frames have begun arriving, minimum seconds between distinct
    ' extraction-error events.
    Private Const FrameGapGraceSeconds As Double = 3.0
    Private lastFrameErrorUtc As DateTime

#End Region

#Region "Side Panel Slide Animations"

    Private mLeftPanelExpanded As Boolean
    Private mLeftPanelTargetWidth As Integer
    Private mLeftPanelFullWidth As Integer

    Private mRightPanelExpanded As Boolean
    Private mRightPanelTargetWidth As Integer
    Private mRightPanelFullWidth As Integer

#End Region

    Private _pinImage As System.Drawing.Image
    Private btnSaveAsDefaults As System.Windows.Forms.Button
End Class
End Namespace
