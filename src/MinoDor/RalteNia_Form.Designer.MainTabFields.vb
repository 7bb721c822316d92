Imports Emgu
Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods on this class attach to the worker's events through Handles clauses.
    ''' BackgroundWorker runs DoWork on a thread-pool thread, so any control touched from DoWork has
    ''' to be reached by marshalling back to the UI thread.
    ''' </summary>
    Friend WithEvents bwWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnSaveSettings As System.Windows.Forms.Button
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can update
    ''' controls directly, but the interface stays blocked until the handler returns.
    ''' </summary>
    Friend WithEvents timerPIDUpdate As System.Windows.Forms.Timer
    Friend WithEvents lblTimeTickInfo As System.Windows.Forms.Label
    ''' <summary>
    ''' Private fields such as this label are reachable only inside this class, while the Friend
    ''' fields can be read by any code in the same assembly.
    ''' </summary>
    Private WithEvents lblMaskInfo As System.Windows.Forms.Label
    Private WithEvents lblVidInfo As System.Windows.Forms.Label
    Private WithEvents lblDXFinfo As System.Windows.Forms.Label
    Friend WithEvents SaveFileDxf As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a different instance moves every
    ''' Handles-clause handler to the new object and detaches it from the old one.
    ''' </summary>
    Friend WithEvents tabpgsMain As System.Windows.Forms.TabControl
    Friend WithEvents mainTab As System.Windows.Forms.TabPage
    Friend WithEvents spltcontMainTab As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Emgu.CV.UI.ImageBox is Emgu CV's Windows Forms control for showing images.
    ''' </summary>
    Friend WithEvents captureboxMain As Emgu.CV.UI.ImageBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal held between the control's Minimum and Maximum, so code
    ''' that needs an Integer or Double must convert it explicitly.
    ''' </summary>
    Friend WithEvents SampleDIst_NumericUpDown As System.Windows.Forms.NumericUpDown
    Private WithEvents lblPointSampleDistance As System.Windows.Forms.Label

    Friend WithEvents gbVelControl As System.Windows.Forms.GroupBox
    Friend WithEvents btnEStop As System.Windows.Forms.Button
    Friend WithEvents cbAutostop As System.Windows.Forms.CheckBox
    Private WithEvents lblVelocity As System.Windows.Forms.Label
    Friend WithEvents VelLimit_NumericUpDown As System.Windows.Forms.NumericUpDown
    Private WithEvents lblPidUpdateRate As System.Windows.Forms.Label
    Friend WithEvents nudVelUpdateRate As System.Windows.Forms.NumericUpDown
    Private WithEvents btnRunStop As System.Windows.Forms.Button
    Friend WithEvents tabSubTabs As System.Windows.Forms.TabControl
    Friend WithEvents gbSelectView As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Radio buttons that share a parent container are mutually exclusive, so CheckedChanged fires
    ''' for both the button being cleared and the one being set. Handlers should test Checked before
    ''' acting.
    ''' </summary>
    Friend WithEvents rbHSVthresh As System.Windows.Forms.RadioButton
    Friend WithEvents rb_CompOutput As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Canny As System.Windows.Forms.RadioButton
    Friend WithEvents rbGrayBlur As System.Windows.Forms.RadioButton
    Friend WithEvents rb_masked As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Capture As System.Windows.Forms.RadioButton
    Private WithEvents btnFlipV As System.Windows.Forms.Button
    Private WithEvents btnRefreshCam As System.Windows.Forms.Button
    Private WithEvents btnFlipH As System.Windows.Forms.Button
    Friend WithEvents cbCamIndex As System.Windows.Forms.ComboBox

    Friend WithEvents tab_Detect As System.Windows.Forms.TabPage
    Friend WithEvents gbDetectorSelector As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each CheckBox toggles on its own, so any combination of these can be checked at once.
    ''' </summary>
    Friend WithEvents cbContourDetect As System.Windows.Forms.CheckBox
    Friend WithEvents cbCircleDetect As System.Windows.Forms.CheckBox
    Friend WithEvents cbLineDetect As System.Windows.Forms.CheckBox
    Friend WithEvents gbDetectorAdjustor As System.Windows.Forms.GroupBox
    Friend WithEvents nudCannyThickness As System.Windows.Forms.NumericUpDown
    Private WithEvents lblThickenEdge As System.Windows.Forms.Label
    Private WithEvents lblBlurAmount As System.Windows.Forms.Label
    Friend WithEvents nudBlur As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCannyHigh As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCannyLow As System.Windows.Forms.NumericUpDown
    Private WithEvents lblCannyThreshold As System.Windows.Forms.Label
    Friend WithEvents nudCircleThresh As System.Windows.Forms.NumericUpDown
    Private WithEvents circleLabel As System.Windows.Forms.Label
    Friend WithEvents gbMaskAdjust As System.Windows.Forms.GroupBox
    Private WithEvents lblMaskHeightRad As System.Windows.Forms.Label
    Private WithEvents lblMaskWidth As System.Windows.Forms.Label
    Friend WithEvents nudMaskHeightRad As System.Windows.Forms.NumericUpDown
    Private WithEvents lblMaskMaxAngleDelta As System.Windows.Forms.Label
    Friend WithEvents nudDeltaMaskAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRecMaskWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbRectMask As System.Windows.Forms.RadioButton
    Friend WithEvents rbRoundMask As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxMasked As System.Windows.Forms.CheckBox

    Friend WithEvents tab_Velocity As System.Windows.Forms.TabPage
    Friend WithEvents gbPIDGain As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' As with the other NumericUpDown fields, ValueChanged fires for user edits and also when code
    ''' assigns Value, so loading saved settings into it can run its handlers.
    ''' </summary>
    Friend WithEvents nudCenterPctLim As System.Windows.Forms.NumericUpDown
End Class
End Namespace
