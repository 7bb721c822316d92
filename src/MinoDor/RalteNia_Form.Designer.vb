Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.bwWorker = New System.ComponentModel.BackgroundWorker()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.lblMaskInfo = New System.Windows.Forms.Label()
        Me.lblTimeTickInfo = New System.Windows.Forms.Label()
        Me.timerPIDUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.lblVidInfo = New System.Windows.Forms.Label()
        Me.lblDXFinfo = New System.Windows.Forms.Label()
        Me.SaveFileDxf = New System.Windows.Forms.SaveFileDialog()
        Me.tabpgsMain = New System.Windows.Forms.TabControl()
        Me.mainTab = New System.Windows.Forms.TabPage()
        Me.spltcontMainTab = New System.Windows.Forms.SplitContainer()
        Me.tablepanelMultiView = New System.Windows.Forms.TableLayoutPanel()
        Me.CaptureBoxLL = New Emgu.CV.UI.ImageBox()
        Me.CaptureBoxLR = New Emgu.CV.UI.ImageBox()
        Me.CaptureBoxTL = New Emgu.CV.UI.ImageBox()
        Me.CaptureBoxTR = New Emgu.CV.UI.ImageBox()
        Me.lblCaptureBoxTR = New System.Windows.Forms.Label()
        Me.lblCaptureBoxTL = New System.Windows.Forms.Label()
        Me.lblCaptureBoxLL = New System.Windows.Forms.Label()
        Me.lblCaptureBoxLR = New System.Windows.Forms.Label()
        Me.captureboxMain = New Emgu.CV.UI.ImageBox()
        Me.msMain = New System.Windows.Forms.MenuStrip()
        Me.SpecialOperationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecordCircleFromPointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetG68RotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetG68ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearG68ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EdgeTraceColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EdgeTraceGrayScaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigurationHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlighnCameraImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalibratePIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabSubTabs = New System.Windows.Forms.TabControl()
        Me.tab_Offset = New System.Windows.Forms.TabPage()
        Me.flpOffset = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbSpindleOffset = New System.Windows.Forms.GroupBox()
        Me.cbOffsetDROonMove = New System.Windows.Forms.CheckBox()
        Me.btnSpindle2Cam = New System.Windows.Forms.Button()
        Me.cbZreturn = New System.Windows.Forms.CheckBox()
        Me.btnCam2Spindle = New System.Windows.Forms.Button()
        Me.cbZLift = New System.Windows.Forms.CheckBox()
        Me.lblSafeZFeedrate = New System.Windows.Forms.Label()
        Me.nudZLiftspeed = New System.Windows.Forms.NumericUpDown()
        Me.gbOffsetCal = New System.Windows.Forms.GroupBox()
        Me.lblYOffset = New System.Windows.Forms.Label()
        Me.btnSetCamOffset = New System.Windows.Forms.Button()
        Me.nudXCamOffset = New System.Windows.Forms.NumericUpDown()
        Me.nudYCamOffset = New System.Windows.Forms.NumericUpDown()
        Me.lblXOffset = New System.Windows.Forms.Label()
        Me.tab_Detect = New System.Windows.Forms.TabPage()
        Me.flpDetect = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbColorDetectionAdjust = New System.Windows.Forms.GroupBox()
        Me.trackbar_V = New DoubleTrackBar()
        Me.trackbar_S = New DoubleTrackBar()
        Me.trackbar_H = New DoubleTrackBar()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.lblSaturation = New System.Windows.Forms.Label()
        Me.lblHue = New System.Windows.Forms.Label()
        Me.gbDetectorAdjustor = New System.Windows.Forms.GroupBox()
        Me.cbAdvancedAdjust = New System.Windows.Forms.CheckBox()
        Me.nudCannyThickness = New System.Windows.Forms.NumericUpDown()
        Me.lblThickenEdge = New System.Windows.Forms.Label()
        Me.lblBlurAmount = New System.Windows.Forms.Label()
        Me.nudBlur = New System.Windows.Forms.NumericUpDown()
        Me.nudCannyHigh = New System.Windows.Forms.NumericUpDown()
        Me.nudCannyLow = New System.Windows.Forms.NumericUpDown()
        Me.lblCannyHigh = New System.Windows.Forms.Label()
        Me.lblCannyLow = New System.Windows.Forms.Label()
        Me.lblCannyThreshold = New System.Windows.Forms.Label()
        Me.nudCircleThresh = New System.Windows.Forms.NumericUpDown()
        Me.circleLabel = New System.Windows.Forms.Label()
        Me.gbAdvancedAdjusments = New System.Windows.Forms.GroupBox()
        Me.nudLineThreshold = New System.Windows.Forms.NumericUpDown()
        Me.nudLineMin = New System.Windows.Forms.NumericUpDown()
        Me.lblCoLinearThreshold = New System.Windows.Forms.Label()
        Me.nudLineGap = New System.Windows.Forms.NumericUpDown()
        Me.lblAngleThreshold = New System.Windows.Forms.Label()
        Me.lblLineMaxGap = New System.Windows.Forms.Label()
        Me.lblHoughTheta = New System.Windows.Forms.Label()
        Me.labelrho = New System.Windows.Forms.Label()
        Me.lblDistThreshold = New System.Windows.Forms.Label()
        Me.lblLineThreshold = New System.Windows.Forms.Label()
        Me.nudTheta = New System.Windows.Forms.NumericUpDown()
        Me.nudRho = New System.Windows.Forms.NumericUpDown()
        Me.lblLineMinLength = New System.Windows.Forms.Label()
        Me.nudLineDistThres = New System.Windows.Forms.NumericUpDown()
        Me.nudAngleThres = New System.Windows.Forms.NumericUpDown()
        Me.nudColinearity = New System.Windows.Forms.NumericUpDown()
        Me.gbDetectionColors = New System.Windows.Forms.GroupBox()
        Me.lblMoveVectorColor = New System.Windows.Forms.Label()
        Me.btnMoveVectorColor = New System.Windows.Forms.Button()
        Me.lblTargetPontColor = New System.Windows.Forms.Label()
        Me.lblLineColor = New System.Windows.Forms.Label()
        Me.btnTargetColor = New System.Windows.Forms.Button()
        Me.btnLineColor = New System.Windows.Forms.Button()
        Me.tab_Velocity = New System.Windows.Forms.TabPage()
        Me.gbPIDGain = New System.Windows.Forms.GroupBox()
        Me.rbPIDcenter = New System.Windows.Forms.RadioButton()
        Me.nudKD = New System.Windows.Forms.NumericUpDown()
        Me.nudCenterPctLim = New System.Windows.Forms.NumericUpDown()
        Me.nudKP = New System.Windows.Forms.NumericUpDown()
        Me.nudKI = New System.Windows.Forms.NumericUpDown()
        Me.lblPidUpdateRate = New System.Windows.Forms.Label()
        Me.nudKDcent = New System.Windows.Forms.NumericUpDown()
        Me.nudKIcent = New System.Windows.Forms.NumericUpDown()
        Me.rbAngVel = New System.Windows.Forms.RadioButton()
        Me.nudVelUpdateRate = New System.Windows.Forms.NumericUpDown()
        Me.nudKPcent = New System.Windows.Forms.NumericUpDown()
        Me.rbPID = New System.Windows.Forms.RadioButton()
        Me.lblPidAngVelHeader = New System.Windows.Forms.Label()
        Me.lblPidTargetHeader = New System.Windows.Forms.Label()
        Me.lblPidCenterHeader = New System.Windows.Forms.Label()
        Me.lblKD = New System.Windows.Forms.Label()
        Me.lblKI = New System.Windows.Forms.Label()
        Me.lblKP = New System.Windows.Forms.Label()
        Me.lblPidOutputLimit = New System.Windows.Forms.Label()
        Me.nudKPangvel = New System.Windows.Forms.NumericUpDown()
        Me.nudKIangvel = New System.Windows.Forms.NumericUpDown()
        Me.nudKDangvel = New System.Windows.Forms.NumericUpDown()
        Me.gbPIDEnable = New System.Windows.Forms.GroupBox()
        Me.cbYPIDcentenab = New System.Windows.Forms.CheckBox()
        Me.cbXPIDcentenab = New System.Windows.Forms.CheckBox()
        Me.cbYPIDenab = New System.Windows.Forms.CheckBox()
        Me.cbXPIDenab = New System.Windows.Forms.CheckBox()
        Me.tab_MiscSetting = New System.Windows.Forms.TabPage()
        Me.cbSoftLimtCheck = New System.Windows.Forms.CheckBox()
        Me.gbOverlay = New System.Windows.Forms.GroupBox()
        Me.lblCrosshairLineWidth = New System.Windows.Forms.Label()
        Me.nudLineWidth = New System.Windows.Forms.NumericUpDown()
        Me.nudCircleRadius = New System.Windows.Forms.NumericUpDown()
        Me.lblCircleRadius = New System.Windows.Forms.Label()
        Me.lblCrosshairColor = New System.Windows.Forms.Label()
        Me.btnCrosshairColor = New System.Windows.Forms.Button()
        Me.lblDroColor = New System.Windows.Forms.Label()
        Me.btnDROOverlayColor = New System.Windows.Forms.Button()
        Me.nudCrosshairCircles = New System.Windows.Forms.NumericUpDown()
        Me.lblCrosshairCircleQty = New System.Windows.Forms.Label()
        Me.cbCrosshairs = New System.Windows.Forms.CheckBox()
        Me.cbOverlayDRO = New System.Windows.Forms.CheckBox()
        Me.cbDisableUCJog = New System.Windows.Forms.CheckBox()
        Me.cbCheckVersionLoad = New System.Windows.Forms.CheckBox()
        Me.cbGrpMinimize = New System.Windows.Forms.CheckBox()
        Me.btnConfigForm = New System.Windows.Forms.Button()
        Me.cbAutoSaveSettings = New System.Windows.Forms.CheckBox()
        Me.cbErrMsgEnable = New System.Windows.Forms.CheckBox()
        Me.gbDefaults = New System.Windows.Forms.GroupBox()
        Me.btnDefaultInch = New System.Windows.Forms.Button()
        Me.btnDefaultMM = New System.Windows.Forms.Button()
        Me.cbToolTipsEnable = New System.Windows.Forms.CheckBox()
        Me.tab_DXFsettings = New System.Windows.Forms.TabPage()
        Me.cbRecPtCross = New System.Windows.Forms.CheckBox()
        Me.lblRecordCircleSize = New System.Windows.Forms.Label()
        Me.nudCircDiam = New System.Windows.Forms.NumericUpDown()
        Me.cbZeroPlaneZ = New System.Windows.Forms.CheckBox()
        Me.lblRecordZValue = New System.Windows.Forms.Label()
        Me.nudZValue = New System.Windows.Forms.NumericUpDown()
        Me.tab_Info = New System.Windows.Forms.TabPage()
        Me.Label_velAngle = New System.Windows.Forms.Label()
        Me.Label_velMag = New System.Windows.Forms.Label()
        Me.Label_pidY = New System.Windows.Forms.Label()
        Me.Label_pidX = New System.Windows.Forms.Label()
        Me.ErrAngleLabel = New System.Windows.Forms.Label()
        Me.errorYLabel = New System.Windows.Forms.Label()
        Me.errorXLabel = New System.Windows.Forms.Label()
        Me.pnlRightSide = New System.Windows.Forms.Panel()
        Me.gbJogGoTo = New System.Windows.Forms.GroupBox()
        Me.pnlGoTo = New System.Windows.Forms.Panel()
        Me.btnGoToZero = New System.Windows.Forms.Button()
        Me.cbZSafeReturn = New System.Windows.Forms.CheckBox()
        Me.cbZSafeLift = New System.Windows.Forms.CheckBox()
        Me.lblGoToVelocity = New System.Windows.Forms.Label()
        Me.nudGoTOVel = New System.Windows.Forms.NumericUpDown()
        Me.tbGoTOZ = New System.Windows.Forms.TextBox()
        Me.tbGoToY = New System.Windows.Forms.TextBox()
        Me.tbGoToX = New System.Windows.Forms.TextBox()
        Me.cbGoToZ = New System.Windows.Forms.CheckBox()
        Me.cbGoToY = New System.Windows.Forms.CheckBox()
        Me.cbGoToX = New System.Windows.Forms.CheckBox()
        Me.btnGoTo = New System.Windows.Forms.Button()
        Me.rbJogCont = New System.Windows.Forms.RadioButton()
        Me.cbJogEnab = New System.Windows.Forms.CheckBox()
        Me.rbJogStep = New System.Windows.Forms.RadioButton()
        Me.pnlJogBtn = New System.Windows.Forms.Panel()
        Me.nudJogStep = New System.Windows.Forms.NumericUpDown()
        Me.lblJogVel = New System.Windows.Forms.Label()
        Me.nudJogVel = New System.Windows.Forms.NumericUpDown()
        Me.btnJogDn = New System.Windows.Forms.Button()
        Me.btnjogZdown = New System.Windows.Forms.Button()
        Me.btnJogRight = New System.Windows.Forms.Button()
        Me.lblStepSize = New System.Windows.Forms.Label()
        Me.btnJogUp = New System.Windows.Forms.Button()
        Me.btnJogLeft = New System.Windows.Forms.Button()
        Me.btnjogZup = New System.Windows.Forms.Button()
        Me.rbGoTo = New System.Windows.Forms.RadioButton()
        Me.gbWorkCoords = New System.Windows.Forms.GroupBox()
        Me.btnG59 = New System.Windows.Forms.Button()
        Me.btnG54 = New System.Windows.Forms.Button()
        Me.btnG55 = New System.Windows.Forms.Button()
        Me.btnG57 = New System.Windows.Forms.Button()
        Me.btnG58 = New System.Windows.Forms.Button()
        Me.btnG56 = New System.Windows.Forms.Button()
        Me.gbAxisDRO = New System.Windows.Forms.GroupBox()
        Me.btnZZero = New System.Windows.Forms.Button()
        Me.btnYZero = New System.Windows.Forms.Button()
        Me.btnXZero = New System.Windows.Forms.Button()
        Me.LabelZAxis = New System.Windows.Forms.Label()
        Me.LabelYAxis = New System.Windows.Forms.Label()
        Me.LabelXAxis = New System.Windows.Forms.Label()
        Me.btnHideRightPanel = New System.Windows.Forms.Button()
        Me.pnlCamera = New System.Windows.Forms.Panel()
        Me.gbMaskAdjust = New System.Windows.Forms.GroupBox()
        Me.lblMaskHeightRad = New System.Windows.Forms.Label()
        Me.lblMaskWidth = New System.Windows.Forms.Label()
        Me.nudMaskHeightRad = New System.Windows.Forms.NumericUpDown()
        Me.lblMaskMaxAngleDelta = New System.Windows.Forms.Label()
        Me.nudDeltaMaskAngle = New System.Windows.Forms.NumericUpDown()
        Me.nudRecMaskWidth = New System.Windows.Forms.NumericUpDown()
        Me.rbRectMask = New System.Windows.Forms.RadioButton()
        Me.rbRoundMask = New System.Windows.Forms.RadioButton()
        Me.CheckBoxMasked = New System.Windows.Forms.CheckBox()
        Me.gbSelectView = New System.Windows.Forms.GroupBox()
        Me.flpSelectView = New System.Windows.Forms.FlowLayoutPanel()
        Me.rb_Capture = New System.Windows.Forms.RadioButton()
        Me.rb_masked = New System.Windows.Forms.RadioButton()
        Me.rb_Canny = New System.Windows.Forms.RadioButton()
        Me.rbGrayBlur = New System.Windows.Forms.RadioButton()
        Me.rbHSVorig = New System.Windows.Forms.RadioButton()
        Me.rbHSVthresh = New System.Windows.Forms.RadioButton()
        Me.rb_CompOutput = New System.Windows.Forms.RadioButton()
        Me.rbMulti = New System.Windows.Forms.RadioButton()
        Me.gbCamera = New System.Windows.Forms.GroupBox()
        Me.btnFlipV = New System.Windows.Forms.Button()
        Me.btnFlipH = New System.Windows.Forms.Button()
        Me.btnRefreshCam = New System.Windows.Forms.Button()
        Me.cbCamIndex = New System.Windows.Forms.ComboBox()
        Me.cbHsvCheckBox = New System.Windows.Forms.CheckBox()
        Me.btnStopCamera = New System.Windows.Forms.Button()
        Me.btnStartCamera = New System.Windows.Forms.Button()
        Me.btnLeftPanelHide = New System.Windows.Forms.Button()
        Me.aboutTab = New System.Windows.Forms.TabPage()
        Me.btnVersionCheck = New System.Windows.Forms.Button()
        Me.btnHELP = New System.Windows.Forms.Button()
        Me.rtbAboutPlugin = New System.Windows.Forms.RichTextBox()
        Me.picAboutImage = New System.Windows.Forms.PictureBox()
        Me.gbUccncInfo = New System.Windows.Forms.GroupBox()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblSerialNum = New System.Windows.Forms.Label()
        Me.gbLicenseKey = New System.Windows.Forms.GroupBox()
        Me.lnkCopyToClipboard = New System.Windows.Forms.LinkLabel()
        Me.lblVKStatus = New System.Windows.Forms.Label()
        Me.btnValidateKey = New System.Windows.Forms.Button()
        Me.txtKeyToValidate = New System.Windows.Forms.TextBox()
        Me.lnkRequestLicense = New System.Windows.Forms.LinkLabel()
        Me.lblPasskey = New System.Windows.Forms.Label()
        Me.txtVKClientName = New System.Windows.Forms.TextBox()
        Me.lblLicensedTo = New System.Windows.Forms.Label()
        Me.gbLicenseStatus = New System.Windows.Forms.GroupBox()
        Me.lblApplicationStatus = New System.Windows.Forms.Label()
        Me.btnApplicationStatus = New System.Windows.Forms.Button()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lnkWebsite = New System.Windows.Forms.LinkLabel()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lnkEmail = New System.Windows.Forms.LinkLabel()
        Me.gbDetectorSelector = New System.Windows.Forms.GroupBox()
        Me.cbAutoStopTarget = New System.Windows.Forms.CheckBox()
        Me.cbContourDetect = New System.Windows.Forms.CheckBox()
        Me.cbCircleDetect = New System.Windows.Forms.CheckBox()
        Me.cbIntersections = New System.Windows.Forms.CheckBox()
        Me.cbLineDetect = New System.Windows.Forms.CheckBox()
        Me.SampleDIst_NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.lblPointSampleDistance = New System.Windows.Forms.Label()
        Me.gbVelControl = New System.Windows.Forms.GroupBox()
        Me.lblRunStopHint = New System.Windows.Forms.Label()
        Me.lblVelocity = New System.Windows.Forms.Label()
        Me.VelLimit_NumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.btnRunStop = New System.Windows.Forms.Button()
        Me.cbAutoCloseShape = New System.Windows.Forms.CheckBox()
        Me.cbAutostop = New System.Windows.Forms.CheckBox()
        Me.btnEStop = New System.Windows.Forms.Button()
        Me.btnViewer = New System.Windows.Forms.Button()
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbRecordDXF = New System.Windows.Forms.CheckBox()
        Me.cbRecordCSV = New System.Windows.Forms.CheckBox()
        Me.btnDXFOpen = New System.Windows.Forms.Button()
        Me.btnDXFDiscard = New System.Windows.Forms.Button()
        Me.btnDXFSave = New System.Windows.Forms.Button()
        Me.btnDXFClose = New System.Windows.Forms.Button()
        Me.btnDXFJoinBreak = New System.Windows.Forms.Button()
        Me.btnDXFRecPt = New System.Windows.Forms.Button()
        Me.comboxLayer = New System.Windows.Forms.ComboBox()
        Me.btnDelLayer = New System.Windows.Forms.Button()
        Me.btnAddLayer = New System.Windows.Forms.Button()
        Me.btnTopHelp = New System.Windows.Forms.Button()
        Me.cbTopMost = New System.Windows.Forms.CheckBox()
        Me.btnActiveLayerColor = New System.Windows.Forms.Button()
        Me.dlgDXFOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgPerimOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgOutputSave = New System.Windows.Forms.SaveFileDialog()
        Me.dlgPerimSave = New System.Windows.Forms.SaveFileDialog()
        Me.dlgSaveFileDxf = New System.Windows.Forms.SaveFileDialog()
        Me.timerUpdateScreen = New System.Windows.Forms.Timer(Me.components)
        Me.pnlTopStatus = New System.Windows.Forms.Panel()
        Me.pnlBotJog = New System.Windows.Forms.Panel()
        Me.pnlBottomControls = New System.Windows.Forms.Panel()
        Me.lblLineInfo = New System.Windows.Forms.Label()
        Me.pnlDXF = New System.Windows.Forms.Panel()
        Me.lblActiveLayer = New System.Windows.Forms.Label()
        Me.gbDataPoints = New System.Windows.Forms.GroupBox()
        Me.lblLoadedDXF = New System.Windows.Forms.Label()
        Me.lblLoadedDXFPath = New System.Windows.Forms.Label()
        Me.dirSearcher = New System.DirectoryServices.DirectorySearcher()
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.tabpgsMain.SuspendLayout()
        Me.mainTab.SuspendLayout()
        CType(Me.spltcontMainTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltcontMainTab.Panel1.SuspendLayout()
        Me.spltcontMainTab.Panel2.SuspendLayout()
        Me.spltcontMainTab.SuspendLayout()
        Me.tablepanelMultiView.SuspendLayout()
        CType(Me.CaptureBoxLL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CaptureBoxLR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CaptureBoxTL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CaptureBoxTR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.captureboxMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.msMain.SuspendLayout()
        Me.tabSubTabs.SuspendLayout()
        Me.tab_Offset.SuspendLayout()
        Me.flpOffset.SuspendLayout()
        Me.gbSpindleOffset.SuspendLayout()
        CType(Me.nudZLiftspeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOffsetCal.SuspendLayout()
        CType(Me.nudXCamOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudYCamOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_Detect.SuspendLayout()
        Me.flpDetect.SuspendLayout()
        Me.gbColorDetectionAdjust.SuspendLayout()
        Me.gbDetectorAdjustor.SuspendLayout()
        CType(Me.nudCannyThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBlur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCannyHigh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCannyLow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCircleThresh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAdvancedAdjusments.SuspendLayout()
        CType(Me.nudLineThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLineMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLineGap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTheta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLineDistThres, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAngleThres, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudColinearity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDetectionColors.SuspendLayout()
        Me.tab_Velocity.SuspendLayout()
        Me.gbPIDGain.SuspendLayout()
        CType(Me.nudKD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCenterPctLim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKDcent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKIcent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVelUpdateRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKPcent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKPangvel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKIangvel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudKDangvel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPIDEnable.SuspendLayout()
        Me.tab_MiscSetting.SuspendLayout()
        Me.gbOverlay.SuspendLayout()
        CType(Me.nudLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCircleRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCrosshairCircles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDefaults.SuspendLayout()
        Me.tab_DXFsettings.SuspendLayout()
        CType(Me.nudCircDiam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudZValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_Info.SuspendLayout()
        Me.pnlRightSide.SuspendLayout()
        Me.gbJogGoTo.SuspendLayout()
        Me.pnlGoTo.SuspendLayout()
        CType(Me.nudGoTOVel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJogBtn.SuspendLayout()
        CType(Me.nudJogStep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudJogVel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbWorkCoords.SuspendLayout()
        Me.gbAxisDRO.SuspendLayout()
        Me.pnlCamera.SuspendLayout()
        Me.gbMaskAdjust.SuspendLayout()
        CType(Me.nudMaskHeightRad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDeltaMaskAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRecMaskWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSelectView.SuspendLayout()
        Me.flpSelectView.SuspendLayout()
        Me.gbCamera.SuspendLayout()
        Me.aboutTab.SuspendLayout()
        CType(Me.picAboutImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUccncInfo.SuspendLayout()
        Me.gbLicenseKey.SuspendLayout()
        Me.gbLicenseStatus.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDetectorSelector.SuspendLayout()
        CType(Me.SampleDIst_NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbVelControl.SuspendLayout()
        CType(Me.VelLimit_NumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopStatus.SuspendLayout()
        Me.pnlBotJog.SuspendLayout()
        Me.pnlBottomControls.SuspendLayout()
        Me.pnlDXF.SuspendLayout()
        Me.gbDataPoints.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnSaveSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnSaveSettings.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSaveSettings.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSaveSettings.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSaveSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveSettings.Font = New System.Drawing.Font("Segoe UI Semibold", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSettings.Image = My.Resources.Resources.savefile_16
        Me.btnSaveSettings.Location = New System.Drawing.Point(550, 4)
        Me.btnSaveSettings.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(114, 30)
        Me.btnSaveSettings.TabIndex = 2
        Me.btnSaveSettings.Text = "Save Settings"
        Me.btnSaveSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnSaveSettings.UseVisualStyleBackColor = False
        '
        'lblMaskInfo
        '
        Me.lblMaskInfo.Location = New System.Drawing.Point(5, 53)
        Me.lblMaskInfo.Name = "lblMaskInfo"
        Me.lblMaskInfo.Size = New System.Drawing.Size(248, 21)
        Me.lblMaskInfo.TabIndex = 2
        Me.lblMaskInfo.Text = "Mask Info:"
        '
        'lblTimeTickInfo
        '
        Me.lblTimeTickInfo.AutoSize = True
        Me.lblTimeTickInfo.Location = New System.Drawing.Point(7, 7)
        Me.lblTimeTickInfo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTimeTickInfo.Name = "lblTimeTickInfo"
        Me.lblTimeTickInfo.Size = New System.Drawing.Size(28, 13)
        Me.lblTimeTickInfo.TabIndex = 0
        Me.lblTimeTickInfo.Text = "Info:"
        Me.lblTimeTickInfo.Visible = False
        '
        'timerPIDUpdate
        '
        Me.timerPIDUpdate.Interval = 10
        '
        'lblVidInfo
        '
        Me.lblVidInfo.Location = New System.Drawing.Point(5, 6)
        Me.lblVidInfo.Name = "lblVidInfo"
        Me.lblVidInfo.Size = New System.Drawing.Size(248, 39)
        Me.lblVidInfo.TabIndex = 0
        Me.lblVidInfo.Text = "Video Info:"
        '
        'lblDXFinfo
        '
        Me.lblDXFinfo.AutoSize = True
        Me.lblDXFinfo.Location = New System.Drawing.Point(122, 45)
        Me.lblDXFinfo.Name = "lblDXFinfo"
        Me.lblDXFinfo.Size = New System.Drawing.Size(52, 13)
        Me.lblDXFinfo.TabIndex = 10
        Me.lblDXFinfo.Text = "DXF Info:"
        Me.lblDXFinfo.Visible = False
        '
        'SaveFileDxf
        '
        Me.SaveFileDxf.DefaultExt = "dxf"
        Me.SaveFileDxf.Filter = """All Files|*.*|Dxf files|*.dxf"""
        '
        'tabpgsMain
        '
        Me.tabpgsMain.Controls.Add(Me.mainTab)
        Me.tabpgsMain.Controls.Add(Me.aboutTab)
        Me.tabpgsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabpgsMain.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabpgsMain.Location = New System.Drawing.Point(0, 142)
        Me.tabpgsMain.Name = "tabpgsMain"
        Me.tabpgsMain.SelectedIndex = 0
        Me.tabpgsMain.Size = New System.Drawing.Size(832, 436)
        Me.tabpgsMain.TabIndex = 2
        '
        'mainTab
        '
        Me.mainTab.BackColor = System.Drawing.Color.White
        Me.mainTab.Controls.Add(Me.spltcontMainTab)
        Me.mainTab.Controls.Add(Me.pnlRightSide)
        Me.mainTab.Controls.Add(Me.btnHideRightPanel)
        Me.mainTab.Controls.Add(Me.pnlCamera)
        Me.mainTab.Controls.Add(Me.btnLeftPanelHide)
        Me.mainTab.Location = New System.Drawing.Point(4, 28)
        Me.mainTab.Margin = New System.Windows.Forms.Padding(2)
        Me.mainTab.Name = "mainTab"
        Me.mainTab.Padding = New System.Windows.Forms.Padding(2)
        Me.mainTab.Size = New System.Drawing.Size(824, 404)
        Me.mainTab.TabIndex = 3
        Me.mainTab.Text = "Main"
        '
        'spltcontMainTab
        '
        Me.spltcontMainTab.BackColor = System.Drawing.Color.White
        Me.spltcontMainTab.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spltcontMainTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spltcontMainTab.Location = New System.Drawing.Point(218, 2)
        Me.spltcontMainTab.Margin = New System.Windows.Forms.Padding(2)
        Me.spltcontMainTab.Name = "spltcontMainTab"
        Me.spltcontMainTab.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spltcontMainTab.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spltcontMainTab.Panel1
        '
        Me.spltcontMainTab.Panel1.Controls.Add(Me.tablepanelMultiView)
        Me.spltcontMainTab.Panel1.Controls.Add(Me.captureboxMain)
        Me.spltcontMainTab.Panel1.Controls.Add(Me.msMain)
        Me.spltcontMainTab.Panel1MinSize = 80
        '
        'spltcontMainTab.Panel2
        '
        Me.spltcontMainTab.Panel2.Controls.Add(Me.tabSubTabs)
        Me.spltcontMainTab.Panel2MinSize = 150
        Me.spltcontMainTab.Size = New System.Drawing.Size(356, 400)
        Me.spltcontMainTab.SplitterDistance = 124
        Me.spltcontMainTab.SplitterWidth = 6
        Me.spltcontMainTab.TabIndex = 2
        '
        'tablepanelMultiView
        '
        Me.tablepanelMultiView.ColumnCount = 2
        Me.tablepanelMultiView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tablepanelMultiView.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tablepanelMultiView.Controls.Add(Me.CaptureBoxLL, 0, 3)
        Me.tablepanelMultiView.Controls.Add(Me.CaptureBoxLR, 1, 3)
        Me.tablepanelMultiView.Controls.Add(Me.CaptureBoxTL, 0, 1)
        Me.tablepanelMultiView.Controls.Add(Me.CaptureBoxTR, 1, 1)
        Me.tablepanelMultiView.Controls.Add(Me.lblCaptureBoxTR, 1, 0)
        Me.tablepanelMultiView.Controls.Add(Me.lblCaptureBoxTL, 0, 0)
        Me.tablepanelMultiView.Controls.Add(Me.lblCaptureBoxLL, 0, 2)
        Me.tablepanelMultiView.Controls.Add(Me.lblCaptureBoxLR, 1, 2)
        Me.tablepanelMultiView.Location = New System.Drawing.Point(313, 36)
        Me.tablepanelMultiView.Name = "tablepanelMultiView"
        Me.tablepanelMultiView.RowCount = 4
        Me.tablepanelMultiView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tablepanelMultiView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tablepanelMultiView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tablepanelMultiView.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tablepanelMultiView.Size = New System.Drawing.Size(294, 144)
        Me.tablepanelMultiView.TabIndex = 2
        '
        'CaptureBoxLL
        '
        Me.CaptureBoxLL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CaptureBoxLL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaptureBoxLL.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.RightClickMenu
        Me.CaptureBoxLL.Location = New System.Drawing.Point(2, 89)
        Me.CaptureBoxLL.Margin = New System.Windows.Forms.Padding(2)
        Me.CaptureBoxLL.MaximumSize = New System.Drawing.Size(800, 600)
        Me.CaptureBoxLL.Name = "CaptureBoxLL"
        Me.CaptureBoxLL.Size = New System.Drawing.Size(143, 53)
        Me.CaptureBoxLL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CaptureBoxLL.TabIndex = 59
        Me.CaptureBoxLL.TabStop = False
        '
        'CaptureBoxLR
        '
        Me.CaptureBoxLR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CaptureBoxLR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaptureBoxLR.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.RightClickMenu
        Me.CaptureBoxLR.Location = New System.Drawing.Point(149, 89)
        Me.CaptureBoxLR.Margin = New System.Windows.Forms.Padding(2)
        Me.CaptureBoxLR.MaximumSize = New System.Drawing.Size(800, 600)
        Me.CaptureBoxLR.Name = "CaptureBoxLR"
        Me.CaptureBoxLR.Size = New System.Drawing.Size(143, 53)
        Me.CaptureBoxLR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CaptureBoxLR.TabIndex = 58
        Me.CaptureBoxLR.TabStop = False
        '
        'CaptureBoxTL
        '
        Me.CaptureBoxTL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CaptureBoxTL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaptureBoxTL.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.RightClickMenu
        Me.CaptureBoxTL.Location = New System.Drawing.Point(2, 17)
        Me.CaptureBoxTL.Margin = New System.Windows.Forms.Padding(2)
        Me.CaptureBoxTL.MaximumSize = New System.Drawing.Size(800, 600)
        Me.CaptureBoxTL.Name = "CaptureBoxTL"
        Me.CaptureBoxTL.Size = New System.Drawing.Size(143, 53)
        Me.CaptureBoxTL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CaptureBoxTL.TabIndex = 56
        Me.CaptureBoxTL.TabStop = False
        '
        'CaptureBoxTR
        '
        Me.CaptureBoxTR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CaptureBoxTR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CaptureBoxTR.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.RightClickMenu
        Me.CaptureBoxTR.Location = New System.Drawing.Point(149, 17)
        Me.CaptureBoxTR.Margin = New System.Windows.Forms.Padding(2)
        Me.CaptureBoxTR.MaximumSize = New System.Drawing.Size(800, 600)
        Me.CaptureBoxTR.Name = "CaptureBoxTR"
        Me.CaptureBoxTR.Size = New System.Drawing.Size(143, 53)
        Me.CaptureBoxTR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CaptureBoxTR.TabIndex = 57
        Me.CaptureBoxTR.TabStop = False
        '
        'lblCaptureBoxTR
        '
        Me.lblCaptureBoxTR.AutoSize = True
        Me.lblCaptureBoxTR.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptureBoxTR.Location = New System.Drawing.Point(150, 0)
        Me.lblCaptureBoxTR.Name = "lblCaptureBoxTR"
        Me.lblCaptureBoxTR.Size = New System.Drawing.Size(0, 13)
        Me.lblCaptureBoxTR.TabIndex = 174
        '
        'lblCaptureBoxTL
        '
        Me.lblCaptureBoxTL.AutoSize = True
        Me.lblCaptureBoxTL.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptureBoxTL.Location = New System.Drawing.Point(3, 0)
        Me.lblCaptureBoxTL.Name = "lblCaptureBoxTL"
        Me.lblCaptureBoxTL.Size = New System.Drawing.Size(0, 13)
        Me.lblCaptureBoxTL.TabIndex = 174
        '
        'lblCaptureBoxLL
        '
        Me.lblCaptureBoxLL.AutoSize = True
        Me.lblCaptureBoxLL.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptureBoxLL.Location = New System.Drawing.Point(3, 72)
        Me.lblCaptureBoxLL.Name = "lblCaptureBoxLL"
        Me.lblCaptureBoxLL.Size = New System.Drawing.Size(0, 13)
        Me.lblCaptureBoxLL.TabIndex = 174
        '
        'lblCaptureBoxLR
        '
        Me.lblCaptureBoxLR.AutoSize = True
        Me.lblCaptureBoxLR.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptureBoxLR.Location = New System.Drawing.Point(150, 72)
        Me.lblCaptureBoxLR.Name = "lblCaptureBoxLR"
        Me.lblCaptureBoxLR.Size = New System.Drawing.Size(0, 13)
        Me.lblCaptureBoxLR.TabIndex = 174
        '
        'captureboxMain
        '
        Me.captureboxMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.captureboxMain.FunctionalMode = Emgu.CV.UI.ImageBox.FunctionalModeOption.RightClickMenu
        Me.captureboxMain.Location = New System.Drawing.Point(37, 44)
        Me.captureboxMain.Margin = New System.Windows.Forms.Padding(2)
        Me.captureboxMain.MaximumSize = New System.Drawing.Size(800, 600)
        Me.captureboxMain.Name = "captureboxMain"
        Me.captureboxMain.Size = New System.Drawing.Size(239, 126)
        Me.captureboxMain.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.captureboxMain.TabIndex = 1
        Me.captureboxMain.TabStop = False
        '
        'msMain
        '
        Me.msMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.msMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpecialOperationsToolStripMenuItem, Me.ConfigurationHelpToolStripMenuItem})
        Me.msMain.Location = New System.Drawing.Point(0, 0)
        Me.msMain.Name = "msMain"
        Me.msMain.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.msMain.Size = New System.Drawing.Size(352, 24)
        Me.msMain.TabIndex = 0
        Me.msMain.Text = "MenuStrip1"
        '
        'SpecialOperationsToolStripMenuItem
        '
        Me.SpecialOperationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RecordCircleFromPointsToolStripMenuItem, Me.SetG68RotationToolStripMenuItem, Me.EdgeTraceColorToolStripMenuItem, Me.EdgeTraceGrayScaleToolStripMenuItem})
        Me.SpecialOperationsToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpecialOperationsToolStripMenuItem.Name = "SpecialOperationsToolStripMenuItem"
        Me.SpecialOperationsToolStripMenuItem.Size = New System.Drawing.Size(118, 20)
        Me.SpecialOperationsToolStripMenuItem.Text = "Special Operations"
        '
        'RecordCircleFromPointsToolStripMenuItem
        '
        Me.RecordCircleFromPointsToolStripMenuItem.Name = "RecordCircleFromPointsToolStripMenuItem"
        Me.RecordCircleFromPointsToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.RecordCircleFromPointsToolStripMenuItem.Text = "Arc or Circle from Points"
        '
        'SetG68RotationToolStripMenuItem
        '
        Me.SetG68RotationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetG68ToolStripMenuItem, Me.ClearG68ToolStripMenuItem})
        Me.SetG68RotationToolStripMenuItem.Name = "SetG68RotationToolStripMenuItem"
        Me.SetG68RotationToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.SetG68RotationToolStripMenuItem.Text = "G68 Rotation"
        '
        'SetG68ToolStripMenuItem
        '
        Me.SetG68ToolStripMenuItem.Name = "SetG68ToolStripMenuItem"
        Me.SetG68ToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.SetG68ToolStripMenuItem.Text = "Set G68"
        '
        'ClearG68ToolStripMenuItem
        '
        Me.ClearG68ToolStripMenuItem.Name = "ClearG68ToolStripMenuItem"
        Me.ClearG68ToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ClearG68ToolStripMenuItem.Text = "Clear G68"
        '
        'EdgeTraceColorToolStripMenuItem
        '
        Me.EdgeTraceColorToolStripMenuItem.Name = "EdgeTraceColorToolStripMenuItem"
        Me.EdgeTraceColorToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.EdgeTraceColorToolStripMenuItem.Text = "Config to Edge Trace - Color"
        '
        'EdgeTraceGrayScaleToolStripMenuItem
        '
        Me.EdgeTraceGrayScaleToolStripMenuItem.Name = "EdgeTraceGrayScaleToolStripMenuItem"
        Me.EdgeTraceGrayScaleToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.EdgeTraceGrayScaleToolStripMenuItem.Text = "Config to Edge Trace - Gray Scale"
        '
        'ConfigurationHelpToolStripMenuItem
        '
        Me.ConfigurationHelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlighnCameraImageToolStripMenuItem, Me.CalibratePIDToolStripMenuItem})
        Me.ConfigurationHelpToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfigurationHelpToolStripMenuItem.Name = "ConfigurationHelpToolStripMenuItem"
        Me.ConfigurationHelpToolStripMenuItem.Size = New System.Drawing.Size(120, 20)
        Me.ConfigurationHelpToolStripMenuItem.Text = "Configuration Help"
        '
        'AlighnCameraImageToolStripMenuItem
        '
        Me.AlighnCameraImageToolStripMenuItem.Name = "AlighnCameraImageToolStripMenuItem"
        Me.AlighnCameraImageToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.AlighnCameraImageToolStripMenuItem.Text = "Align Camera Image"
        '
        'CalibratePIDToolStripMenuItem
        '
        Me.CalibratePIDToolStripMenuItem.Name = "CalibratePIDToolStripMenuItem"
        Me.CalibratePIDToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.CalibratePIDToolStripMenuItem.Text = "Calibrate Axis Velocity/PID"
        '
        'tabSubTabs
        '
        Me.tabSubTabs.Controls.Add(Me.tab_Offset)
        Me.tabSubTabs.Controls.Add(Me.tab_Detect)
        Me.tabSubTabs.Controls.Add(Me.tab_Velocity)
        Me.tabSubTabs.Controls.Add(Me.tab_MiscSetting)
        Me.tabSubTabs.Controls.Add(Me.tab_DXFsettings)
        Me.tabSubTabs.Controls.Add(Me.tab_Info)
        Me.tabSubTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSubTabs.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabSubTabs.Location = New System.Drawing.Point(0, 0)
        Me.tabSubTabs.Margin = New System.Windows.Forms.Padding(2)
        Me.tabSubTabs.Multiline = True
        Me.tabSubTabs.Name = "tabSubTabs"
        Me.tabSubTabs.SelectedIndex = 0
        Me.tabSubTabs.Size = New System.Drawing.Size(352, 240)
        Me.tabSubTabs.TabIndex = 166
        Me.tabSubTabs.TabStop = False
        '
        'tab_Offset
        '
        Me.tab_Offset.AutoScroll = True
        Me.tab_Offset.BackColor = System.Drawing.Color.White
        Me.tab_Offset.Controls.Add(Me.flpOffset)
        Me.tab_Offset.Location = New System.Drawing.Point(4, 76)
        Me.tab_Offset.Margin = New System.Windows.Forms.Padding(2)
        Me.tab_Offset.Name = "tab_Offset"
        Me.tab_Offset.Padding = New System.Windows.Forms.Padding(2)
        Me.tab_Offset.Size = New System.Drawing.Size(344, 160)
        Me.tab_Offset.TabIndex = 6
        Me.tab_Offset.Text = "Cam/Spindle Offset"
        '
        'flpOffset
        '
        Me.flpOffset.AutoScroll = True
        Me.flpOffset.Controls.Add(Me.gbSpindleOffset)
        Me.flpOffset.Controls.Add(Me.gbOffsetCal)
        Me.flpOffset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpOffset.Location = New System.Drawing.Point(2, 2)
        Me.flpOffset.Name = "flpOffset"
        Me.flpOffset.Size = New System.Drawing.Size(340, 156)
        Me.flpOffset.TabIndex = 185
        '
        'gbSpindleOffset
        '
        Me.gbSpindleOffset.AutoSize = True
        Me.gbSpindleOffset.Controls.Add(Me.cbOffsetDROonMove)
        Me.gbSpindleOffset.Controls.Add(Me.btnSpindle2Cam)
        Me.gbSpindleOffset.Controls.Add(Me.cbZreturn)
        Me.gbSpindleOffset.Controls.Add(Me.btnCam2Spindle)
        Me.gbSpindleOffset.Controls.Add(Me.cbZLift)
        Me.gbSpindleOffset.Controls.Add(Me.lblSafeZFeedrate)
        Me.gbSpindleOffset.Controls.Add(Me.nudZLiftspeed)
        Me.gbSpindleOffset.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSpindleOffset.Location = New System.Drawing.Point(3, 3)
        Me.gbSpindleOffset.Name = "gbSpindleOffset"
        Me.gbSpindleOffset.Size = New System.Drawing.Size(310, 165)
        Me.gbSpindleOffset.TabIndex = 0
        Me.gbSpindleOffset.TabStop = False
        Me.gbSpindleOffset.Text = "Spindle Offset Moves"
        '
        'cbOffsetDROonMove
        '
        Me.cbOffsetDROonMove.AutoSize = True
        Me.cbOffsetDROonMove.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOffsetDROonMove.Location = New System.Drawing.Point(5, 68)
        Me.cbOffsetDROonMove.Name = "cbOffsetDROonMove"
        Me.cbOffsetDROonMove.Size = New System.Drawing.Size(247, 25)
        Me.cbOffsetDROonMove.TabIndex = 2
        Me.cbOffsetDROonMove.Text = "Change DROs by offset values"
        Me.cbOffsetDROonMove.UseVisualStyleBackColor = True
        '
        'btnSpindle2Cam
        '
        Me.btnSpindle2Cam.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSpindle2Cam.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSpindle2Cam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSpindle2Cam.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpindle2Cam.Location = New System.Drawing.Point(5, 19)
        Me.btnSpindle2Cam.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSpindle2Cam.Name = "btnSpindle2Cam"
        Me.btnSpindle2Cam.Size = New System.Drawing.Size(148, 44)
        Me.btnSpindle2Cam.TabIndex = 0
        Me.btnSpindle2Cam.TabStop = False
        Me.btnSpindle2Cam.Text = "Move Spindle to Cam Location"
        Me.btnSpindle2Cam.UseVisualStyleBackColor = True
        '
        'cbZreturn
        '
        Me.cbZreturn.AutoSize = True
        Me.cbZreturn.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbZreturn.Location = New System.Drawing.Point(15, 119)
        Me.cbZreturn.Margin = New System.Windows.Forms.Padding(2)
        Me.cbZreturn.Name = "cbZreturn"
        Me.cbZreturn.Size = New System.Drawing.Size(128, 22)
        Me.cbZreturn.TabIndex = 6
        Me.cbZreturn.TabStop = False
        Me.cbZreturn.Text = "return Z to start"
        Me.cbZreturn.UseVisualStyleBackColor = True
        '
        'btnCam2Spindle
        '
        Me.btnCam2Spindle.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnCam2Spindle.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCam2Spindle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCam2Spindle.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCam2Spindle.Location = New System.Drawing.Point(157, 19)
        Me.btnCam2Spindle.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCam2Spindle.Name = "btnCam2Spindle"
        Me.btnCam2Spindle.Size = New System.Drawing.Size(148, 44)
        Me.btnCam2Spindle.TabIndex = 1
        Me.btnCam2Spindle.TabStop = False
        Me.btnCam2Spindle.Text = "Move Cam to Spindle Location"
        Me.btnCam2Spindle.UseVisualStyleBackColor = True
        '
        'cbZLift
        '
        Me.cbZLift.AutoSize = True
        Me.cbZLift.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbZLift.Location = New System.Drawing.Point(5, 98)
        Me.cbZLift.Margin = New System.Windows.Forms.Padding(2)
        Me.cbZLift.Name = "cbZLift"
        Me.cbZLift.Size = New System.Drawing.Size(105, 22)
        Me.cbZLift.TabIndex = 3
        Me.cbZLift.TabStop = False
        Me.cbZLift.Text = "Use SafeZ?"
        Me.cbZLift.UseVisualStyleBackColor = True
        '
        'lblSafeZFeedrate
        '
        Me.lblSafeZFeedrate.AutoSize = True
        Me.lblSafeZFeedrate.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSafeZFeedrate.Location = New System.Drawing.Point(162, 102)
        Me.lblSafeZFeedrate.Name = "lblSafeZFeedrate"
        Me.lblSafeZFeedrate.Size = New System.Drawing.Size(63, 26)
        Me.lblSafeZFeedrate.TabIndex = 4
        Me.lblSafeZFeedrate.Text = "Feedrate :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(or 0 for G0)"
        '
        'nudZLiftspeed
        '
        Me.nudZLiftspeed.DecimalPlaces = 3
        Me.nudZLiftspeed.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudZLiftspeed.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.nudZLiftspeed.Location = New System.Drawing.Point(230, 104)
        Me.nudZLiftspeed.Margin = New System.Windows.Forms.Padding(2)
        Me.nudZLiftspeed.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudZLiftspeed.Name = "nudZLiftspeed"
        Me.nudZLiftspeed.Size = New System.Drawing.Size(69, 24)
        Me.nudZLiftspeed.TabIndex = 5
        Me.nudZLiftspeed.TabStop = False
        '
        'gbOffsetCal
        '
        Me.gbOffsetCal.Controls.Add(Me.lblYOffset)
        Me.gbOffsetCal.Controls.Add(Me.btnSetCamOffset)
        Me.gbOffsetCal.Controls.Add(Me.nudXCamOffset)
        Me.gbOffsetCal.Controls.Add(Me.nudYCamOffset)
        Me.gbOffsetCal.Controls.Add(Me.lblXOffset)
        Me.gbOffsetCal.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbOffsetCal.Location = New System.Drawing.Point(3, 174)
        Me.gbOffsetCal.AutoSize = True
        Me.gbOffsetCal.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbOffsetCal.Name = "gbOffsetCal"
        Me.gbOffsetCal.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
        Me.gbOffsetCal.Size = New System.Drawing.Size(232, 94)
        Me.gbOffsetCal.TabIndex = 1
        Me.gbOffsetCal.TabStop = False
        Me.gbOffsetCal.Text = "Offset Value Calibration"
        '
        'lblYOffset
        '
        Me.lblYOffset.AutoSize = True
        Me.lblYOffset.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYOffset.Location = New System.Drawing.Point(84, 53)
        Me.lblYOffset.Name = "lblYOffset"
        Me.lblYOffset.Size = New System.Drawing.Size(45, 13)
        Me.lblYOffset.TabIndex = 3
        Me.lblYOffset.Text = "Y offset"
        '
        'btnSetCamOffset
        '
        Me.btnSetCamOffset.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnSetCamOffset.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSetCamOffset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetCamOffset.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetCamOffset.Location = New System.Drawing.Point(13, 20)
        Me.btnSetCamOffset.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSetCamOffset.Name = "btnSetCamOffset"
        Me.btnSetCamOffset.Size = New System.Drawing.Size(66, 54)
        Me.btnSetCamOffset.TabIndex = 0
        Me.btnSetCamOffset.TabStop = False
        Me.btnSetCamOffset.Text = "Setup Cam Offset"
        Me.btnSetCamOffset.UseVisualStyleBackColor = True
        '
        'nudXCamOffset
        '
        Me.nudXCamOffset.DecimalPlaces = 3
        Me.nudXCamOffset.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudXCamOffset.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.nudXCamOffset.Location = New System.Drawing.Point(140, 21)
        Me.nudXCamOffset.Margin = New System.Windows.Forms.Padding(2)
        Me.nudXCamOffset.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudXCamOffset.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nudXCamOffset.Name = "nudXCamOffset"
        Me.nudXCamOffset.Size = New System.Drawing.Size(69, 22)
        Me.nudXCamOffset.TabIndex = 2
        Me.nudXCamOffset.TabStop = False
        '
        'nudYCamOffset
        '
        Me.nudYCamOffset.DecimalPlaces = 3
        Me.nudYCamOffset.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudYCamOffset.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.nudYCamOffset.Location = New System.Drawing.Point(140, 49)
        Me.nudYCamOffset.Margin = New System.Windows.Forms.Padding(2)
        Me.nudYCamOffset.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudYCamOffset.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nudYCamOffset.Name = "nudYCamOffset"
        Me.nudYCamOffset.Size = New System.Drawing.Size(69, 22)
        Me.nudYCamOffset.TabIndex = 4
        Me.nudYCamOffset.TabStop = False
        '
        'lblXOffset
        '
        Me.lblXOffset.AutoSize = True
        Me.lblXOffset.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblXOffset.Location = New System.Drawing.Point(84, 25)
        Me.lblXOffset.Name = "lblXOffset"
        Me.lblXOffset.Size = New System.Drawing.Size(46, 13)
        Me.lblXOffset.TabIndex = 1
        Me.lblXOffset.Text = "X offset"
        '
        'tab_Detect
        '
        Me.tab_Detect.BackColor = System.Drawing.Color.White
        Me.tab_Detect.Controls.Add(Me.flpDetect)
        Me.tab_Detect.Location = New System.Drawing.Point(4, 76)
        Me.tab_Detect.Margin = New System.Windows.Forms.Padding(2)
        Me.tab_Detect.Name = "tab_Detect"
        Me.tab_Detect.Padding = New System.Windows.Forms.Padding(2)
        Me.tab_Detect.Size = New System.Drawing.Size(344, 160)
        Me.tab_Detect.TabIndex = 3
        Me.tab_Detect.Text = "Img. Detections"
        '
        'flpDetect
        '
        Me.flpDetect.AutoScroll = True
        Me.flpDetect.AutoSize = True
        Me.flpDetect.Controls.Add(Me.gbColorDetectionAdjust)
        Me.flpDetect.Controls.Add(Me.gbDetectorAdjustor)
        Me.flpDetect.Controls.Add(Me.gbAdvancedAdjusments)
        Me.flpDetect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpDetect.Location = New System.Drawing.Point(2, 2)
        Me.flpDetect.Name = "flpDetect"
        Me.flpDetect.Size = New System.Drawing.Size(340, 156)
        Me.flpDetect.TabIndex = 164
        '
        'gbColorDetectionAdjust
        '
        Me.gbColorDetectionAdjust.BackColor = System.Drawing.Color.White
        Me.gbColorDetectionAdjust.Controls.Add(Me.trackbar_V)
        Me.gbColorDetectionAdjust.Controls.Add(Me.trackbar_S)
        Me.gbColorDetectionAdjust.Controls.Add(Me.trackbar_H)
        Me.gbColorDetectionAdjust.Controls.Add(Me.lblValue)
        Me.gbColorDetectionAdjust.Controls.Add(Me.lblSaturation)
        Me.gbColorDetectionAdjust.Controls.Add(Me.lblHue)
        Me.gbColorDetectionAdjust.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbColorDetectionAdjust.Location = New System.Drawing.Point(2, 2)
        Me.gbColorDetectionAdjust.Margin = New System.Windows.Forms.Padding(2)
        Me.gbColorDetectionAdjust.Name = "gbColorDetectionAdjust"
        Me.gbColorDetectionAdjust.AutoSize = True
        Me.gbColorDetectionAdjust.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbColorDetectionAdjust.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
        Me.gbColorDetectionAdjust.Size = New System.Drawing.Size(256, 124)
        Me.gbColorDetectionAdjust.TabIndex = 0
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
End Namespace
