' Sets up the hover help for the form's controls through the single ToolTip component ttMain, and
' supplies the old-to-new control name map that a settings serialiser can read through the alias
' interface. AddMissingToolTips is the entry point: it first runs AddDesignerToolTips, then adds
' tips for the remaining controls, copies tips onto caption labels, and finally strips container
' tips. The order matters because each later step reads the tips written before it from ttMain.
' The shared Emgu colour scalars are also declared here.
Option Explicit On 
Option Strict On

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports Emgu.CV
Imports Emgu.CV.UI
Imports Emgu.CV.Structure
Imports Emgu.CV.CvEnum

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    ''' <summary>
    ''' Maps older control names to current ones for saved settings. Keys compare case-sensitively
    ''' (Ordinal), so "pictureBox1" matches only that exact casing. Several old names may point to
    ''' one new name, as both tab_DXFsettings and tab_Info do to tab_MiscSetting. A repeated key in
    ''' the From list would throw when the class is first used, because each pair is added with Add.
    ''' </summary>
    Private Shared ReadOnly OldSettingsNames As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
        {"FlowLayoutPanel1", "flpDetect"},
        {"FlowLayoutPanel2", "flpSelectView"},
        {"FlowLayoutPanel3", "flpOffset"},
        {"GroupBox1", "gbMaskAdjust"},
        {"GroupBox2", "gbAxisDRO"},
        {"GroupBox3", "gbDetectionColors"},
        {"GroupBox6", "gbSelectView"},
        {"GroupBox7", "gbLicenseStatus"},
        {"GroupBox8", "gbLicenseKey"},
        {"GroupBox9", "gbUccncInfo"},
        {"GroupBox19", "gbDefaults"},
        {"MenuStrip1", "msMain"},
        {"Panel1", "pnlBottomControls"},
        {"PictureBox2", "picAboutImage"},
        {"pictureBox1", "picLogo"},
        {"tab_DXFsettings", "tab_MiscSetting"},
        {"tab_Info", "tab_MiscSetting"},
        {"tab_Velocity", "tab_Offset"}
        }
    Private Shared ReadOnly NoMirrorCaptions As String() = {"lblLoadedDXF", "lblLoadedDXFPath", "lblDXFinfo", "lblTimeTickInfo", "lblCannyThreshold", "lblLineMode", "lblLineInfo", "lblMaskInfo", "lblVidInfo", "lblRunStopHint", "lblUser", "lblSerialNum"}
    ''' <summary>
    ''' Bgr keeps its channels in blue, green, red order, so the MCvScalar values are in that order
    ''' too. These fields are Shared and not ReadOnly, so a change made through any form instance is
    ''' seen by all instances.
    ''' </summary>
    Private Shared drawingColor As MCvScalar = New Bgr(Color.Red).MCvScalar
    Private Shared droColor As MCvScalar = New Bgr(Color.Chartreuse).MCvScalar
    Private Shared maskingColor As MCvScalar = New Bgr(Color.Yellow).MCvScalar

    ''' <summary>
    ''' Returns the shared dictionary object itself rather than a copy, typed as the read/write
    ''' IDictionary. Every form instance therefore hands out the same map.
    ''' </summary>
    Public ReadOnly Property SettingsNameAliases As IDictionary(Of String, String) Implements IFormSerialiserAliases.SettingsNameAliases
        Get
            Return OldSettingsNames
        End Get
    End Property

    ''' <summary>
    ''' Every tip in this file is written through here, so ttMain is the one store that Same,
    ''' HasTippedInteractiveChild and DropContainerToolTips later read back. SetToolTip replaces any
    ''' earlier text, so the last call for a control wins.
    ''' </summary>
    Private Sub Tip(c As Control, text As String)
        ttMain.SetToolTip(c, text)
    End Sub

    ''' <summary>
    ''' Registers the first group of tips. It is called only at the start of AddMissingToolTips, so
    ''' any tip set later in that method for the same control overwrites the one set here.
    ''' Multi-line tips are built by joining pieces with vbCrLf, because the ToolTip shows each line
    ''' break as written.
    ''' </summary>
    Private Sub AddDesignerToolTips()
        'captureboxMain tips (CaptureBoxLL just tip the picboxes)
        Tip(CaptureBoxLL, "Double click image to orient mask direction (when mask is enabled)." & vbCrLf & "" & vbCrLf & "Shift-click image to set inital 'V' color value based " & vbCrLf & "on color mouse was over when clicked (used only" & vbCrLf & "when color detection thresholding is enabled).  " & vbCrLf & "This provides a preliminary range to start adjusting " & vbCrLf & "from.  H and S values will need manual adjustment.")
        ' All five capture boxes get the same text, so a wording change has to be made in each of
        ' these calls.
        Tip(CaptureBoxLR, "Double click image to orient mask direction (when mask is enabled)." & vbCrLf & "" & vbCrLf & "Shift-click image to set inital 'V' color value based " & vbCrLf & "on color mouse was over when clicked (used only" & vbCrLf & "when color detection thresholding is enabled).  " & vbCrLf & "This provides a preliminary range to start adjusting " & vbCrLf & "from.  H and S values will need manual adjustment.")
        Tip(CaptureBoxTL, "Double click image to orient mask direction (when mask is enabled)." & vbCrLf & "" & vbCrLf & "Shift-click image to set inital 'V' color value based " & vbCrLf & "on color mouse was over when clicked (used only" & vbCrLf & "when color detection thresholding is enabled).  " & vbCrLf & "This provides a preliminary range to start adjusting " & vbCrLf & "from.  H and S values will need manual adjustment.")
        Tip(CaptureBoxTR, "Double click image to orient mask direction (when mask is enabled)." & vbCrLf & "" & vbCrLf & "Shift-click image to set inital 'V' color value based " & vbCrLf & "on color mouse was over when clicked (used only" & vbCrLf & "when color detection thresholding is enabled).  " & vbCrLf & "This provides a preliminary range to start adjusting " & vbCrLf & "from.  H and S values will need manual adjustment.")
        Tip(captureboxMain, "Double click image to orient mask direction (when mask is enabled)." & vbCrLf & "" & vbCrLf & "Shift-click image to set inital 'V' color value based " & vbCrLf & "on color mouse was over when clicked (used only" & vbCrLf & "when color detection thresholding is enabled).  " & vbCrLf & "This provides a preliminary range to start adjusting " & vbCrLf & "from.  H and S values will need manual adjustment.")

        'Offset tab
        Tip(cbOffsetDROonMove, "Check box to have the DROs change by the offset value." & vbCrLf & vbCrLf & "If you zero the axes at camera location, check the box so that the " & vbCrLf & "DROs read zero after the spindle is moved into that position." & vbCrLf & vbCrLf & "Unchecking just causes the spindle and camera to change location without" & vbCrLf & "affecting DRO values.")
        Tip(btnSpindle2Cam, "Bring the Spindle to the" & vbCrLf & "current Camera Location")
        Tip(cbZreturn, "After lifting to 'SafeZ' and making x/y move, " & vbCrLf & "Z will move back down to original locaiton if" & vbCrLf & "checked")
        Tip(btnCam2Spindle, "Bring the Camera to the " & vbCrLf & "current Spindle Location")
        Tip(cbZLift, "Z axis will raise to safe Z (as set in UCCNC) " & vbCrLf & "before any x/y move is made")
        Tip(btnSetCamOffset, "Will prompt you to move between camera and spindle locations, " & vbCrLf & "and automatically set the x/y offsets for you based on start and end" & vbCrLf & "locations.")

        'Sliders
        Tip(trackbar_V, "Val (brightness) Lower and Upper Thresholds")
        Tip(trackbar_S, "Saturation Lower and Upper Thresholds")
        Tip(trackbar_H, "Hue Lower and Upper Thresholds")

        'Detection tab
        Tip(nudCannyThickness, "Adjust to thin/thicken canny lines")
        Tip(nudBlur, "Blur image (add blur to help eliminate noise in detections)")
        Tip(nudCannyHigh, "Canny Upper bound threshold")
        Tip(nudCannyLow, "Canny Lower bound threshold")
        Tip(nudCircleThresh, "Not currently used, if 'Circle' detector is selected, this adjusts how" & vbCrLf & "'round' or 'circular' the object must be to be detected as a circle.")
        Tip(nudLineThreshold, "This value is used by the line detector of the 'Canny' routine." & vbCrLf & vbCrLf & "This value sets a minimum scoring/threshold for what is considered" & vbCrLf & "a 'line' by the detector.  Lowering value with find lots of lines which" & vbCrLf & "are non-relevant.  Increasing value to far will discard lines you may " & vbCrLf & "deem should be relevant." & vbCrLf)
        Tip(nudLineMin, "This value is used by the line detector of the 'Canny' routine." & vbCrLf & vbCrLf & "This value sets a minimum line length requirement for a line" & vbCrLf & "to be considered.  Lines smaller than this value will be discarded." & vbCrLf)
        Tip(nudLineGap, "This value is used by the line detector of the 'Canny' routine." & vbCrLf & vbCrLf & "This value sets a minum maximum gap size that will be used " & vbCrLf & "to decide if lines should be joined together.  If this value is increased" & vbCrLf & "to far, the detector may find or create lines which are not correct" & vbCrLf & "or connect shorter lines through a space where no line exists." & vbCrLf)
        Tip(nudTheta, "This is how many angles the line detector will check" & vbCrLf & "along during 'Canny' line detection. Suggest to leave this " & vbCrLf & "at approximately 180 as starting point.")
        Tip(nudRho, "This is used in the line detection 'Canny' operaiton.  Suggest" & vbCrLf & "to leave this at a value of 1, or close to it.")
        Tip(nudLineDistThres, "This value is used when multiple lines are " & vbCrLf & "found/detected.  Similar lines are attempted to be " & vbCrLf & "'Grouped' or merged if they share a similar angle, " & vbCrLf & "colinearity, and maximum distance of endpoints." & vbCrLf & vbCrLf & "This value adjusts the threshold of the maximum " & vbCrLf & "distance of endpoints.")
        Tip(nudAngleThres, "This value is used when multiple lines are " & vbCrLf & "found/detected.  Similar lines are attempted to be " & vbCrLf & "'Grouped' or merged if they share a similar angle, " & vbCrLf & "colinearity, and maximum distance of endpoints." & vbCrLf & vbCrLf & "This value adjusts the threshold of the maximum " & vbCrLf & "angle deviation (in degrees)." & vbCrLf)
        Tip(nudColinearity, "This value is used when multiple lines are " & vbCrLf & "found/detected.  Similar lines are attempted to be " & vbCrLf & "'Grouped' or merged if they share a similar angle, " & vbCrLf & "colinearity, and maximum distance of endpoints." & vbCrLf & vbCrLf & "This value adjusts the threshold of the maximum " & vbCrLf & "distance for colinearity checks." & vbCrLf)
        Tip(btnTargetColor, "Target Point Color:  Click to change" & vbCrLf)
        Tip(btnLineColor, "Target Line Color:  Click to change")

        'Offset/velocity tab
        Tip(nudVelUpdateRate, "This is the update rate for velocity controls to UCCNC." & vbCrLf & vbCrLf & "100mSec = 10 updates / second." & vbCrLf & vbCrLf & "Set this value to be less than the camera FPS rate, ie" & vbCrLf & "if camera is running at 30 FPS, set update rate to minumum " & vbCrLf & "value of 50 mSec, which is an update rate of 20 updates / second")
        ' This tip goes on the group box, not on its check boxes. If those check boxes later get
        ' tips of their own, DropContainerToolTips clears this one at the end of
        ' AddMissingToolTips.
        Tip(gbPIDEnable, "The PID (proportianal/integral/differential) axis controllers can be individually" & vbCrLf & "enabled/disabled during 'calibration' and setup.  Both X&Y PIDs must be " & vbCrLf & "enabled when ready to actually trace a part and give MinoDor control, " & vbCrLf & "but during calibration you may enable only X or only Y to focus on tunig a" & vbCrLf & "specific axis.")

        'Viewer tab
        Tip(nudCircleRadius, "Radius of smallest retical circle (defined in pixels)")
        Tip(nudCrosshairCircles, "Number of reticle circles, smallest circle has radius as defined above.  " & vbCrLf & "Each additional circle steps up in radius by defined amount.")

        'Misc Settings tab
        Tip(cbDisableUCJog, "This will disable jogging from the UCCNC" & vbCrLf & "Screen, the arrow keys if assigned, and the " & vbCrLf & "flyout jog panel, so that MinoDor is in control " & vbCrLf & "and use of arrow keys won't cause accidental" & vbCrLf & "jogging.")
        Tip(cbCheckVersionLoad, "Check box to have MinoDor check for newer available version" & vbCrLf & "online (if you have a network connection).  Otherwise, clicking" & vbCrLf & "about tab, even if unchecked, will attempt to verify new version" & vbCrLf & "availability.")
        Tip(cbGrpMinimize, "All windows (status, viewer, main) minimize / restore together if checked.")
        Tip(btnConfigForm, "This opens configuration to set the button code to 'show' or 'open'" & vbCrLf & "the plugin. " & vbCrLf & vbCrLf & "Once the number is set by user, you may then create your own button" & vbCrLf & "or assign that number to a HotKey in UCCNC to open/show the plugin.")
        Tip(btnDefaultInch, "This will load all the 'input boxes' on the plugin with " & vbCrLf & "default values based on INCH units (the viewer's grid and marker sizes too).  Please verify and/" & vbCrLf & "or change all values to be appropriate for your machine." & vbCrLf & "You must still hit 'Save Settings' to save these defaults" & vbCrLf & "to be loaded automatically next time.")
        Tip(btnDefaultMM, "This will load all the 'input boxes' on the plugin with " & vbCrLf & "default values based on Metric units (the viewer's grid and marker sizes too).  Please verify and/" & vbCrLf & "or change all values to be appropriate for your machine." & vbCrLf & "You must still hit 'Save Settings' to save these defaults" & vbCrLf & "to be loaded automatically next time." & vbCrLf)

        'DXF Settings Tab
        Tip(cbRecPtCross, "Check to draw 'crosshairs' when drawind a circle.")
        Tip(nudCircDiam, "Set the size of circle to draw when recording a point.")

        'Velocity and Offset tab removed spindle offset stuff and moved to "Window misc settings" stuff
        Tip(gbJogGoTo, "Jogging Buttons and stuff!" & vbCrLf & "Step or continuous jog, with" & vbCrLf & "separate speed/step for rotrary.")
        Tip(btnGoToZero, "Move to 0:" & vbCrLf & "This button will move selected axes to their respective 0.  " & vbCrLf & vbCrLf & "Use safe z as option" & vbCrLf & vbCrLf & "Set goto vel to zero for G0 moves, otherwise set a velocity to" & vbCrLf & "move at.")
        Tip(cbZSafeReturn, "Return back to original Z height (from Safe Z) at end of move.")
        Tip(cbZSafeLift, "Move to 'Safe Z' height when making moves.")
        Tip(nudGoTOVel, "Jog/Move velocity" & vbCrLf & vbCrLf & "If set to 0, moves will be done as G0 rapid.")
        Tip(tbGoTOZ, "Set location coordinate to move to by axis.")
        Tip(tbGoToY, "Set location coordinate to move to by axis.")
        Tip(tbGoToX, "Set location coordinate to move to by axis.")
        Tip(btnGoTo, "Move to Location:" & vbCrLf & "This button will move selected axes to values entered for each" & vbCrLf & "axis.  " & vbCrLf & vbCrLf & "Use safe z as option, check return z to have move z to final " & vbCrLf & "position." & vbCrLf & vbCrLf & "Set goto vel to zero for G0 moves, otherwise set a velocity to" & vbCrLf & "move at controlled speed you choose.")
        Tip(rbGoTo, "Select to do 'Move To' locations.")

        'Setup Tab - DRO
        Tip(btnZZero, "Zero Z axis")
        Tip(btnYZero, "Zero Y axis")
        Tip(btnXZero, "Zero X axis")

        'Setup Tab - Mask
        Tip(lblMaskHeightRad, "Set length/radius of mask " & vbCrLf & "(for both rectangle and round)")
        Tip(lblMaskWidth, "Set 'width' of mask (for rectangle only)")
        Tip(lblMaskMaxAngleDelta, "This acts as a damping for the mask." & vbCrLf & vbCrLf & "Reduce value to 'stabilize' mask (good for" & vbCrLf & "straighter edges)." & vbCrLf & vbCrLf & "Increase value to make mask more " & vbCrLf & "responsive (good for curvy edges).  ")
        Tip(rbRectMask, "Set mask to 'rectangle'")
        Tip(rbRoundMask, "Set mask to 'round'")
        Tip(CheckBoxMasked, "Turn Mask On / Off")

        'Setup Tab - Detection Views 'Capture,masked,gray,canny,hsv,output
        Tip(rb_Capture, "Raw Video with No Adjustments")
        Tip(rb_masked, "View of Mask Only (this limits the 'view' " & vbCrLf & "of the image to the defined 'masked' area)")
        Tip(rb_Canny, "This view show Detected Edges Only.  View this or 'Composite' " & vbCrLf & "picture when modifying the 'Detections' to see how the edge " & vbCrLf & "detection responds")
        Tip(rbGrayBlur, "View of the Camera Image after Blurring " & vbCrLf & "the Grayscaled Image")
        Tip(rbHSVorig, "This is view of image after conversion to HSV (hue/saturation/value).  " & vbCrLf & "Selecting HSV in the detection is often better if scanning a color item.")
        Tip(rbHSVthresh, "This shows a black/white image generated by setting thresholds on the HSV Values.  " & vbCrLf & "The goal is to adjust the HSV thresholds so you get a clear 'black' vs 'white' EDGE.")
        Tip(rb_CompOutput, "This image is a final merged image showing the original camera picture, " & vbCrLf & "overlayed with the mask, detected edges, etc.  All adjustments/thresholds " & vbCrLf & "which affect edge detections are shown in this final view.")

        'Setup Tab - Camera Controls
        Tip(btnRefreshCam, "Refresh Camera List")
        Tip(cbHsvCheckBox, "Enable this checkbox to use color detections in the HSV " & vbCrLf & "colorspace instead of the grayscaled image only.  You " & vbCrLf & "must use the below sliders to set the HSV thresholds.  View" & vbCrLf & "results on both the HSV Threshold or Edges view.")
        Tip(btnStopCamera, "Stop Camera")
        Tip(btnStartCamera, "Start Camera")

        'Info
        Tip(btnVersionCheck, "Check the VisionToolsWorks website for a newer version of MinoDor.")

        'Velocity and Offset tab - trace controls moved to the setup tab
        Tip(cbAutoStopTarget, "Check this to stop the axes upon reaching target." & vbCrLf & vbCrLf & "Note that the target must be within the target zone for" & vbCrLf & "at several consecutive frames to trigger stopping.  If the " & vbCrLf & "target is oscillating due to image or PID tuning issues, it will " & vbCrLf & "continue to hunt for the target without triggering the stop.")

        'Data Settings tab DXF tab settings
        Tip(cbContourDetect, "Enable for locating closed shapes such" & vbCrLf & "as holes, dots, etc.  A target will be set at the 'center' " & vbCrLf & "of the located contour shape." & vbCrLf & vbCrLf & "Use this when calibrating the X&Y PID's against a dot on paper as well.")
        Tip(cbCircleDetect, "Not Used currently, detects 'circular' shapes in view.")
        Tip(cbIntersections, "Look for line intersetions and create a target" & vbCrLf & "to center upon.")
        Tip(cbLineDetect, "Enable for edge tracing and " & vbCrLf & "detections of linear edges in image." & vbCrLf & vbCrLf & "Turn the appropriate 'mask' on for your needs to" & vbCrLf & "bound the edge detections to the edge of the part" & vbCrLf & "and improve the ability to trace the edge.")
        Tip(SampleDIst_NumericUpDown, "Data till be recorded with this spacing interval.  This essentially sets" & vbCrLf & "'resolution', with smaller number being more points per unit distance.")
        Tip(VelLimit_NumericUpDown, "Set the maximum velocity in " & vbCrLf & "units/min that will be used during" & vbCrLf & "edge tracing, calibration, etc.")
        Tip(btnRunStop, "Run / Stop Sending Velocity Command to UCCNC.  " & vbCrLf & vbCrLf & "Use during edge tracing to start and/or pause/end tracing.  " & vbCrLf & "Use during calibration to enable/disable axis control." & vbCrLf & vbCrLf & "Use spacebar to toggle on/off via keyboard.")
        Tip(cbAutoCloseShape, "Check to have the loop close")
        Tip(cbAutostop, "Check to have the edge trace automatically stop" & vbCrLf & " after completing a loop back to origin")
        Tip(btnEStop, "EStop control for UCCNC")
        Tip(cbRecordDXF, "Record to DXF, turn on/off")
        Tip(cbRecordCSV, "Record to CSV, turn on/off")
        Tip(btnDXFOpen, "Open:  This will open DXF files.  You may open multiple" & vbCrLf & "files and have them appended to one another to save " & vbCrLf & "as a single output file.  After opening DXF file(s), you may " & vbCrLf & "probe to add more data as well.")
        Tip(btnDXFDiscard, "Discard:  This will discard all currently recorded data!")
        Tip(btnDXFSave, "Save File:  This will save open DXF, CSV, And Perimeter files.  You will " & vbCrLf & "only be asked for a single file name for the DXF.  CSV and Perimeter" & vbCrLf & "files will be saved based on the same name entered for DXF file.  You can" & vbCrLf & "save at any time without closing the data.")
        Tip(btnDXFClose, "Close:  This will close open DXF, CSV, And Perimeter files.  You will " & vbCrLf & "only be asked for a single file name for the DXF.  CSV and Perimeter" & vbCrLf & "files will be saved based on the same name entered for DXF file.")
        Tip(btnDXFJoinBreak, "Line Join/Break {F11}:  This is intended to 'break' the DXF lines, so as to throw away first line, etc. " & vbCrLf & "It automatically clears after first points taken.  Use when you start/stop recording perimeters.")
        Tip(btnDXFRecPt, "Record Current Location As Point:" & vbCrLf & "This will record the current position shown in " & vbCrLf & "DROs to a point in the DXF file.  No probing will" & vbCrLf & "happen.")
        Tip(comboxLayer, "Select the current layer that data will record onto in DXF.")
        Tip(btnDelLayer, "Delete Active Layer")
        Tip(btnAddLayer, "Add New Layer")
        Tip(btnTopHelp, "Open PDF Manual.")
        Tip(cbTopMost, "Pin Window OnTop of other windows")
        Tip(btnActiveLayerColor, "Active Layer Color: Double Click to change")
    End Sub

    ''' <summary>
    ''' Builds the full tip set in a fixed order. It starts with the first group, then adds explicit
    ''' tips, then copies tips onto labels with Same, and then calls the caption and menu steps.
    ''' Container tips are pruned last. Running it again is harmless for the explicit tips, because
    ''' each SetToolTip call overwrites the text. A container tip cleared by the previous run is set
    ''' again and pruned again.
    ''' </summary>
    Private Sub AddMissingToolTips()

        ' Must come first. Same later copies tips set here, such as btnTargetColor's and
        ' nudCircleRadius's, and copies nothing if they are not yet in ttMain.
        AddDesignerToolTips()

        ' --- Interactive controls that had no tooltip ---
        Tip(cbJogEnab, "Turn jogging on or off. The jog buttons only work while this is checked.")
        Tip(rbJogCont, "Continuous jog: the axis moves for as long as you hold a jog button, at the jog velocity.")
        Tip(rbJogStep, "Step jog: each click on a jog button moves the axis by the step size.")

        Tip(nudJogStep, "Distance each click moves the axis in Step jog mode, in current units.")
        Tip(nudJogVel, "Jog velocity, in units per minute.")

        Tip(btnJogLeft, "Jog X in the negative direction.")
        Tip(btnJogRight, "Jog X in the positive direction.")
        Tip(btnJogDn, "Jog Y in the negative direction.")
        Tip(btnJogUp, "Jog Y in the positive direction.")
        Tip(btnjogZdown, "Jog Z in the negative direction.")
        Tip(btnjogZup, "Jog Z in the positive direction.")

        Tip(cbGoToX, "Include X in the Go To move, using the value entered for X.")
        Tip(cbGoToY, "Include Y in the Go To move, using the value entered for Y.")
        Tip(cbGoToZ, "Include Z in the Go To move, using the value entered for Z.")

        ' The six work-coordinate buttons get parallel texts. Only the G code in the wording
        ' differs between them.
        Tip(btnG54, "Select work coordinate system G54. It lights green while it is the active one.")
        Tip(btnG55, "Select work coordinate system G55. It lights green while it is the active one.")
        Tip(btnG56, "Select work coordinate system G56. It lights green while it is the active one.")
        Tip(btnG57, "Select work coordinate system G57. It lights green while it is the active one.")
        Tip(btnG58, "Select work coordinate system G58. It lights green while it is the active one.")
        Tip(btnG59, "Select work coordinate system G59. It lights green while it is the active one.")

        Tip(cbCamIndex, "The camera to use. Click Refresh next to it after plugging in a camera.")
        Tip(btnFlipV, "Flip the camera image upside down.")
        Tip(btnFlipH, "Flip the camera image left to right.")
        Tip(rbMulti, "Show several of the views at once, in the four image boxes.")

        Tip(nudMaskHeightRad, "Height of the rectangle mask, or radius of the round mask, in pixels.")
        Tip(nudRecMaskWidth, "Width of the rectangle mask, in pixels.")
        Tip(nudDeltaMaskAngle, "Mask Max Angle Delta: the largest change in edge direction, in degrees, allowed between frames when the mask follows an edge.")

        Tip(btnSaveSettings, "Save all of the form's settings (check boxes, radio buttons, number and text boxes) to the settings file.")

        Tip(btnViewer, "Show or hide the viewer window.")
        Tip(btnLeftPanelHide, "Slide the camera panel out of the way, or back in.")
        Tip(btnHideRightPanel, "Slide the right-hand panel out of the way, or back in.")

        Tip(nudZLiftspeed, "Feedrate for the Z lift and return during spindle offset moves, in units per minute. 0 uses a G0 move.")
        Tip(nudXCamOffset, "X offset between the camera center and the spindle, in current units. Used by the Move Spindle to Cam / Cam to Spindle buttons; 'Setup Cam Offset' measures it.")
        Tip(nudYCamOffset, "Y offset between the camera center and the spindle, in current units. Used by the Move Spindle to Cam / Cam to Spindle buttons; 'Setup Cam Offset' measures it.")

        Tip(rbPID, "PID Only Control: the X and Y PIDs move each axis toward the target on their own.")
        Tip(rbPIDcenter, "PID with centering: adds a second 'centering' PID for each axis, which pulls the position toward the center target while tracing.")
        Tip(rbAngVel, "Angle/Velocity control: the direction and speed of the move come from the traced edge's angle and a speed value, and the PID only does the centering.")

        ' The three PID sets (target, centering, Angle/Velocity) use the same three sentences and
        ' differ only in which PID they name. Keep them parallel if one changes.
        Tip(nudKP, "kP, the proportional gain of the target PID: how strongly it corrects in proportion to the current error.")
        Tip(nudKI, "kI, the integral gain of the target PID: corrects a steady offset by adding up the error over time.")
        Tip(nudKD, "kD, the derivative gain of the target PID: damps overshoot by reacting to how fast the error is changing.")
        Tip(nudKPcent, "kP, the proportional gain of the centering PID: how strongly it corrects in proportion to the current error.")
        Tip(nudKIcent, "kI, the integral gain of the centering PID: corrects a steady offset by adding up the error over time.")
        Tip(nudKDcent, "kD, the derivative gain of the centering PID: damps overshoot by reacting to how fast the error is changing.")
        Tip(nudKPangvel, "kP, the proportional gain of the Angle/Velocity centering PID: how strongly it corrects in proportion to the current error.")
        Tip(nudKIangvel, "kI, the integral gain of the Angle/Velocity centering PID: corrects a steady offset by adding up the error over time.")
        Tip(nudKDangvel, "kD, the derivative gain of the Angle/Velocity centering PID: damps overshoot by reacting to how fast the error is changing.")

        Tip(nudCenterPctLim, "Output limit for the centering PID, as a percentage of full velocity.")

        Tip(cbXPIDenab, "Turn the X axis PID on or off. Both X and Y must be on to trace a part.")
        Tip(cbYPIDenab, "Turn the Y axis PID on or off. Both X and Y must be on to trace a part.")
        Tip(cbXPIDcentenab, "Turn the X axis centering PID on or off (used by the PID with centering and Angle/Velocity modes).")
        Tip(cbYPIDcentenab, "Turn the Y axis centering PID on or off (used by the PID with centering and Angle/Velocity modes).")
        Tip(cbToolTipsEnable, "Show these help tips when you hold the mouse over a control. Turn it off to hide them.")
        Tip(cbErrMsgEnable, "Show error messages and hints in message boxes.")
        Tip(cbSoftLimtCheck, "Stop and report if a soft limit is hit during a move.")
        Tip(cbAutoSaveSettings, "Save the settings automatically when the plugin window is closed.")

        Tip(cbCrosshairs, "Draw crosshairs and circles over the video image.")
        Tip(cbOverlayDRO, "Show the axis DRO values over the video image.")

        Tip(cbZeroPlaneZ, "Record every DXF point at Z = 0 (the zero plane), instead of the Z value below.")
        Tip(nudZValue, "The Z value recorded in the DXF points when 'Record Z on Zero Plane' is off.")

        Tip(btnHELP, "Open the help file.")

        Tip(btnValidateKey, "Check the license key you entered and license this copy.")
        Tip(txtKeyToValidate, "Passkey: paste the license key you received here, then use Validate License Key.")
        Tip(txtVKClientName, "The identity (SN_Lic. To) your license is issued to. Use Copy To Clipboard and send it with a license request.")

        Tip(btnApplicationStatus, "Check and show the license status of this copy of MinoDor.")

        Tip(lnkCopyToClipboard, "Copy the 'SN_Lic. To' identity to the clipboard, to send with a license request.")
        Tip(lblVKStatus, "Result of the last license key validation.")

        Tip(lblApplicationStatus, "Current license status of this copy of MinoDor.")

        Tip(lblAppVersion, "Version of the MinoDor plugin that is running.")
        Tip(lnkRequestLicense, "Open your email program with a license request addressed to the author.")
        Tip(lnkWebsite, "Open www.visiontoolsworks.example in your web browser.")
        Tip(lnkEmail, "Email address of the author, for support and license requests.")

        Tip(gbWorkCoords, "Pick the work coordinate system (G54 to G59) the machine uses.")
        Tip(gbAxisDRO, "Axis position read-outs (DROs).")
        Tip(gbMaskAdjust, "The mask limits where in the image edges are looked for: its shape, its size, and how fast it may turn.")
        Tip(gbSelectView, "Choose which stage of the image processing is shown in the video view.")
        Tip(gbCamera, "Choose, start and stop the camera, and flip its image.")
        Tip(gbVelControl, "The maximum velocity, and the Run/Stop button for sending velocity commands to UCCNC.")
        Tip(gbDataPoints, "DXF recording options for edge tracing: the spacing of the recorded points, and automatic closing and stopping.")
        Tip(gbDetectorSelector, "Choose which detector finds the target: line, circle or contour.")
        Tip(gbColorDetectionAdjust, "Color detection thresholds in the HSV color space: hue (H), saturation (S) and value (V) ranges.")
        Tip(gbDetectorAdjustor, "Adjustments for the video image and for the edge and line detectors.")
        Tip(gbAdvancedAdjusments, "Advanced adjustments for the line detector and for merging similar lines.")
        Tip(gbUccncInfo, "The license owner and serial number reported by UCCNC.")
        Tip(gbLicenseKey, "License key: copy your identity, request a license by email, then paste the key and validate it.")
        Tip(gbLicenseStatus, "License status of this copy of MinoDor. Use Check License Status to refresh it.")

        Tip(nudLineWidth, "Line width of the crosshairs and circles drawn on the video overlay, in pixels.")

        Tip(btnCrosshairColor, "Color of the crosshairs and circles drawn on the video overlay. Click to choose.")
        Tip(btnDROOverlayColor, "Color of the DRO values drawn on the video overlay. Click to choose.")
        Tip(btnMoveVectorColor, "Color of the move vector drawn in the video view. Click to choose.")

        ' --- Caption/readout labels: copy the tip of the control they sit beside ---
        Same(lblJogVel, nudJogVel)
        Same(lblStepSize, nudJogStep)
        Same(lblGoToVelocity, nudGoTOVel)
        Same(lblPasskey, txtKeyToValidate)
        Same(lblLicensedTo, txtVKClientName)
        Same(lblCrosshairLineWidth, nudLineWidth)
        Same(lblCircleRadius, nudCircleRadius)
        Same(lblCrosshairCircleQty, nudCrosshairCircles)
        Same(lblCrosshairColor, btnCrosshairColor)
        Same(lblDroColor, btnDROOverlayColor)
        Same(lblMoveVectorColor, btnMoveVectorColor)
        Same(lblTargetPontColor, btnTargetColor)
        Same(lblLineColor, btnLineColor)

        ' --- Static readout/caption labels with no tooltip ---
        Tip(lblKP, "kP, the proportional gain: how strongly a PID corrects in proportion to the current error.")
        Tip(lblKI, "kI, the integral gain: corrects a steady offset by adding up the error over time.")
        Tip(lblKD, "kD, the derivative gain: damps overshoot by reacting to how fast the error is changing.")
        Tip(lblPidTargetHeader, "Gains of the target PID.")
        Tip(lblPidCenterHeader, "Gains of the centering PID.")
        Tip(lblPidAngVelHeader, "Gains of the Angle/Velocity centering PID.")

        ' --- Auto Tune / Undo buttons ---
        Tip(btnAutoTune, "Samples a few live frames and sets blur, Canny, Hough/merge settings and (in HSV mode) the HSV range." & vbCrLf & _
            "For HSV mode, place the target color at the center of the image first." & vbCrLf & _
            "You'll be asked whether to keep the new values; Undo puts the old ones back afterwards.")
        ' Both Auto Tune texts are plain Tip calls. The first is split across source lines with
        ' the line-continuation underscore, while vbCrLf supplies the visible line breaks.
        Tip(btnAutoTuneUndo, "Puts back the settings that were in place before the last Auto Tune.")

        ' --- Setup > Detection tab: the Advanced controls ---
        Tip(cbShowAdvanced, "Show every detection setting: Canny edge thickness, circle threshold, and the line-detection (Hough/merge) values.")
        ' The text describes the check box in two states, joined with a vbCrLf so each state shows
        ' on its own line.
        Tip(cbAdvancedAdjust, "Checked: the line-detection values below are used (Auto Tune turns this on)." & vbCrLf & _
            "Unchecked: built-in defaults are used and the values below are ignored.")

        ' --- Defaults / backups buttons on the Misc (Defaults) tab ---
        Tip(btnRestoreBackup, "Puts back an earlier copy of the main-window or viewer settings. A backup is made automatically whenever the settings file changes (newest 10 kept, in the Settings\Backups folder).")
        ' Both backup/defaults tips are single-line strings. Only the wording changes here, and no
        ' settings files are touched by setting them.
        Tip(btnSaveAsDefaults, "Saves the current settings (main window and viewer) as the starting defaults for new installs and for the Set Defaults buttons. Written to the Settings\Defaults folder; copy those files into the project's Defaults folder to build them into the DLL.")

        ' These two run after all Tip and Same calls so they can see the finished tip set. The
        ' pruning pass comes after them so it also accounts for tips they add.
        MirrorCaptionToolTips()
        AddMenuToolTips()

        ' --- Strip container tips that a tipped child already covers ---
        DropContainerToolTips()

    End Sub

    ' --- Strip a container's tip when a descendant already shows a tip, so the invisible parent does not double-tip  ---
    Private Sub DropContainerToolTips()
        ' The object TabsInTree returns is held for the whole walk. The Using block disposes it
        ' after the walk, even if the walk throws.
        Using TabsInTree()
            ' The walk starts at the form. The form's own tip is never tested or cleared, only the
            ' tips of its descendants.
            DropContainerToolTips(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Depth-first walk that clears a container's tip when an input control somewhere beneath it
    ''' already has one. This avoids two tips for one spot. Controls with no children are never
    ''' examined, so an empty panel keeps its tip.
    ''' </summary>
    Private Sub DropContainerToolTips(root As Control)
        For Each child As Control In root.Controls
            ' A NumericUpDown has child controls of its own (its spin buttons and edit box). It is
            ' treated as a leaf here so its own tip is never taken for a container tip.
            If child.HasChildren AndAlso Not TypeOf child Is NumericUpDown Then
                ' Descendants are handled before the parent is tested. Clearing an inner
                ' container's tip does not change the parent's result, because
                ' HasTippedInteractiveChild looks only at input controls' tips.
                DropContainerToolTips(child)
                ' Example: a tipped GroupBox holding a Panel that holds a tipped CheckBox loses
                ' its tip. A tipped GroupBox whose only tipped children are labels keeps it,
                ' because labels are not counted.
                If ttMain.GetToolTip(child) <> "" AndAlso HasTippedInteractiveChild(child) Then
                    ' An empty string clears the tip for that control in ttMain.
                    ttMain.SetToolTip(child, "")
                End If
            End If
        Next
    End Sub

    ' --- True if the input controls directly under this container (incl. via plain panels) have a tip ---
    Private Function HasTippedInteractiveChild(container As Control) As Boolean
        ' Answers whether any counted input control, at any depth beneath the container, has a
        ' tip. It stops at the first match, so later children are not visited once one is found.
        For Each c As Control In container.Controls
            ' Only these five types count. CheckBox and RadioButton are listed separately because
            ' they do not derive from Button. Labels, link labels, text boxes and track bars never
            ' make this return True.
            If TypeOf c Is Button OrElse TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton OrElse _
               TypeOf c Is NumericUpDown OrElse TypeOf c Is ComboBox Then
                ' GetToolTip gives an empty string for a control with no tip, so any non-empty
                ' text counts as tipped.
                If ttMain.GetToolTip(c) <> "" Then Return True
            End If
            ' Descends through nested containers such as plain panels and inner group boxes.
            ' NumericUpDown is excluded from the descent so its internal parts are never searched.
            If c.HasChildren AndAlso Not TypeOf c Is NumericUpDown AndAlso HasTippedInteractiveChild(c) Then
                Return True
            End If
        Next
        ' Reached when no counted control anywhere beneath has a tip, including when the container
        ' holds only labels or holds nothing countable.
        Return False
    End Function

    ' --- Give a caption / readout the same tooltip as the control it describes ---
    Private Sub [Same](caption As Control, ctl As Control)
        ' Reads the source control's tip at call time. This gives the wanted text only if the
        ' source's Tip call has already run.
        Dim tipText As String = ttMain.GetToolTip(ctl)
        ' A source with no tip leaves the caption's existing tip in place rather than blanking it.
        If tipText <> "" Then ttMain.SetToolTip(caption, tipText)
    End Sub

End Class
End Namespace
