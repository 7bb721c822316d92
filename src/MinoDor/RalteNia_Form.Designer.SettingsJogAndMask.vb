Imports Emgu.CV
Imports Emgu.CV.UI
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Emgu.CV.Util

Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.OpenGL


Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()

    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RalteNia_Form))
    Me.cbCheckVersionLoad.Text = "Auto Check for New Version Enabled?"
    Me.cbCheckVersionLoad.UseVisualStyleBackColor = True
    '
    'cbGrpMinimize
    '
    Me.cbGrpMinimize.AutoSize = True
    Me.cbGrpMinimize.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbGrpMinimize.Location = New System.Drawing.Point(10, 71)
    Me.cbGrpMinimize.Margin = New System.Windows.Forms.Padding(4)
    Me.cbGrpMinimize.Name = "cbGrpMinimize"
    Me.cbGrpMinimize.Size = New System.Drawing.Size(268, 23)
    Me.cbGrpMinimize.TabIndex = 5
    Me.cbGrpMinimize.Text = "Group Minimize/Restore All Windows?"
    Me.cbGrpMinimize.UseVisualStyleBackColor = True
    '
    'btnConfigForm
    '
    Me.btnConfigForm.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnConfigForm.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnConfigForm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnConfigForm.Location = New System.Drawing.Point(10, 172)
    Me.btnConfigForm.Margin = New System.Windows.Forms.Padding(4)
    Me.btnConfigForm.Name = "btnConfigForm"
    Me.btnConfigForm.Size = New System.Drawing.Size(268, 44)
    Me.btnConfigForm.TabIndex = 10
    Me.btnConfigForm.Text = "Config 'Open'  Button Code "
    Me.btnConfigForm.UseVisualStyleBackColor = True
    '
    'cbAutoSaveSettings
    '
    Me.cbAutoSaveSettings.AutoSize = True
    Me.cbAutoSaveSettings.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbAutoSaveSettings.Location = New System.Drawing.Point(10, 48)
    Me.cbAutoSaveSettings.Name = "cbAutoSaveSettings"
    Me.cbAutoSaveSettings.Size = New System.Drawing.Size(213, 23)
    Me.cbAutoSaveSettings.TabIndex = 4
    Me.cbAutoSaveSettings.Text = "Auto Save 'settings' on close?"
    Me.cbAutoSaveSettings.UseVisualStyleBackColor = True
    '
    'cbErrMsgEnable
    '
    Me.cbErrMsgEnable.AutoSize = True
    Me.cbErrMsgEnable.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbErrMsgEnable.Location = New System.Drawing.Point(10, 25)
    Me.cbErrMsgEnable.Name = "cbErrMsgEnable"
    Me.cbErrMsgEnable.Size = New System.Drawing.Size(204, 23)
    Me.cbErrMsgEnable.TabIndex = 3
    Me.cbErrMsgEnable.Text = "Enable Error Message/hints?"
    Me.cbErrMsgEnable.UseVisualStyleBackColor = True
    '
    'gbDefaults
    '
    Me.gbDefaults.Controls.Add(Me.btnDefaultInch)
    Me.gbDefaults.Controls.Add(Me.btnDefaultMM)
    Me.gbDefaults.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbDefaults.AutoSize = True
    Me.gbDefaults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.gbDefaults.Location = New System.Drawing.Point(570, 120)
    Me.gbDefaults.Name = "gbDefaults"
    Me.gbDefaults.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
    Me.gbDefaults.Size = New System.Drawing.Size(214, 112)
    Me.gbDefaults.TabIndex = 8
    Me.gbDefaults.TabStop = False
    Me.gbDefaults.Text = "General Setup of Inputs"
    '
    'btnDefaultInch
    '
    Me.btnDefaultInch.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnDefaultInch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnDefaultInch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnDefaultInch.Location = New System.Drawing.Point(48, 29)
    Me.btnDefaultInch.Name = "btnDefaultInch"
    Me.btnDefaultInch.Size = New System.Drawing.Size(156, 32)
    Me.btnDefaultInch.TabIndex = 0
    Me.btnDefaultInch.Text = "Set Defaults - INCH"
    Me.btnDefaultInch.UseVisualStyleBackColor = True
    '
    'btnDefaultMM
    '
    Me.btnDefaultMM.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnDefaultMM.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnDefaultMM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnDefaultMM.Location = New System.Drawing.Point(48, 68)
    Me.btnDefaultMM.Name = "btnDefaultMM"
    Me.btnDefaultMM.Size = New System.Drawing.Size(156, 31)
    Me.btnDefaultMM.TabIndex = 1
    Me.btnDefaultMM.Text = "Set Defaults - MM"
    Me.btnDefaultMM.UseVisualStyleBackColor = True
    '
    'cbToolTipsEnable
    '
    Me.cbToolTipsEnable.AutoSize = True
    Me.cbToolTipsEnable.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbToolTipsEnable.Location = New System.Drawing.Point(10, 2)
    Me.cbToolTipsEnable.Name = "cbToolTipsEnable"
    Me.cbToolTipsEnable.Size = New System.Drawing.Size(136, 23)
    Me.cbToolTipsEnable.TabIndex = 0
    Me.cbToolTipsEnable.Text = "Enable Tool Tips?"
    Me.cbToolTipsEnable.UseVisualStyleBackColor = True
    '
    'tab_DXFsettings
    '
    Me.tab_DXFsettings.AutoScroll = True
    Me.tab_DXFsettings.Controls.Add(Me.cbRecPtCross)
    Me.tab_DXFsettings.Controls.Add(Me.lblRecordCircleSize)
    Me.tab_DXFsettings.Controls.Add(Me.nudCircDiam)
    Me.tab_DXFsettings.Controls.Add(Me.cbZeroPlaneZ)
    Me.tab_DXFsettings.Controls.Add(Me.lblRecordZValue)
    Me.tab_DXFsettings.Controls.Add(Me.nudZValue)
    Me.tab_DXFsettings.Location = New System.Drawing.Point(4, 76)
    Me.tab_DXFsettings.Name = "tab_DXFsettings"
    Me.tab_DXFsettings.Padding = New System.Windows.Forms.Padding(3)
    Me.tab_DXFsettings.Size = New System.Drawing.Size(344, 160)
    Me.tab_DXFsettings.TabIndex = 8
    Me.tab_DXFsettings.Text = "DXF Settings"
    Me.tab_DXFsettings.UseVisualStyleBackColor = True
    '
    'cbRecPtCross
    '
    Me.cbRecPtCross.AutoSize = True
    Me.cbRecPtCross.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbRecPtCross.Location = New System.Drawing.Point(10, 118)
    Me.cbRecPtCross.Name = "cbRecPtCross"
    Me.cbRecPtCross.Size = New System.Drawing.Size(151, 21)
    Me.cbRecPtCross.TabIndex = 5
    Me.cbRecPtCross.Text = "Crosshairs on Circle?"
    Me.cbRecPtCross.UseVisualStyleBackColor = True
    '
    'lblRecordCircleSize
    '
    Me.lblRecordCircleSize.AutoSize = True
    Me.lblRecordCircleSize.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRecordCircleSize.Location = New System.Drawing.Point(10, 86)
    Me.lblRecordCircleSize.Name = "lblRecordCircleSize"
    Me.lblRecordCircleSize.Size = New System.Drawing.Size(203, 17)
    Me.lblRecordCircleSize.TabIndex = 3
    Me.lblRecordCircleSize.Text = "Circle size to draw on 'record pt'"
    '
    'nudCircDiam
    '
    Me.nudCircDiam.DecimalPlaces = 2
    Me.nudCircDiam.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudCircDiam.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
    Me.nudCircDiam.Location = New System.Drawing.Point(225, 82)
    Me.nudCircDiam.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
    Me.nudCircDiam.Name = "nudCircDiam"
    Me.nudCircDiam.Size = New System.Drawing.Size(110, 25)
    Me.nudCircDiam.TabIndex = 4
    '
    'cbZeroPlaneZ
    '
    Me.cbZeroPlaneZ.AutoSize = True
    Me.cbZeroPlaneZ.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbZeroPlaneZ.Location = New System.Drawing.Point(10, 10)
    Me.cbZeroPlaneZ.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.cbZeroPlaneZ.Name = "cbZeroPlaneZ"
    Me.cbZeroPlaneZ.Size = New System.Drawing.Size(170, 21)
    Me.cbZeroPlaneZ.TabIndex = 0
    Me.cbZeroPlaneZ.TabStop = False
    Me.cbZeroPlaneZ.Text = "Record Z on Zero Plane"
    Me.cbZeroPlaneZ.UseVisualStyleBackColor = True
    '
    'lblRecordZValue
    '
    Me.lblRecordZValue.AutoSize = True
    Me.lblRecordZValue.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRecordZValue.Location = New System.Drawing.Point(10, 46)
    Me.lblRecordZValue.Name = "lblRecordZValue"
    Me.lblRecordZValue.Size = New System.Drawing.Size(118, 17)
    Me.lblRecordZValue.TabIndex = 1
    Me.lblRecordZValue.Text = "Record Z value as:"
    '
    'nudZValue
    '
    Me.nudZValue.DecimalPlaces = 3
    Me.nudZValue.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudZValue.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
    Me.nudZValue.Location = New System.Drawing.Point(160, 42)
    Me.nudZValue.Margin = New System.Windows.Forms.Padding(2)
    Me.nudZValue.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
    Me.nudZValue.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
    Me.nudZValue.Name = "nudZValue"
    Me.nudZValue.Size = New System.Drawing.Size(110, 25)
    Me.nudZValue.TabIndex = 2
    Me.nudZValue.TabStop = False
    Me.nudZValue.Value = New Decimal(New Integer() {1, 0, 0, 65536})
    '
    'tab_Info
    '
    Me.tab_Info.AutoScroll = True
    Me.tab_Info.BackColor = System.Drawing.Color.White
    Me.tab_Info.Controls.Add(Me.Label_velAngle)
    Me.tab_Info.Controls.Add(Me.Label_velMag)
    Me.tab_Info.Controls.Add(Me.Label_pidY)
    Me.tab_Info.Controls.Add(Me.Label_pidX)
    Me.tab_Info.Controls.Add(Me.ErrAngleLabel)
    Me.tab_Info.Controls.Add(Me.errorYLabel)
    Me.tab_Info.Controls.Add(Me.errorXLabel)
    Me.tab_Info.Location = New System.Drawing.Point(4, 76)
    Me.tab_Info.Margin = New System.Windows.Forms.Padding(2)
    Me.tab_Info.Name = "tab_Info"
    Me.tab_Info.Size = New System.Drawing.Size(344, 160)
    Me.tab_Info.TabIndex = 5
    Me.tab_Info.Text = "Info Only"
    '
    'Label_velAngle
    '
    Me.Label_velAngle.AutoSize = True
    Me.Label_velAngle.Location = New System.Drawing.Point(330, 60)
    Me.Label_velAngle.Name = "Label_velAngle"
    Me.Label_velAngle.Size = New System.Drawing.Size(67, 19)
    Me.Label_velAngle.TabIndex = 5
    Me.Label_velAngle.Text = "VelAngle:"
    '
    'Label_velMag
    '
    Me.Label_velMag.AutoSize = True
    Me.Label_velMag.Location = New System.Drawing.Point(330, 86)
    Me.Label_velMag.Name = "Label_velMag"
    Me.Label_velMag.Size = New System.Drawing.Size(59, 19)
    Me.Label_velMag.TabIndex = 6
    Me.Label_velMag.Text = "VelMag:"
    '
    'Label_pidY
    '
    Me.Label_pidY.AutoSize = True
    Me.Label_pidY.Location = New System.Drawing.Point(330, 34)
    Me.Label_pidY.Name = "Label_pidY"
    Me.Label_pidY.Size = New System.Drawing.Size(42, 19)
    Me.Label_pidY.TabIndex = 3
    Me.Label_pidY.Text = "YPID:"
    '
    'Label_pidX
    '
    Me.Label_pidX.AutoSize = True
    Me.Label_pidX.Location = New System.Drawing.Point(330, 8)
    Me.Label_pidX.Name = "Label_pidX"
    Me.Label_pidX.Size = New System.Drawing.Size(43, 19)
    Me.Label_pidX.TabIndex = 1
    Me.Label_pidX.Text = "XPID:"
    '
    'ErrAngleLabel
    '
    Me.ErrAngleLabel.AutoSize = True
    Me.ErrAngleLabel.Location = New System.Drawing.Point(10, 60)
    Me.ErrAngleLabel.Name = "ErrAngleLabel"
    Me.ErrAngleLabel.Size = New System.Drawing.Size(85, 19)
    Me.ErrAngleLabel.TabIndex = 4
    Me.ErrAngleLabel.Text = "Angle_error:"
    '
    'errorYLabel
    '
    Me.errorYLabel.AutoSize = True
    Me.errorYLabel.Location = New System.Drawing.Point(10, 34)
    Me.errorYLabel.Name = "errorYLabel"
    Me.errorYLabel.Size = New System.Drawing.Size(50, 19)
    Me.errorYLabel.TabIndex = 2
    Me.errorYLabel.Text = "Yerror:"
    '
    'errorXLabel
    '
    Me.errorXLabel.AutoSize = True
    Me.errorXLabel.Location = New System.Drawing.Point(10, 8)
    Me.errorXLabel.Name = "errorXLabel"
    Me.errorXLabel.Size = New System.Drawing.Size(52, 19)
    Me.errorXLabel.TabIndex = 0
    Me.errorXLabel.Text = "Xerror:"
    '
    'pnlRightSide
    '
    Me.pnlRightSide.AutoScroll = True
    Me.pnlRightSide.Controls.Add(Me.gbJogGoTo)
    Me.pnlRightSide.Controls.Add(Me.gbWorkCoords)
    Me.pnlRightSide.Controls.Add(Me.gbAxisDRO)
    Me.pnlRightSide.Dock = System.Windows.Forms.DockStyle.Right
    Me.pnlRightSide.Location = New System.Drawing.Point(574, 2)
    Me.pnlRightSide.MaximumSize = New System.Drawing.Size(230, 0)
    Me.pnlRightSide.MinimumSize = New System.Drawing.Size(230, 0)
    Me.pnlRightSide.Name = "pnlRightSide"
    Me.pnlRightSide.Size = New System.Drawing.Size(230, 400)
    Me.pnlRightSide.TabIndex = 3
    '
    'gbJogGoTo
    '
    Me.gbJogGoTo.Controls.Add(Me.pnlGoTo)
    Me.gbJogGoTo.Controls.Add(Me.rbJogCont)
    Me.gbJogGoTo.Controls.Add(Me.cbJogEnab)
    Me.gbJogGoTo.Controls.Add(Me.rbJogStep)
    Me.gbJogGoTo.Controls.Add(Me.pnlJogBtn)
    Me.gbJogGoTo.Controls.Add(Me.rbGoTo)
    Me.gbJogGoTo.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbJogGoTo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbJogGoTo.Location = New System.Drawing.Point(0, 257)
    Me.gbJogGoTo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.gbJogGoTo.Name = "gbJogGoTo"
    Me.gbJogGoTo.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.gbJogGoTo.Size = New System.Drawing.Size(213, 207)
    Me.gbJogGoTo.TabIndex = 2
    Me.gbJogGoTo.TabStop = False
    Me.gbJogGoTo.Text = "Jogging"
    '
    'pnlGoTo
    '
    Me.pnlGoTo.Controls.Add(Me.btnGoToZero)
    Me.pnlGoTo.Controls.Add(Me.cbZSafeReturn)
    Me.pnlGoTo.Controls.Add(Me.cbZSafeLift)
    Me.pnlGoTo.Controls.Add(Me.lblGoToVelocity)
    Me.pnlGoTo.Controls.Add(Me.nudGoTOVel)
    Me.pnlGoTo.Controls.Add(Me.tbGoTOZ)
    Me.pnlGoTo.Controls.Add(Me.tbGoToY)
    Me.pnlGoTo.Controls.Add(Me.tbGoToX)
    Me.pnlGoTo.Controls.Add(Me.cbGoToZ)
    Me.pnlGoTo.Controls.Add(Me.cbGoToY)
    Me.pnlGoTo.Controls.Add(Me.cbGoToX)
    Me.pnlGoTo.Controls.Add(Me.btnGoTo)
    Me.pnlGoTo.Location = New System.Drawing.Point(7, 42)
    Me.pnlGoTo.Name = "pnlGoTo"
    Me.pnlGoTo.Size = New System.Drawing.Size(215, 149)
    Me.pnlGoTo.TabIndex = 4
    '
    'btnGoToZero
    '
    Me.btnGoToZero.BackgroundImage = CType(resources.GetObject("btnGoToZero.BackgroundImage"), System.Drawing.Image)
    Me.btnGoToZero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnGoToZero.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnGoToZero.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnGoToZero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnGoToZero.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnGoToZero.Location = New System.Drawing.Point(163, 8)
    Me.btnGoToZero.Name = "btnGoToZero"
    Me.btnGoToZero.Size = New System.Drawing.Size(39, 36)
    Me.btnGoToZero.TabIndex = 3
    Me.btnGoToZero.UseVisualStyleBackColor = True
    '
    'cbZSafeReturn
    '
    Me.cbZSafeReturn.AutoSize = True
    Me.cbZSafeReturn.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbZSafeReturn.Location = New System.Drawing.Point(126, 67)
    Me.cbZSafeReturn.Margin = New System.Windows.Forms.Padding(2)
    Me.cbZSafeReturn.Name = "cbZSafeReturn"
    Me.cbZSafeReturn.Size = New System.Drawing.Size(88, 30)
    Me.cbZSafeReturn.TabIndex = 9
    Me.cbZSafeReturn.TabStop = False
    Me.cbZSafeReturn.Text = "Return Z " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to start pos."
    Me.cbZSafeReturn.UseVisualStyleBackColor = True
    '
    'cbZSafeLift
    '
    Me.cbZSafeLift.AutoSize = True
    Me.cbZSafeLift.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbZSafeLift.Location = New System.Drawing.Point(121, 49)
    Me.cbZSafeLift.Margin = New System.Windows.Forms.Padding(2)
    Me.cbZSafeLift.Name = "cbZSafeLift"
    Me.cbZSafeLift.Size = New System.Drawing.Size(81, 17)
    Me.cbZSafeLift.TabIndex = 8
    Me.cbZSafeLift.TabStop = False
    Me.cbZSafeLift.Text = "Use SafeZ?"
    Me.cbZSafeLift.UseVisualStyleBackColor = True
    '
    'lblGoToVelocity
    '
    Me.lblGoToVelocity.AutoSize = True
    Me.lblGoToVelocity.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblGoToVelocity.Location = New System.Drawing.Point(6, 119)
    Me.lblGoToVelocity.Name = "lblGoToVelocity"
    Me.lblGoToVelocity.Size = New System.Drawing.Size(107, 13)
    Me.lblGoToVelocity.TabIndex = 10
    Me.lblGoToVelocity.Text = "GoToVel (units/min)"
    '
    'nudGoTOVel
    '
    Me.nudGoTOVel.DecimalPlaces = 1
    Me.nudGoTOVel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudGoTOVel.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.nudGoTOVel.Location = New System.Drawing.Point(119, 117)
    Me.nudGoTOVel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.nudGoTOVel.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.nudGoTOVel.Name = "nudGoTOVel"
    Me.nudGoTOVel.Size = New System.Drawing.Size(63, 22)
    Me.nudGoTOVel.TabIndex = 11
    '
    'tbGoTOZ
    '
    Me.tbGoTOZ.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbGoTOZ.Location = New System.Drawing.Point(53, 57)
    Me.tbGoTOZ.Margin = New System.Windows.Forms.Padding(2)
    Me.tbGoTOZ.Name = "tbGoTOZ"
    Me.tbGoTOZ.Size = New System.Drawing.Size(62, 21)
    Me.tbGoTOZ.TabIndex = 7
    '
    'tbGoToY
    '
    Me.tbGoToY.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbGoToY.Location = New System.Drawing.Point(53, 32)
    Me.tbGoToY.Margin = New System.Windows.Forms.Padding(2)
    Me.tbGoToY.Name = "tbGoToY"
    Me.tbGoToY.Size = New System.Drawing.Size(62, 21)
    Me.tbGoToY.TabIndex = 5
    '
    'tbGoToX
    '
    Me.tbGoToX.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbGoToX.Location = New System.Drawing.Point(53, 7)
    Me.tbGoToX.Margin = New System.Windows.Forms.Padding(2)
    Me.tbGoToX.Name = "tbGoToX"
    Me.tbGoToX.Size = New System.Drawing.Size(62, 21)
    Me.tbGoToX.TabIndex = 1
    '
    'cbGoToZ
    '
    Me.cbGoToZ.AutoSize = True
    Me.cbGoToZ.Location = New System.Drawing.Point(5, 58)
    Me.cbGoToZ.Name = "cbGoToZ"
    Me.cbGoToZ.Size = New System.Drawing.Size(43, 21)
    Me.cbGoToZ.TabIndex = 6
    Me.cbGoToZ.Text = "Z: "
    Me.cbGoToZ.UseVisualStyleBackColor = True
    '
    'cbGoToY
    '
    Me.cbGoToY.AutoSize = True
    Me.cbGoToY.Location = New System.Drawing.Point(5, 33)
    Me.cbGoToY.Name = "cbGoToY"
    Me.cbGoToY.Size = New System.Drawing.Size(43, 21)
    Me.cbGoToY.TabIndex = 4
    Me.cbGoToY.Text = "Y: "
    Me.cbGoToY.UseVisualStyleBackColor = True
    '
    'cbGoToX
    '
    Me.cbGoToX.AutoSize = True
    Me.cbGoToX.Location = New System.Drawing.Point(5, 8)
    Me.cbGoToX.Name = "cbGoToX"
    Me.cbGoToX.Size = New System.Drawing.Size(44, 21)
    Me.cbGoToX.TabIndex = 0
    Me.cbGoToX.Text = "X: "
    Me.cbGoToX.UseVisualStyleBackColor = True
    '
    'btnGoTo
    '
    Me.btnGoTo.BackgroundImage = CType(resources.GetObject("btnGoTo.BackgroundImage"), System.Drawing.Image)
    Me.btnGoTo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnGoTo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnGoTo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnGoTo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnGoTo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnGoTo.Location = New System.Drawing.Point(120, 8)
    Me.btnGoTo.Name = "btnGoTo"
    Me.btnGoTo.Size = New System.Drawing.Size(39, 36)
    Me.btnGoTo.TabIndex = 2
    Me.btnGoTo.UseVisualStyleBackColor = True
    '
    'rbJogCont
    '
    Me.rbJogCont.AutoSize = True
    Me.rbJogCont.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbJogCont.Location = New System.Drawing.Point(7, 19)
    Me.rbJogCont.Margin = New System.Windows.Forms.Padding(2)
    Me.rbJogCont.Name = "rbJogCont"
    Me.rbJogCont.Size = New System.Drawing.Size(96, 21)
    Me.rbJogCont.TabIndex = 1
    Me.rbJogCont.Text = "Continuous"
    Me.rbJogCont.UseVisualStyleBackColor = True
    '
    'cbJogEnab
    '
    Me.cbJogEnab.AutoSize = True
    Me.cbJogEnab.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbJogEnab.Location = New System.Drawing.Point(80, -1)
    Me.cbJogEnab.Margin = New System.Windows.Forms.Padding(2)
    Me.cbJogEnab.Name = "cbJogEnab"
    Me.cbJogEnab.Size = New System.Drawing.Size(100, 24)
    Me.cbJogEnab.TabIndex = 0
    Me.cbJogEnab.TabStop = False
    Me.cbJogEnab.Text = "Enable Jog"
    Me.cbJogEnab.UseVisualStyleBackColor = True
    '
    'rbJogStep
    '
    Me.rbJogStep.AutoSize = True
    Me.rbJogStep.Checked = True
    Me.rbJogStep.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbJogStep.Location = New System.Drawing.Point(105, 19)
    Me.rbJogStep.Margin = New System.Windows.Forms.Padding(2)
    Me.rbJogStep.Name = "rbJogStep"
    Me.rbJogStep.Size = New System.Drawing.Size(53, 21)
    Me.rbJogStep.TabIndex = 2
    Me.rbJogStep.TabStop = True
    Me.rbJogStep.Text = "Step"
    Me.rbJogStep.UseVisualStyleBackColor = True
    '
    'pnlJogBtn
    '
    Me.pnlJogBtn.Controls.Add(Me.nudJogStep)
    Me.pnlJogBtn.Controls.Add(Me.lblJogVel)
    Me.pnlJogBtn.Controls.Add(Me.nudJogVel)
    Me.pnlJogBtn.Controls.Add(Me.btnJogDn)
    Me.pnlJogBtn.Controls.Add(Me.btnjogZdown)
    Me.pnlJogBtn.Controls.Add(Me.btnJogRight)
    Me.pnlJogBtn.Controls.Add(Me.lblStepSize)
    Me.pnlJogBtn.Controls.Add(Me.btnJogUp)
    Me.pnlJogBtn.Controls.Add(Me.btnJogLeft)
    Me.pnlJogBtn.Controls.Add(Me.btnjogZup)
    Me.pnlJogBtn.Location = New System.Drawing.Point(7, 42)
    Me.pnlJogBtn.Name = "pnlJogBtn"
    Me.pnlJogBtn.Size = New System.Drawing.Size(215, 149)
    Me.pnlJogBtn.TabIndex = 5
    '
    'nudJogStep
    '
    Me.nudJogStep.DecimalPlaces = 3
    Me.nudJogStep.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudJogStep.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
    Me.nudJogStep.Location = New System.Drawing.Point(134, 5)
    Me.nudJogStep.Margin = New System.Windows.Forms.Padding(2)
    Me.nudJogStep.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
    Me.nudJogStep.Name = "nudJogStep"
    Me.nudJogStep.Size = New System.Drawing.Size(59, 25)
    Me.nudJogStep.TabIndex = 2
    Me.nudJogStep.TabStop = False
    '
    'lblJogVel
    '
    Me.lblJogVel.AutoSize = True
    Me.lblJogVel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblJogVel.Location = New System.Drawing.Point(14, 6)
    Me.lblJogVel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.lblJogVel.Name = "lblJogVel"
    Me.lblJogVel.Size = New System.Drawing.Size(116, 17)
    Me.lblJogVel.TabIndex = 0
    Me.lblJogVel.Text = "JogVel (units/min)"
    '
    'nudJogVel
    '
    Me.nudJogVel.DecimalPlaces = 1
    Me.nudJogVel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudJogVel.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.nudJogVel.Location = New System.Drawing.Point(134, 5)
    Me.nudJogVel.Margin = New System.Windows.Forms.Padding(2)
    Me.nudJogVel.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
    Me.nudJogVel.Name = "nudJogVel"
    Me.nudJogVel.Size = New System.Drawing.Size(59, 25)
    Me.nudJogVel.TabIndex = 3
    '
    'btnJogDn
    '
    Me.btnJogDn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnJogDn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnJogDn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnJogDn.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnJogDn.Location = New System.Drawing.Point(61, 102)
    Me.btnJogDn.Margin = New System.Windows.Forms.Padding(2)
    Me.btnJogDn.Name = "btnJogDn"
    Me.btnJogDn.Size = New System.Drawing.Size(36, 36)
    Me.btnJogDn.TabIndex = 9
    Me.btnJogDn.TabStop = False
    Me.btnJogDn.Text = "-Y"
    Me.btnJogDn.UseVisualStyleBackColor = True
    '
    'btnjogZdown
    '
    Me.btnjogZdown.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnjogZdown.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnjogZdown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnjogZdown.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnjogZdown.Location = New System.Drawing.Point(157, 88)
    Me.btnjogZdown.Margin = New System.Windows.Forms.Padding(2)
    Me.btnjogZdown.Name = "btnjogZdown"
    Me.btnjogZdown.Size = New System.Drawing.Size(36, 36)
    Me.btnjogZdown.TabIndex = 8
    Me.btnjogZdown.TabStop = False
    Me.btnjogZdown.Text = "-Z"
    Me.btnjogZdown.UseVisualStyleBackColor = True
    '
    'btnJogRight
    '
    Me.btnJogRight.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnJogRight.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnJogRight.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnJogRight.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnJogRight.Location = New System.Drawing.Point(86, 64)
    Me.btnJogRight.Margin = New System.Windows.Forms.Padding(2)
    Me.btnJogRight.Name = "btnJogRight"
    Me.btnJogRight.Size = New System.Drawing.Size(36, 36)
    Me.btnJogRight.TabIndex = 7
    Me.btnJogRight.TabStop = False
    Me.btnJogRight.Text = "+X"
    Me.btnJogRight.UseVisualStyleBackColor = True
    '
    'lblStepSize
    '
    Me.lblStepSize.AutoSize = True
    Me.lblStepSize.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblStepSize.Location = New System.Drawing.Point(14, 6)
    Me.lblStepSize.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.lblStepSize.Name = "lblStepSize"
    Me.lblStepSize.Size = New System.Drawing.Size(104, 17)
    Me.lblStepSize.TabIndex = 1
    Me.lblStepSize.Text = "Step Size (units)"
    '
    'btnJogUp
    '
    Me.btnJogUp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnJogUp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnJogUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnJogUp.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnJogUp.Location = New System.Drawing.Point(62, 27)
    Me.btnJogUp.Margin = New System.Windows.Forms.Padding(2)
    Me.btnJogUp.Name = "btnJogUp"
    Me.btnJogUp.Size = New System.Drawing.Size(36, 36)
    Me.btnJogUp.TabIndex = 4
    Me.btnJogUp.TabStop = False
    Me.btnJogUp.Text = "+Y"
    Me.btnJogUp.UseVisualStyleBackColor = True
    '
    'btnJogLeft
    '
    Me.btnJogLeft.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnJogLeft.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnJogLeft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnJogLeft.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnJogLeft.Location = New System.Drawing.Point(39, 64)
    Me.btnJogLeft.Margin = New System.Windows.Forms.Padding(2)
    Me.btnJogLeft.Name = "btnJogLeft"
    Me.btnJogLeft.Size = New System.Drawing.Size(36, 36)
    Me.btnJogLeft.TabIndex = 6
    Me.btnJogLeft.TabStop = False
    Me.btnJogLeft.Text = "-X"
    Me.btnJogLeft.UseVisualStyleBackColor = True
    '
    'btnjogZup
    '
    Me.btnjogZup.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnjogZup.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnjogZup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnjogZup.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnjogZup.Location = New System.Drawing.Point(157, 39)
    Me.btnjogZup.Margin = New System.Windows.Forms.Padding(2)
    Me.btnjogZup.Name = "btnjogZup"
    Me.btnjogZup.Size = New System.Drawing.Size(36, 36)
    Me.btnjogZup.TabIndex = 5
    Me.btnjogZup.TabStop = False
    Me.btnjogZup.Text = "+Z"
    Me.btnjogZup.UseVisualStyleBackColor = True
    '
    'rbGoTo
    '
    Me.rbGoTo.AutoSize = True
    Me.rbGoTo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbGoTo.Location = New System.Drawing.Point(162, 22)
    Me.rbGoTo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.rbGoTo.Name = "rbGoTo"
    Me.rbGoTo.Size = New System.Drawing.Size(67, 17)
    Me.rbGoTo.TabIndex = 3
    Me.rbGoTo.Text = "Go To ..."
    Me.rbGoTo.UseVisualStyleBackColor = True
    '
    'gbWorkCoords
    '
    Me.gbWorkCoords.Controls.Add(Me.btnG59)
    Me.gbWorkCoords.Controls.Add(Me.btnG54)
    Me.gbWorkCoords.Controls.Add(Me.btnG55)
    Me.gbWorkCoords.Controls.Add(Me.btnG57)
    Me.gbWorkCoords.Controls.Add(Me.btnG58)
    Me.gbWorkCoords.Controls.Add(Me.btnG56)
    Me.gbWorkCoords.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbWorkCoords.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbWorkCoords.Location = New System.Drawing.Point(0, 143)
    Me.gbWorkCoords.Name = "gbWorkCoords"
    Me.gbWorkCoords.Size = New System.Drawing.Size(213, 114)
    Me.gbWorkCoords.TabIndex = 1
    Me.gbWorkCoords.TabStop = False
    Me.gbWorkCoords.Text = "WorkCoords"
    '
    'btnG59
    '
    Me.btnG59.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnG59.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnG59.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnG59.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnG59.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnG59.Location = New System.Drawing.Point(119, 78)
    Me.btnG59.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.btnG59.Name = "btnG59"
    Me.btnG59.Size = New System.Drawing.Size(94, 30)
    Me.btnG59.TabIndex = 5
    Me.btnG59.TabStop = False
    Me.btnG59.Text = "G59"
    Me.btnG59.UseVisualStyleBackColor = True
    '
    'btnG54
    '
    Me.btnG54.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnG54.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnG54.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnG54.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnG54.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnG54.Location = New System.Drawing.Point(21, 18)
    Me.btnG54.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.btnG54.Name = "btnG54"
    Me.btnG54.Size = New System.Drawing.Size(94, 30)
    Me.btnG54.TabIndex = 0
    Me.btnG54.TabStop = False
    Me.btnG54.Text = "G54"
    Me.btnG54.UseVisualStyleBackColor = True
    '
    'btnG55
    '
    Me.btnG55.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnG55.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnG55.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnG55.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnG55.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnG55.Location = New System.Drawing.Point(21, 48)
    Me.btnG55.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.btnG55.Name = "btnG55"
    Me.btnG55.Size = New System.Drawing.Size(94, 30)
    Me.btnG55.TabIndex = 2
    Me.btnG55.TabStop = False
    Me.btnG55.Text = "G55"
    Me.btnG55.UseVisualStyleBackColor = True
    '
    'btnG57
    '
    Me.btnG57.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnG57.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnG57.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnG57.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnG57.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnG57.Location = New System.Drawing.Point(119, 18)
    Me.btnG57.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.btnG57.Name = "btnG57"
    Me.btnG57.Size = New System.Drawing.Size(94, 30)
    Me.btnG57.TabIndex = 1
    Me.btnG57.TabStop = False
    Me.btnG57.Text = "G57"
    Me.btnG57.UseVisualStyleBackColor = True
    '
    'btnG58
    '
    Me.btnG58.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnG58.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnG58.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnG58.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnG58.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnG58.Location = New System.Drawing.Point(119, 48)
    Me.btnG58.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.btnG58.Name = "btnG58"
    Me.btnG58.Size = New System.Drawing.Size(94, 30)
    Me.btnG58.TabIndex = 3
    Me.btnG58.TabStop = False
    Me.btnG58.Text = "G58"
    Me.btnG58.UseVisualStyleBackColor = True
    '
    'btnG56
    '
    Me.btnG56.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnG56.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnG56.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnG56.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnG56.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnG56.Location = New System.Drawing.Point(21, 78)
    Me.btnG56.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
    Me.btnG56.Name = "btnG56"
    Me.btnG56.Size = New System.Drawing.Size(94, 30)
    Me.btnG56.TabIndex = 4
    Me.btnG56.TabStop = False
    Me.btnG56.Text = "G56"
    Me.btnG56.UseVisualStyleBackColor = True
    '
    'gbAxisDRO
    '
    Me.gbAxisDRO.BackColor = System.Drawing.SystemColors.Window
    Me.gbAxisDRO.Controls.Add(Me.btnZZero)
    Me.gbAxisDRO.Controls.Add(Me.btnYZero)
    Me.gbAxisDRO.Controls.Add(Me.btnXZero)
    Me.gbAxisDRO.Controls.Add(Me.LabelZAxis)
    Me.gbAxisDRO.Controls.Add(Me.LabelYAxis)
    Me.gbAxisDRO.Controls.Add(Me.LabelXAxis)
    Me.gbAxisDRO.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbAxisDRO.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbAxisDRO.Location = New System.Drawing.Point(0, 0)
    Me.gbAxisDRO.Name = "gbAxisDRO"
    Me.gbAxisDRO.Size = New System.Drawing.Size(213, 143)
    Me.gbAxisDRO.TabIndex = 0
    Me.gbAxisDRO.TabStop = False
    Me.gbAxisDRO.Text = "AXIS DROs"
    '
    'btnZZero
    '
    Me.btnZZero.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.btnZZero.BackgroundImage = CType(resources.GetObject("btnZZero.BackgroundImage"), System.Drawing.Image)
    Me.btnZZero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnZZero.FlatAppearance.BorderSize = 0
    Me.btnZZero.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnZZero.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnZZero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnZZero.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnZZero.Location = New System.Drawing.Point(12, 94)
    Me.btnZZero.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
    Me.btnZZero.Name = "btnZZero"
    Me.btnZZero.Size = New System.Drawing.Size(40, 37)
    Me.btnZZero.TabIndex = 4
    Me.btnZZero.TabStop = False
    Me.btnZZero.Text = " "
    Me.btnZZero.UseVisualStyleBackColor = False
    '
    'btnYZero
    '
    Me.btnYZero.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.btnYZero.BackgroundImage = CType(resources.GetObject("btnYZero.BackgroundImage"), System.Drawing.Image)
    Me.btnYZero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnYZero.FlatAppearance.BorderSize = 0
    Me.btnYZero.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnYZero.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnYZero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnYZero.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnYZero.Location = New System.Drawing.Point(12, 57)
    Me.btnYZero.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
    Me.btnYZero.Name = "btnYZero"
    Me.btnYZero.Size = New System.Drawing.Size(40, 37)
    Me.btnYZero.TabIndex = 2
    Me.btnYZero.TabStop = False
    Me.btnYZero.Text = " "
    Me.btnYZero.UseVisualStyleBackColor = False
    '
    'btnXZero
    '
    Me.btnXZero.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.btnXZero.BackgroundImage = CType(resources.GetObject("btnXZero.BackgroundImage"), System.Drawing.Image)
    Me.btnXZero.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnXZero.FlatAppearance.BorderSize = 0
    Me.btnXZero.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnXZero.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnXZero.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnXZero.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnXZero.Location = New System.Drawing.Point(12, 20)
    Me.btnXZero.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
    Me.btnXZero.Name = "btnXZero"
    Me.btnXZero.Size = New System.Drawing.Size(40, 37)
    Me.btnXZero.TabIndex = 0
    Me.btnXZero.TabStop = False
    Me.btnXZero.Text = " "
    Me.btnXZero.UseVisualStyleBackColor = False
    '
    'LabelZAxis
    '
    Me.LabelZAxis.AutoSize = True
    Me.LabelZAxis.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelZAxis.Location = New System.Drawing.Point(56, 96)
    Me.LabelZAxis.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.LabelZAxis.Name = "LabelZAxis"
    Me.LabelZAxis.Size = New System.Drawing.Size(102, 32)
    Me.LabelZAxis.TabIndex = 5
    Me.LabelZAxis.Text = "Label18"
    '
    'LabelYAxis
    '
    Me.LabelYAxis.AutoSize = True
    Me.LabelYAxis.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelYAxis.Location = New System.Drawing.Point(56, 59)
    Me.LabelYAxis.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.LabelYAxis.Name = "LabelYAxis"
    Me.LabelYAxis.Size = New System.Drawing.Size(102, 32)
    Me.LabelYAxis.TabIndex = 3
    Me.LabelYAxis.Text = "Label17"
    '
    'LabelXAxis
    '
    Me.LabelXAxis.AutoSize = True
    Me.LabelXAxis.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.LabelXAxis.Location = New System.Drawing.Point(56, 22)
    Me.LabelXAxis.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
    Me.LabelXAxis.Name = "LabelXAxis"
    Me.LabelXAxis.Size = New System.Drawing.Size(102, 32)
    Me.LabelXAxis.TabIndex = 1
    Me.LabelXAxis.Text = "Label16"
    '
    'btnHideRightPanel
    '
    Me.btnHideRightPanel.Dock = System.Windows.Forms.DockStyle.Right
    Me.btnHideRightPanel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.btnHideRightPanel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.btnHideRightPanel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnHideRightPanel.Location = New System.Drawing.Point(804, 2)
    Me.btnHideRightPanel.Name = "btnHideRightPanel"
    Me.btnHideRightPanel.Size = New System.Drawing.Size(18, 400)
    Me.btnHideRightPanel.TabIndex = 4
    Me.btnHideRightPanel.Text = ">>>>"
    Me.btnHideRightPanel.UseVisualStyleBackColor = True
    '
    'pnlCamera
    '
    Me.pnlCamera.AutoScroll = True
    Me.pnlCamera.Controls.Add(Me.gbMaskAdjust)
    Me.pnlCamera.Controls.Add(Me.gbSelectView)
    Me.pnlCamera.Controls.Add(Me.gbCamera)
    Me.pnlCamera.Dock = System.Windows.Forms.DockStyle.Left
    Me.pnlCamera.Location = New System.Drawing.Point(20, 2)
    Me.pnlCamera.Name = "pnlCamera"
    Me.pnlCamera.Size = New System.Drawing.Size(198, 400)
    Me.pnlCamera.TabIndex = 1
    '
    'gbMaskAdjust
    '
    Me.gbMaskAdjust.Controls.Add(Me.lblMaskHeightRad)
    Me.gbMaskAdjust.Controls.Add(Me.lblMaskWidth)
    Me.gbMaskAdjust.Controls.Add(Me.nudMaskHeightRad)
    Me.gbMaskAdjust.Controls.Add(Me.lblMaskMaxAngleDelta)
    Me.gbMaskAdjust.Controls.Add(Me.nudDeltaMaskAngle)
    Me.gbMaskAdjust.Controls.Add(Me.nudRecMaskWidth)
    Me.gbMaskAdjust.Controls.Add(Me.rbRectMask)
    Me.gbMaskAdjust.Controls.Add(Me.rbRoundMask)
    Me.gbMaskAdjust.Controls.Add(Me.CheckBoxMasked)
    Me.gbMaskAdjust.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbMaskAdjust.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbMaskAdjust.Location = New System.Drawing.Point(0, 307)
    Me.gbMaskAdjust.Name = "gbMaskAdjust"
    Me.gbMaskAdjust.Size = New System.Drawing.Size(181, 210)
    Me.gbMaskAdjust.TabIndex = 2
    Me.gbMaskAdjust.TabStop = False
    Me.gbMaskAdjust.Text = "Mask Adjustments"
    '
    'lblMaskHeightRad
    '
    Me.lblMaskHeightRad.AutoSize = True
    Me.lblMaskHeightRad.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMaskHeightRad.Location = New System.Drawing.Point(80, 83)
    Me.lblMaskHeightRad.Name = "lblMaskHeightRad"
    Me.lblMaskHeightRad.Size = New System.Drawing.Size(66, 13)
    Me.lblMaskHeightRad.TabIndex = 4
    Me.lblMaskHeightRad.Text = "Height/Rad"
    '
    'lblMaskWidth
    '
    Me.lblMaskWidth.AutoSize = True
    Me.lblMaskWidth.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMaskWidth.Location = New System.Drawing.Point(81, 109)
    Me.lblMaskWidth.Name = "lblMaskWidth"
    Me.lblMaskWidth.Size = New System.Drawing.Size(39, 13)
    Me.lblMaskWidth.TabIndex = 6
    Me.lblMaskWidth.Text = "Width"
    '
    'nudMaskHeightRad
    '
    Me.nudMaskHeightRad.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudMaskHeightRad.Location = New System.Drawing.Point(23, 80)
    Me.nudMaskHeightRad.Margin = New System.Windows.Forms.Padding(2)
    Me.nudMaskHeightRad.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
    Me.nudMaskHeightRad.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
    Me.nudMaskHeightRad.Name = "nudMaskHeightRad"
    Me.nudMaskHeightRad.Size = New System.Drawing.Size(52, 22)
    Me.nudMaskHeightRad.TabIndex = 3
    Me.nudMaskHeightRad.TabStop = False
    Me.nudMaskHeightRad.Value = New Decimal(New Integer() {40, 0, 0, 0})
    '
    'lblMaskMaxAngleDelta
    '
    Me.lblMaskMaxAngleDelta.AutoSize = True
    Me.lblMaskMaxAngleDelta.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblMaskMaxAngleDelta.Location = New System.Drawing.Point(38, 166)
    Me.lblMaskMaxAngleDelta.Name = "lblMaskMaxAngleDelta"
    Me.lblMaskMaxAngleDelta.Size = New System.Drawing.Size(137, 39)
    Me.lblMaskMaxAngleDelta.TabIndex = 8
    Me.lblMaskMaxAngleDelta.Text = "Mask Max Angle Delta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(maximum angle change" & Global.Microsoft.VisualBasic.ChrW( _
        13) & Global.Microsoft.VisualBasic.ChrW(10) & " allowed per video frame)"
    Me.lblMaskMaxAngleDelta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'nudDeltaMaskAngle
    '
    Me.nudDeltaMaskAngle.DecimalPlaces = 1
    Me.nudDeltaMaskAngle.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudDeltaMaskAngle.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
    Me.nudDeltaMaskAngle.Location = New System.Drawing.Point(6, 142)
    Me.nudDeltaMaskAngle.Margin = New System.Windows.Forms.Padding(2)
    Me.nudDeltaMaskAngle.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
    Me.nudDeltaMaskAngle.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.nudDeltaMaskAngle.Name = "nudDeltaMaskAngle"
    Me.nudDeltaMaskAngle.Size = New System.Drawing.Size(52, 22)
    Me.nudDeltaMaskAngle.TabIndex = 7
    Me.nudDeltaMaskAngle.TabStop = False
    Me.nudDeltaMaskAngle.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'nudRecMaskWidth
    '
    Me.nudRecMaskWidth.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.nudRecMaskWidth.Location = New System.Drawing.Point(24, 106)
    Me.nudRecMaskWidth.Margin = New System.Windows.Forms.Padding(2)
    Me.nudRecMaskWidth.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
    Me.nudRecMaskWidth.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
    Me.nudRecMaskWidth.Name = "nudRecMaskWidth"
    Me.nudRecMaskWidth.Size = New System.Drawing.Size(52, 22)
    Me.nudRecMaskWidth.TabIndex = 5
    Me.nudRecMaskWidth.TabStop = False
    Me.nudRecMaskWidth.Value = New Decimal(New Integer() {40, 0, 0, 0})
    '
    'rbRectMask
    '
    Me.rbRectMask.AutoSize = True
    Me.rbRectMask.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbRectMask.Location = New System.Drawing.Point(23, 59)
    Me.rbRectMask.Margin = New System.Windows.Forms.Padding(2)
    Me.rbRectMask.Name = "rbRectMask"
    Me.rbRectMask.Size = New System.Drawing.Size(106, 17)
    Me.rbRectMask.TabIndex = 2
    Me.rbRectMask.Text = "Rectangle Mask"
    Me.rbRectMask.UseVisualStyleBackColor = True
    '
    'rbRoundMask
    '
    Me.rbRoundMask.AutoSize = True
    Me.rbRoundMask.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbRoundMask.Location = New System.Drawing.Point(23, 41)
    Me.rbRoundMask.Margin = New System.Windows.Forms.Padding(2)
    Me.rbRoundMask.Name = "rbRoundMask"
    Me.rbRoundMask.Size = New System.Drawing.Size(90, 17)
    Me.rbRoundMask.TabIndex = 1
    Me.rbRoundMask.Text = "Round Mask"
    Me.rbRoundMask.UseVisualStyleBackColor = True
    '
    'CheckBoxMasked
    '
    Me.CheckBoxMasked.AutoSize = True
    Me.CheckBoxMasked.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CheckBoxMasked.Location = New System.Drawing.Point(20, 19)
    Me.CheckBoxMasked.Margin = New System.Windows.Forms.Padding(2)
    Me.CheckBoxMasked.Name = "CheckBoxMasked"
    Me.CheckBoxMasked.Size = New System.Drawing.Size(72, 17)
    Me.CheckBoxMasked.TabIndex = 0
    Me.CheckBoxMasked.TabStop = False
    Me.CheckBoxMasked.Text = "Mask On"
    Me.CheckBoxMasked.UseVisualStyleBackColor = True
    '
    'gbSelectView
    '
    Me.gbSelectView.Controls.Add(Me.flpSelectView)
    Me.gbSelectView.Dock = System.Windows.Forms.DockStyle.Top
    Me.gbSelectView.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbSelectView.Location = New System.Drawing.Point(0, 123)
    Me.gbSelectView.Margin = New System.Windows.Forms.Padding(2)
    Me.gbSelectView.Name = "gbSelectView"
    Me.gbSelectView.Padding = New System.Windows.Forms.Padding(2)
    Me.gbSelectView.Size = New System.Drawing.Size(181, 241)
    Me.gbSelectView.TabIndex = 1
    Me.gbSelectView.TabStop = False
    Me.gbSelectView.Text = "Select View"
    '
    'flpSelectView
    '
    Me.flpSelectView.AutoSize = True
    Me.flpSelectView.Controls.Add(Me.rb_Capture)
    Me.flpSelectView.Controls.Add(Me.rb_masked)
    Me.flpSelectView.Controls.Add(Me.rb_Canny)
    Me.flpSelectView.Controls.Add(Me.rbGrayBlur)
    Me.flpSelectView.Controls.Add(Me.rbHSVorig)
    Me.flpSelectView.Controls.Add(Me.rbHSVthresh)
    Me.flpSelectView.Controls.Add(Me.rb_CompOutput)
    Me.flpSelectView.Controls.Add(Me.rbMulti)
    Me.flpSelectView.Dock = System.Windows.Forms.DockStyle.Fill
    Me.flpSelectView.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
    Me.flpSelectView.Location = New System.Drawing.Point(2, 21)
    Me.flpSelectView.Name = "flpSelectView"
    Me.flpSelectView.Size = New System.Drawing.Size(177, 217)
    Me.flpSelectView.TabIndex = 0
    Me.flpSelectView.WrapContents = False
    '
    'rb_Capture
    '
    Me.rb_Capture.AutoSize = True
    Me.rb_Capture.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rb_Capture.Location = New System.Drawing.Point(2, 2)
    Me.rb_Capture.Margin = New System.Windows.Forms.Padding(2)
    Me.rb_Capture.Name = "rb_Capture"
    Me.rb_Capture.Size = New System.Drawing.Size(109, 19)
    Me.rb_Capture.TabIndex = 0
    Me.rb_Capture.Text = "Camera Capture"
    Me.rb_Capture.UseVisualStyleBackColor = True
    '
    'rb_masked
    '
    Me.rb_masked.AutoSize = True
    Me.rb_masked.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rb_masked.Location = New System.Drawing.Point(2, 25)
    Me.rb_masked.Margin = New System.Windows.Forms.Padding(2)
    Me.rb_masked.Name = "rb_masked"
    Me.rb_masked.Size = New System.Drawing.Size(81, 19)
    Me.rb_masked.TabIndex = 1
    Me.rb_masked.Text = "Mask Only"
    Me.rb_masked.UseVisualStyleBackColor = True
    '
    'rb_Canny
    '
    Me.rb_Canny.AutoSize = True
    Me.rb_Canny.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rb_Canny.Location = New System.Drawing.Point(2, 48)
    Me.rb_Canny.Margin = New System.Windows.Forms.Padding(2)
    Me.rb_Canny.Name = "rb_Canny"
    Me.rb_Canny.Size = New System.Drawing.Size(100, 19)
    Me.rb_Canny.TabIndex = 2
    Me.rb_Canny.Text = "Edges (Canny)"
    Me.rb_Canny.UseVisualStyleBackColor = True
    '
    'rbGrayBlur
    '
    Me.rbGrayBlur.AutoSize = True
    Me.rbGrayBlur.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbGrayBlur.Location = New System.Drawing.Point(2, 71)
    Me.rbGrayBlur.Margin = New System.Windows.Forms.Padding(2)
    Me.rbGrayBlur.Name = "rbGrayBlur"
    Me.rbGrayBlur.Size = New System.Drawing.Size(98, 19)
    Me.rbGrayBlur.TabIndex = 3
    Me.rbGrayBlur.Text = "Gray / Blurred"
    Me.rbGrayBlur.UseVisualStyleBackColor = True
    '
    'rbHSVorig
    '
    Me.rbHSVorig.AutoSize = True
    Me.rbHSVorig.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbHSVorig.Location = New System.Drawing.Point(2, 94)
    Me.rbHSVorig.Margin = New System.Windows.Forms.Padding(2)
    Me.rbHSVorig.Name = "rbHSVorig"
    Me.rbHSVorig.Size = New System.Drawing.Size(94, 19)
    Me.rbHSVorig.TabIndex = 4
    Me.rbHSVorig.Text = "HSV Original"
    Me.rbHSVorig.UseVisualStyleBackColor = True
    '
    'rbHSVthresh
    '
    Me.rbHSVthresh.AutoSize = True
    Me.rbHSVthresh.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbHSVthresh.Location = New System.Drawing.Point(2, 117)
    Me.rbHSVthresh.Margin = New System.Windows.Forms.Padding(2)
    Me.rbHSVthresh.Name = "rbHSVthresh"
    Me.rbHSVthresh.Size = New System.Drawing.Size(105, 19)
    Me.rbHSVthresh.TabIndex = 5
    Me.rbHSVthresh.Text = "HSV Threshold"
    Me.rbHSVthresh.UseVisualStyleBackColor = True
    '
    'rb_CompOutput
    '
    Me.rb_CompOutput.AutoSize = True
    Me.rb_CompOutput.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rb_CompOutput.Location = New System.Drawing.Point(2, 140)
    Me.rb_CompOutput.Margin = New System.Windows.Forms.Padding(2)
    Me.rb_CompOutput.Name = "rb_CompOutput"
    Me.rb_CompOutput.Size = New System.Drawing.Size(123, 19)
    
    End Sub

End Class
End Namespace
