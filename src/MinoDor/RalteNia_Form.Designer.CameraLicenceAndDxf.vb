Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RalteNia_Form))
        Me.rb_CompOutput.TabIndex = 6
        Me.rb_CompOutput.Text = "Composite Output"
        Me.rb_CompOutput.UseVisualStyleBackColor = True
        '
        'rbMulti
        '
        Me.rbMulti.AutoSize = True
        Me.rbMulti.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbMulti.Location = New System.Drawing.Point(129, 2)
        Me.rbMulti.Margin = New System.Windows.Forms.Padding(2)
        Me.rbMulti.Name = "rbMulti"
        Me.rbMulti.Size = New System.Drawing.Size(98, 19)
        Me.rbMulti.TabIndex = 7
        Me.rbMulti.Text = "Multiple View"
        Me.rbMulti.UseVisualStyleBackColor = True
        '
        'gbCamera
        '
        Me.gbCamera.Controls.Add(Me.btnFlipV)
        Me.gbCamera.Controls.Add(Me.btnFlipH)
        Me.gbCamera.Controls.Add(Me.btnRefreshCam)
        Me.gbCamera.Controls.Add(Me.cbCamIndex)
        Me.gbCamera.Controls.Add(Me.cbHsvCheckBox)
        Me.gbCamera.Controls.Add(Me.btnStopCamera)
        Me.gbCamera.Controls.Add(Me.btnStartCamera)
        Me.gbCamera.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbCamera.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCamera.Location = New System.Drawing.Point(0, 0)
        Me.gbCamera.Name = "gbCamera"
        Me.gbCamera.Size = New System.Drawing.Size(181, 123)
        Me.gbCamera.TabIndex = 0
        Me.gbCamera.TabStop = False
        Me.gbCamera.Text = "Camera"
        '
        'btnFlipV
        '
        Me.btnFlipV.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlipV.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnFlipV.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFlipV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFlipV.Location = New System.Drawing.Point(93, 42)
        Me.btnFlipV.Name = "btnFlipV"
        Me.btnFlipV.Size = New System.Drawing.Size(79, 21)
        Me.btnFlipV.TabIndex = 4
        Me.btnFlipV.TabStop = False
        Me.btnFlipV.Text = "Flip Vertical"
        Me.btnFlipV.UseVisualStyleBackColor = True
        '
        'btnFlipH
        '
        Me.btnFlipH.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlipH.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnFlipH.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFlipH.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFlipH.Location = New System.Drawing.Point(93, 64)
        Me.btnFlipH.Name = "btnFlipH"
        Me.btnFlipH.Size = New System.Drawing.Size(79, 21)
        Me.btnFlipH.TabIndex = 5
        Me.btnFlipH.TabStop = False
        Me.btnFlipH.Text = "Flip Horizontal"
        Me.btnFlipH.UseVisualStyleBackColor = True
        '
        'btnRefreshCam
        '
        Me.btnRefreshCam.BackgroundImage = My.Resources.Resources.viewrotate_32
        Me.btnRefreshCam.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRefreshCam.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshCam.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnRefreshCam.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRefreshCam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshCam.Location = New System.Drawing.Point(6, 16)
        Me.btnRefreshCam.Name = "btnRefreshCam"
        Me.btnRefreshCam.Size = New System.Drawing.Size(24, 24)
        Me.btnRefreshCam.TabIndex = 0
        Me.btnRefreshCam.TabStop = False
        Me.btnRefreshCam.UseVisualStyleBackColor = True
        '
        'cbCamIndex
        '
        Me.cbCamIndex.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCamIndex.FormattingEnabled = True
        Me.cbCamIndex.Location = New System.Drawing.Point(35, 17)
        Me.cbCamIndex.Margin = New System.Windows.Forms.Padding(2)
        Me.cbCamIndex.Name = "cbCamIndex"
        Me.cbCamIndex.Size = New System.Drawing.Size(137, 21)
        Me.cbCamIndex.TabIndex = 1
        Me.cbCamIndex.TabStop = False
        '
        'cbHsvCheckBox
        '
        Me.cbHsvCheckBox.AutoSize = True
        Me.cbHsvCheckBox.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbHsvCheckBox.Location = New System.Drawing.Point(24, 87)
        Me.cbHsvCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.cbHsvCheckBox.Name = "cbHsvCheckBox"
        Me.cbHsvCheckBox.Size = New System.Drawing.Size(136, 30)
        Me.cbHsvCheckBox.TabIndex = 6
        Me.cbHsvCheckBox.Text = "Use HSV Color for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Edges and Detections"
        Me.cbHsvCheckBox.UseVisualStyleBackColor = True
        '
        'btnStopCamera
        '
        Me.btnStopCamera.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStopCamera.Image = My.Resources.Resources.stopplayer_32
        Me.btnStopCamera.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnStopCamera.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnStopCamera.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStopCamera.Location = New System.Drawing.Point(49, 44)
        Me.btnStopCamera.Name = "btnStopCamera"
        Me.btnStopCamera.Size = New System.Drawing.Size(40, 40)
        Me.btnStopCamera.TabIndex = 3
        Me.btnStopCamera.TabStop = False
        Me.btnStopCamera.UseVisualStyleBackColor = True
        '
        'btnStartCamera
        '
        Me.btnStartCamera.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartCamera.Image = My.Resources.Resources.startplayer_32
        Me.btnStartCamera.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnStartCamera.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnStartCamera.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartCamera.Location = New System.Drawing.Point(6, 44)
        Me.btnStartCamera.Name = "btnStartCamera"
        Me.btnStartCamera.Size = New System.Drawing.Size(40, 40)
        Me.btnStartCamera.TabIndex = 2
        Me.btnStartCamera.TabStop = False
        Me.btnStartCamera.UseVisualStyleBackColor = True
        '
        'btnLeftPanelHide
        '
        Me.btnLeftPanelHide.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLeftPanelHide.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnLeftPanelHide.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnLeftPanelHide.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLeftPanelHide.Location = New System.Drawing.Point(2, 2)
        Me.btnLeftPanelHide.Name = "btnLeftPanelHide"
        Me.btnLeftPanelHide.Size = New System.Drawing.Size(18, 400)
        Me.btnLeftPanelHide.TabIndex = 0
        Me.btnLeftPanelHide.Text = "<<<<"
        Me.btnLeftPanelHide.UseVisualStyleBackColor = True
        '
        'aboutTab
        '
        Me.aboutTab.BackColor = System.Drawing.Color.White
        Me.aboutTab.Controls.Add(Me.btnVersionCheck)
        Me.aboutTab.Controls.Add(Me.btnHELP)
        Me.aboutTab.Controls.Add(Me.rtbAboutPlugin)
        Me.aboutTab.Controls.Add(Me.picAboutImage)
        Me.aboutTab.Controls.Add(Me.gbUccncInfo)
        Me.aboutTab.Controls.Add(Me.gbLicenseKey)
        Me.aboutTab.Controls.Add(Me.gbLicenseStatus)
        Me.aboutTab.Controls.Add(Me.lblAppVersion)
        Me.aboutTab.Controls.Add(Me.lnkWebsite)
        Me.aboutTab.Controls.Add(Me.picLogo)
        Me.aboutTab.Controls.Add(Me.lnkEmail)
        Me.aboutTab.Location = New System.Drawing.Point(4, 28)
        Me.aboutTab.Name = "aboutTab"
        Me.aboutTab.Padding = New System.Windows.Forms.Padding(3)
        Me.aboutTab.Size = New System.Drawing.Size(824, 404)
        Me.aboutTab.TabIndex = 2
        Me.aboutTab.Text = "About"
        '
        'btnVersionCheck
        '
        Me.btnVersionCheck.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnVersionCheck.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnVersionCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVersionCheck.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVersionCheck.Image = My.Resources.Resources.website_32
        Me.btnVersionCheck.Location = New System.Drawing.Point(220, 189)
        Me.btnVersionCheck.Name = "btnVersionCheck"
        Me.btnVersionCheck.Size = New System.Drawing.Size(134, 51)
        Me.btnVersionCheck.TabIndex = 8
        Me.btnVersionCheck.Text = "Check Online for New Version"
        Me.btnVersionCheck.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnVersionCheck.UseVisualStyleBackColor = True
        '
        'btnHELP
        '
        Me.btnHELP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnHELP.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnHELP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHELP.Image = My.Resources.Resources.help_32
        Me.btnHELP.Location = New System.Drawing.Point(220, 256)
        Me.btnHELP.Name = "btnHELP"
        Me.btnHELP.Size = New System.Drawing.Size(134, 51)
        Me.btnHELP.TabIndex = 9
        Me.btnHELP.Text = "Open Help File"
        Me.btnHELP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHELP.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnHELP.UseVisualStyleBackColor = True
        '
        'rtbAboutPlugin
        '
        Me.rtbAboutPlugin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rtbAboutPlugin.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbAboutPlugin.Location = New System.Drawing.Point(8, 189)
        Me.rtbAboutPlugin.Name = "rtbAboutPlugin"
        Me.rtbAboutPlugin.ReadOnly = True
        Me.rtbAboutPlugin.Size = New System.Drawing.Size(185, 209)
        Me.rtbAboutPlugin.TabIndex = 7
        Me.rtbAboutPlugin.Text = resources.GetString("rtbAboutPlugin.Text")
        '
        'picAboutImage
        '
        Me.picAboutImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picAboutImage.Image = CType(resources.GetObject("picAboutImage.Image"), System.Drawing.Image)
        Me.picAboutImage.InitialImage = CType(resources.GetObject("picAboutImage.InitialImage"), System.Drawing.Image)
        Me.picAboutImage.Location = New System.Drawing.Point(19, 16)
        Me.picAboutImage.Name = "picAboutImage"
        Me.picAboutImage.Size = New System.Drawing.Size(161, 147)
        Me.picAboutImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAboutImage.TabIndex = 0
        Me.picAboutImage.TabStop = False
        '
        'gbUccncInfo
        '
        Me.gbUccncInfo.Controls.Add(Me.lblUser)
        Me.gbUccncInfo.Controls.Add(Me.lblSerialNum)
        Me.gbUccncInfo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbUccncInfo.Location = New System.Drawing.Point(394, 16)
        Me.gbUccncInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.gbUccncInfo.Name = "gbUccncInfo"
        Me.gbUccncInfo.Padding = New System.Windows.Forms.Padding(2)
        Me.gbUccncInfo.Size = New System.Drawing.Size(362, 62)
        Me.gbUccncInfo.TabIndex = 2
        Me.gbUccncInfo.TabStop = False
        Me.gbUccncInfo.Text = "UCCNC Information"
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.Location = New System.Drawing.Point(19, 18)
        Me.lblUser.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(77, 15)
        Me.lblUser.TabIndex = 0
        Me.lblUser.Text = "Licensed To:"
        '
        'lblSerialNum
        '
        Me.lblSerialNum.AutoSize = True
        Me.lblSerialNum.Location = New System.Drawing.Point(19, 37)
        Me.lblSerialNum.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSerialNum.Name = "lblSerialNum"
        Me.lblSerialNum.Size = New System.Drawing.Size(90, 15)
        Me.lblSerialNum.TabIndex = 1
        Me.lblSerialNum.Text = "Serial Number:"
        '
        'gbLicenseKey
        '
        Me.gbLicenseKey.Controls.Add(Me.lnkCopyToClipboard)
        Me.gbLicenseKey.Controls.Add(Me.lblVKStatus)
        Me.gbLicenseKey.Controls.Add(Me.btnValidateKey)
        Me.gbLicenseKey.Controls.Add(Me.txtKeyToValidate)
        Me.gbLicenseKey.Controls.Add(Me.lnkRequestLicense)
        Me.gbLicenseKey.Controls.Add(Me.lblPasskey)
        Me.gbLicenseKey.Controls.Add(Me.txtVKClientName)
        Me.gbLicenseKey.Controls.Add(Me.lblLicensedTo)
        Me.gbLicenseKey.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLicenseKey.Location = New System.Drawing.Point(394, 84)
        Me.gbLicenseKey.Name = "gbLicenseKey"
        Me.gbLicenseKey.Size = New System.Drawing.Size(362, 184)
        Me.gbLicenseKey.TabIndex = 3
        Me.gbLicenseKey.TabStop = False
        Me.gbLicenseKey.Text = "Validate License Key"
        '
        'lnkCopyToClipboard
        '
        Me.lnkCopyToClipboard.AutoSize = True
        Me.lnkCopyToClipboard.Location = New System.Drawing.Point(86, 49)
        Me.lnkCopyToClipboard.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lnkCopyToClipboard.Name = "lnkCopyToClipboard"
        Me.lnkCopyToClipboard.Size = New System.Drawing.Size(107, 15)
        Me.lnkCopyToClipboard.TabIndex = 2
        Me.lnkCopyToClipboard.TabStop = True
        Me.lnkCopyToClipboard.Text = "Copy To Clipboard"
        '
        'lblVKStatus
        '
        Me.lblVKStatus.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.lblVKStatus.Location = New System.Drawing.Point(146, 130)
        Me.lblVKStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblVKStatus.Name = "lblVKStatus"
        Me.lblVKStatus.Size = New System.Drawing.Size(200, 47)
        Me.lblVKStatus.TabIndex = 7
        Me.lblVKStatus.Text = "Status"
        Me.lblVKStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnValidateKey
        '
        Me.btnValidateKey.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnValidateKey.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnValidateKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnValidateKey.Location = New System.Drawing.Point(8, 130)
        Me.btnValidateKey.Margin = New System.Windows.Forms.Padding(2)
        Me.btnValidateKey.Name = "btnValidateKey"
        Me.btnValidateKey.Size = New System.Drawing.Size(130, 47)
        Me.btnValidateKey.TabIndex = 6
        Me.btnValidateKey.Text = "Validate License Key"
        Me.btnValidateKey.UseVisualStyleBackColor = True
        '
        'txtKeyToValidate
        '
        Me.txtKeyToValidate.Location = New System.Drawing.Point(88, 102)
        Me.txtKeyToValidate.Margin = New System.Windows.Forms.Padding(2)
        Me.txtKeyToValidate.Name = "txtKeyToValidate"
        Me.txtKeyToValidate.Size = New System.Drawing.Size(259, 21)
        Me.txtKeyToValidate.TabIndex = 5
        '
        'lnkRequestLicense
        '
        Me.lnkRequestLicense.AutoSize = True
        Me.lnkRequestLicense.Location = New System.Drawing.Point(210, 49)
        Me.lnkRequestLicense.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lnkRequestLicense.Name = "lnkRequestLicense"
        Me.lnkRequestLicense.Size = New System.Drawing.Size(144, 15)
        Me.lnkRequestLicense.TabIndex = 3
        Me.lnkRequestLicense.TabStop = True
        Me.lnkRequestLicense.Text = "Request license by email"
        '
        'lblPasskey
        '
        Me.lblPasskey.AutoSize = True
        Me.lblPasskey.Location = New System.Drawing.Point(6, 105)
        Me.lblPasskey.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPasskey.Name = "lblPasskey"
        Me.lblPasskey.Size = New System.Drawing.Size(52, 15)
        Me.lblPasskey.TabIndex = 4
        Me.lblPasskey.Text = "Passkey"
        '
        'txtVKClientName
        '
        Me.txtVKClientName.Location = New System.Drawing.Point(88, 21)
        Me.txtVKClientName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtVKClientName.Name = "txtVKClientName"
        Me.txtVKClientName.Size = New System.Drawing.Size(259, 21)
        Me.txtVKClientName.TabIndex = 1
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.AutoSize = True
        Me.lblLicensedTo.Location = New System.Drawing.Point(6, 24)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.Size = New System.Drawing.Size(70, 15)
        Me.lblLicensedTo.TabIndex = 0
        Me.lblLicensedTo.Text = "SN_Lic. To:"
        '
        'gbLicenseStatus
        '
        Me.gbLicenseStatus.Controls.Add(Me.lblApplicationStatus)
        Me.gbLicenseStatus.Controls.Add(Me.btnApplicationStatus)
        Me.gbLicenseStatus.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLicenseStatus.Location = New System.Drawing.Point(394, 281)
        Me.gbLicenseStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.gbLicenseStatus.Name = "gbLicenseStatus"
        Me.gbLicenseStatus.Padding = New System.Windows.Forms.Padding(2)
        Me.gbLicenseStatus.Size = New System.Drawing.Size(362, 81)
        Me.gbLicenseStatus.TabIndex = 10
        Me.gbLicenseStatus.TabStop = False
        Me.gbLicenseStatus.Text = "Application License status"
        '
        'lblApplicationStatus
        '
        Me.lblApplicationStatus.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.lblApplicationStatus.Location = New System.Drawing.Point(146, 23)
        Me.lblApplicationStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblApplicationStatus.Name = "lblApplicationStatus"
        Me.lblApplicationStatus.Size = New System.Drawing.Size(200, 47)
        Me.lblApplicationStatus.TabIndex = 1
        Me.lblApplicationStatus.Text = "Status"
        Me.lblApplicationStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnApplicationStatus
        '
        Me.btnApplicationStatus.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnApplicationStatus.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnApplicationStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApplicationStatus.Location = New System.Drawing.Point(8, 23)
        Me.btnApplicationStatus.Margin = New System.Windows.Forms.Padding(2)
        Me.btnApplicationStatus.Name = "btnApplicationStatus"
        Me.btnApplicationStatus.Size = New System.Drawing.Size(130, 47)
        Me.btnApplicationStatus.TabIndex = 0
        Me.btnApplicationStatus.Text = "Check License Status"
        Me.btnApplicationStatus.UseVisualStyleBackColor = True
        '
        'lblAppVersion
        '
        Me.lblAppVersion.AutoSize = True
        Me.lblAppVersion.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAppVersion.Location = New System.Drawing.Point(16, 166)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(130, 16)
        Me.lblAppVersion.TabIndex = 6
        Me.lblAppVersion.Text = "Plugin Version: 1.000"
        Me.lblAppVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lnkWebsite
        '
        Me.lnkWebsite.AutoSize = True
        Me.lnkWebsite.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkWebsite.Location = New System.Drawing.Point(217, 134)
        Me.lnkWebsite.Name = "lnkWebsite"
        Me.lnkWebsite.Size = New System.Drawing.Size(119, 16)
        Me.lnkWebsite.TabIndex = 5
        Me.lnkWebsite.TabStop = True
        Me.lnkWebsite.Text = "www.plugin-vendor.example"
        '
        'picLogo
        '
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picLogo.ErrorImage = CType(resources.GetObject("picLogo.ErrorImage"), System.Drawing.Image)
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.InitialImage = CType(resources.GetObject("picLogo.InitialImage"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(191, 18)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(146, 89)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 1
        Me.picLogo.TabStop = False
        '
        'lnkEmail
        '
        Me.lnkEmail.AutoSize = True
        Me.lnkEmail.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkEmail.Location = New System.Drawing.Point(188, 110)
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Size = New System.Drawing.Size(148, 16)
        Me.lnkEmail.TabIndex = 4
        Me.lnkEmail.TabStop = True
        Me.lnkEmail.Tag = "mailto:support@plugin-vendor.example"
        Me.lnkEmail.Text = "support@plugin-vendor.example"
        '
        'gbDetectorSelector
        '
        Me.gbDetectorSelector.Controls.Add(Me.cbAutoStopTarget)
        Me.gbDetectorSelector.Controls.Add(Me.cbContourDetect)
        Me.gbDetectorSelector.Controls.Add(Me.cbCircleDetect)
        Me.gbDetectorSelector.Controls.Add(Me.cbIntersections)
        Me.gbDetectorSelector.Controls.Add(Me.cbLineDetect)
        Me.gbDetectorSelector.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbDetectorSelector.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDetectorSelector.Location = New System.Drawing.Point(0, 0)
        Me.gbDetectorSelector.Margin = New System.Windows.Forms.Padding(2)
        Me.gbDetectorSelector.Name = "gbDetectorSelector"
        Me.gbDetectorSelector.Padding = New System.Windows.Forms.Padding(2)
        Me.gbDetectorSelector.Size = New System.Drawing.Size(362, 114)
        Me.gbDetectorSelector.TabIndex = 0
        Me.gbDetectorSelector.TabStop = False
        Me.gbDetectorSelector.Text = "Select Image Detector for Targeting:"
        '
        'cbAutoStopTarget
        '
        Me.cbAutoStopTarget.AutoSize = True
        Me.cbAutoStopTarget.Location = New System.Drawing.Point(8, 82)
        Me.cbAutoStopTarget.Name = "cbAutoStopTarget"
        Me.cbAutoStopTarget.Size = New System.Drawing.Size(198, 23)
        Me.cbAutoStopTarget.TabIndex = 4
        Me.cbAutoStopTarget.Text = "Auto Stop When Target Hit"
        Me.cbAutoStopTarget.UseVisualStyleBackColor = True
        '
        'cbContourDetect
        '
        Me.cbContourDetect.AutoSize = True
        Me.cbContourDetect.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbContourDetect.Location = New System.Drawing.Point(226, 19)
        Me.cbContourDetect.Margin = New System.Windows.Forms.Padding(2)
        Me.cbContourDetect.Name = "cbContourDetect"
        Me.cbContourDetect.Size = New System.Drawing.Size(134, 38)
        Me.cbContourDetect.TabIndex = 2
        Me.cbContourDetect.TabStop = False
        Me.cbContourDetect.Text = "Contours " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(enclosed shapes)"
        Me.cbContourDetect.UseVisualStyleBackColor = True
        '
        'cbCircleDetect
        '
        Me.cbCircleDetect.AutoSize = True
        Me.cbCircleDetect.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCircleDetect.Location = New System.Drawing.Point(139, 26)
        Me.cbCircleDetect.Margin = New System.Windows.Forms.Padding(2)
        Me.cbCircleDetect.Name = "cbCircleDetect"
        Me.cbCircleDetect.Size = New System.Drawing.Size(65, 21)
        Me.cbCircleDetect.TabIndex = 1
        Me.cbCircleDetect.TabStop = False
        Me.cbCircleDetect.Text = "Circles"
        Me.cbCircleDetect.UseVisualStyleBackColor = True
        '
        'cbIntersections
        '
        Me.cbIntersections.AutoSize = True
        Me.cbIntersections.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbIntersections.Location = New System.Drawing.Point(22, 50)
        Me.cbIntersections.Margin = New System.Windows.Forms.Padding(2)
        Me.cbIntersections.Name = "cbIntersections"
        Me.cbIntersections.Size = New System.Drawing.Size(92, 17)
        Me.cbIntersections.TabIndex = 3
        Me.cbIntersections.TabStop = False
        Me.cbIntersections.Text = "Intersections"
        Me.cbIntersections.UseVisualStyleBackColor = True
        '
        'cbLineDetect
        '
        Me.cbLineDetect.AutoSize = True
        Me.cbLineDetect.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLineDetect.Location = New System.Drawing.Point(6, 26)
        Me.cbLineDetect.Margin = New System.Windows.Forms.Padding(2)
        Me.cbLineDetect.Name = "cbLineDetect"
        Me.cbLineDetect.Size = New System.Drawing.Size(106, 21)
        Me.cbLineDetect.TabIndex = 0
        Me.cbLineDetect.TabStop = False
        Me.cbLineDetect.Text = "Lines / Edges"
        Me.cbLineDetect.UseVisualStyleBackColor = True
        '
        'SampleDIst_NumericUpDown
        '
        Me.SampleDIst_NumericUpDown.DecimalPlaces = 3
        Me.SampleDIst_NumericUpDown.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SampleDIst_NumericUpDown.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.SampleDIst_NumericUpDown.Location = New System.Drawing.Point(100, 21)
        Me.SampleDIst_NumericUpDown.Margin = New System.Windows.Forms.Padding(2)
        Me.SampleDIst_NumericUpDown.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
        Me.SampleDIst_NumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.SampleDIst_NumericUpDown.Name = "SampleDIst_NumericUpDown"
        Me.SampleDIst_NumericUpDown.Size = New System.Drawing.Size(60, 22)
        Me.SampleDIst_NumericUpDown.TabIndex = 1
        Me.SampleDIst_NumericUpDown.TabStop = False
        Me.SampleDIst_NumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'lblPointSampleDistance
        '
        Me.lblPointSampleDistance.AutoSize = True
        Me.lblPointSampleDistance.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPointSampleDistance.Location = New System.Drawing.Point(6, 17)
        Me.lblPointSampleDistance.Name = "lblPointSampleDistance"
        Me.lblPointSampleDistance.Size = New System.Drawing.Size(95, 26)
        Me.lblPointSampleDistance.TabIndex = 0
        Me.lblPointSampleDistance.Text = "Point Sample " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Distance (in/mm):"
        '
        'gbVelControl
        '
        Me.gbVelControl.Controls.Add(Me.lblRunStopHint)
        Me.gbVelControl.Controls.Add(Me.lblVelocity)
        Me.gbVelControl.Controls.Add(Me.VelLimit_NumericUpDown)
        Me.gbVelControl.Controls.Add(Me.btnRunStop)
        Me.gbVelControl.Dock = System.Windows.Forms.DockStyle.Left
        Me.gbVelControl.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbVelControl.Location = New System.Drawing.Point(362, 0)
        Me.gbVelControl.Name = "gbVelControl"
        Me.gbVelControl.Size = New System.Drawing.Size(267, 114)
        Me.gbVelControl.TabIndex = 1
        Me.gbVelControl.TabStop = False
        Me.gbVelControl.Text = "Velocity Control"
        '
        'lblRunStopHint
        '
        Me.lblRunStopHint.AutoSize = True
        Me.lblRunStopHint.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRunStopHint.Location = New System.Drawing.Point(140, 94)
        Me.lblRunStopHint.Name = "lblRunStopHint"
        Me.lblRunStopHint.Size = New System.Drawing.Size(121, 17)
        Me.lblRunStopHint.TabIndex = 3
        Me.lblRunStopHint.Text = "Run/Stop {spc bar}"
        '
        'lblVelocity
        '
        Me.lblVelocity.AutoSize = True
        Me.lblVelocity.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVelocity.Location = New System.Drawing.Point(7, 28)
        Me.lblVelocity.Name = "lblVelocity"
        Me.lblVelocity.Size = New System.Drawing.Size(68, 34)
        Me.lblVelocity.TabIndex = 1
        Me.lblVelocity.Text = "Velocity " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(unit/Min)"
        '
        'VelLimit_NumericUpDown
        '
        Me.VelLimit_NumericUpDown.DecimalPlaces = 1
        Me.VelLimit_NumericUpDown.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VelLimit_NumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.VelLimit_NumericUpDown.Location = New System.Drawing.Point(80, 29)
        Me.VelLimit_NumericUpDown.Margin = New System.Windows.Forms.Padding(2)
        Me.VelLimit_NumericUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.VelLimit_NumericUpDown.Name = "VelLimit_NumericUpDown"
        Me.VelLimit_NumericUpDown.Size = New System.Drawing.Size(56, 25)
        Me.VelLimit_NumericUpDown.TabIndex = 2
        Me.VelLimit_NumericUpDown.TabStop = False
        '
        'btnRunStop
        '
        Me.btnRunStop.BackgroundImage = My.Resources.Resources.joggingman_stop
        Me.btnRunStop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnRunStop.ForeColor = System.Drawing.Color.Black
        Me.btnRunStop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnRunStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnRunStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRunStop.Location = New System.Drawing.Point(160, 17)
        Me.btnRunStop.Name = "btnRunStop"
        Me.btnRunStop.Size = New System.Drawing.Size(81, 75)
        Me.btnRunStop.TabIndex = 0
        Me.btnRunStop.TabStop = False
        Me.btnRunStop.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRunStop.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnRunStop.UseVisualStyleBackColor = True
        '
        'cbAutoCloseShape
        '
        Me.cbAutoCloseShape.AutoSize = True
        Me.cbAutoCloseShape.Enabled = False
        Me.cbAutoCloseShape.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAutoCloseShape.Location = New System.Drawing.Point(181, 29)
        Me.cbAutoCloseShape.Margin = New System.Windows.Forms.Padding(2)
        Me.cbAutoCloseShape.Name = "cbAutoCloseShape"
        Me.cbAutoCloseShape.Size = New System.Drawing.Size(115, 17)
        Me.cbAutoCloseShape.TabIndex = 3
        Me.cbAutoCloseShape.Text = "Auto Close Shape"
        Me.cbAutoCloseShape.UseVisualStyleBackColor = True
        '
        'cbAutostop
        '
        Me.cbAutostop.AutoSize = True
        Me.cbAutostop.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAutostop.Location = New System.Drawing.Point(164, 14)
        Me.cbAutostop.Margin = New System.Windows.Forms.Padding(2)
        Me.cbAutostop.Name = "cbAutostop"
        Me.cbAutostop.Size = New System.Drawing.Size(130, 17)
        Me.cbAutostop.TabIndex = 2
        Me.cbAutostop.Text = "Auto stop after loop"
        Me.cbAutostop.UseVisualStyleBackColor = True
        '
        'btnEStop
        '
        Me.btnEStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEStop.BackgroundImage = CType(resources.GetObject("btnEStop.BackgroundImage"), System.Drawing.Image)
        Me.btnEStop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEStop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEStop.Location = New System.Drawing.Point(635, 15)
        Me.btnEStop.Name = "btnEStop"
        Me.btnEStop.Size = New System.Drawing.Size(90, 90)
        Me.btnEStop.TabIndex = 2
        Me.btnEStop.TabStop = False
        Me.btnEStop.UseVisualStyleBackColor = True
        '
        'btnViewer
        '
        Me.btnViewer.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnViewer.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnViewer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnViewer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnViewer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewer.Font = New System.Drawing.Font("Segoe UI Semibold", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewer.Image = CType(resources.GetObject("btnViewer.Image"), System.Drawing.Image)
        Me.btnViewer.Location = New System.Drawing.Point(664, 4)
        Me.btnViewer.Margin = New System.Windows.Forms.Padding(4)
        Me.btnViewer.Name = "btnViewer"
        Me.btnViewer.Size = New System.Drawing.Size(126, 30)
        Me.btnViewer.TabIndex = 3
        Me.btnViewer.Text = "Hide Viewer"
        Me.btnViewer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnViewer.UseVisualStyleBackColor = False
        '
        'cbRecordDXF
        '
        Me.cbRecordDXF.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRecordDXF.BackgroundImage = CType(resources.GetObject("cbRecordDXF.BackgroundImage"), System.Drawing.Image)
        Me.cbRecordDXF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cbRecordDXF.FlatAppearance.BorderSize = 0
        Me.cbRecordDXF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbRecordDXF.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRecordDXF.Location = New System.Drawing.Point(4, 3)
        Me.cbRecordDXF.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbRecordDXF.Name = "cbRecordDXF"
        Me.cbRecordDXF.Size = New System.Drawing.Size(80, 24)
        Me.cbRecordDXF.TabIndex = 0
        Me.cbRecordDXF.TabStop = False
        Me.cbRecordDXF.UseVisualStyleBackColor = True
        '
        'cbRecordCSV
        '
        Me.cbRecordCSV.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRecordCSV.BackgroundImage = CType(resources.GetObject("cbRecordCSV.BackgroundImage"), System.Drawing.Image)
        Me.cbRecordCSV.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cbRecordCSV.FlatAppearance.BorderSize = 0
        Me.cbRecordCSV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbRecordCSV.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRecordCSV.Location = New System.Drawing.Point(4, 27)
        Me.cbRecordCSV.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbRecordCSV.Name = "cbRecordCSV"
        Me.cbRecordCSV.Size = New System.Drawing.Size(80, 24)
        Me.cbRecordCSV.TabIndex = 8
        Me.cbRecordCSV.TabStop = False
        Me.cbRecordCSV.UseVisualStyleBackColor = True
        '
        'btnDXFOpen
        '
        Me.btnDXFOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFOpen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDXFOpen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDXFOpen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDXFOpen.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDXFOpen.Image = CType(resources.GetObject("btnDXFOpen.Image"), System.Drawing.Image)
        Me.btnDXFOpen.Location = New System.Drawing.Point(89, 8)
        Me.btnDXFOpen.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDXFOpen.Name = "btnDXFOpen"
        Me.btnDXFOpen.Size = New System.Drawing.Size(36, 36)
        Me.btnDXFOpen.TabIndex = 1
        Me.btnDXFOpen.TabStop = False
        Me.btnDXFOpen.UseVisualStyleBackColor = True
        '
        'btnDXFDiscard
        '
        Me.btnDXFDiscard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFDiscard.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDXFDiscard.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDXFDiscard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDXFDiscard.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDXFDiscard.Image = CType(resources.GetObject("btnDXFDiscard.Image"), System.Drawing.Image)
        Me.btnDXFDiscard.Location = New System.Drawing.Point(127, 8)
        Me.btnDXFDiscard.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDXFDiscard.Name = "btnDXFDiscard"
        Me.btnDXFDiscard.Size = New System.Drawing.Size(36, 36)
        Me.btnDXFDiscard.TabIndex = 2
        Me.btnDXFDiscard.TabStop = False
        Me.btnDXFDiscard.UseVisualStyleBackColor = True
        '
        'btnDXFSave
        '
        Me.btnDXFSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFSave.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDXFSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDXFSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDXFSave.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDXFSave.Image = CType(resources.GetObject("btnDXFSave.Image"), System.Drawing.Image)
        Me.btnDXFSave.Location = New System.Drawing.Point(203, 8)
        Me.btnDXFSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDXFSave.Name = "btnDXFSave"
        Me.btnDXFSave.Size = New System.Drawing.Size(36, 36)
        Me.btnDXFSave.TabIndex = 4
        Me.btnDXFSave.TabStop = False
        Me.btnDXFSave.UseVisualStyleBackColor = True
        '
        'btnDXFClose
        '
        Me.btnDXFClose.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDXFClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDXFClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDXFClose.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDXFClose.Image = CType(resources.GetObject("btnDXFClose.Image"), System.Drawing.Image)
        Me.btnDXFClose.Location = New System.Drawing.Point(165, 8)
        Me.btnDXFClose.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDXFClose.Name = "btnDXFClose"
        Me.btnDXFClose.Size = New System.Drawing.Size(36, 36)
        Me.btnDXFClose.TabIndex = 3
        Me.btnDXFClose.TabStop = False
        Me.btnDXFClose.UseVisualStyleBackColor = True
        '
        'btnDXFJoinBreak
        '
        Me.btnDXFJoinBreak.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDXFJoinBreak.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDXFJoinBreak.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDXFJoinBreak.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDXFJoinBreak.Font = New System.Drawing.Font("Segoe UI Semibold", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDXFJoinBreak.Image = CType(resources.GetObject("btnDXFJoinBreak.Image"), System.Drawing.Image)
        Me.btnDXFJoinBreak.Location = New System.Drawing.Point(358, 6)
        Me.btnDXFJoinBreak.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDXFJoinBreak.Name = "btnDXFJoinBreak"
        Me.btnDXFJoinBreak.Size = New System.Drawing.Size(109, 40)
        Me.btnDXFJoinBreak.TabIndex = 6
        Me.btnDXFJoinBreak.TabStop = False
        Me.btnDXFJoinBreak.Text = "Line will Join (F11)"
        Me.btnDXFJoinBreak.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDXFJoinBreak.UseVisualStyleBackColor = True
        '
        'btnDXFRecPt
        '
        Me.btnDXFRecPt.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDXFRecPt.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDXFRecPt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDXFRecPt.Font = New System.Drawing.Font("Segoe UI Semibold", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDXFRecPt.Image = CType(resources.GetObject("btnDXFRecPt.Image"), System.Drawing.Image)
        Me.btnDXFRecPt.Location = New System.Drawing.Point(245, 6)
        Me.btnDXFRecPt.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDXFRecPt.Name = "btnDXFRecPt"
        Me.btnDXFRecPt.Size = New System.Drawing.Size(109, 40)
        Me.btnDXFRecPt.TabIndex = 5
        Me.btnDXFRecPt.TabStop = False
        Me.btnDXFRecPt.Text = "Record Pt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(F10)"
        Me.btnDXFRecPt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDXFRecPt.UseVisualStyleBackColor = True
        '
        'comboxLayer
        '
        Me.comboxLayer.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboxLayer.FormattingEnabled = True
        Me.comboxLayer.Location = New System.Drawing.Point(117, 56)
        Me.comboxLayer.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.comboxLayer.Name = "comboxLayer"
        Me.comboxLayer.Size = New System.Drawing.Size(145, 21)
        Me.comboxLayer.TabIndex = 14
        '
        'btnDelLayer
        '
        Me.btnDelLayer.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnDelLayer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDelLayer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDelLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelLayer.Image = CType(resources.GetObject("btnDelLayer.Image"), System.Drawing.Image)
        Me.btnDelLayer.Location = New System.Drawing.Point(294, 55)
        Me.btnDelLayer.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDelLayer.Name = "btnDelLayer"
        Me.btnDelLayer.Size = New System.Drawing.Size(24, 24)
        Me.btnDelLayer.TabIndex = 12
        Me.btnDelLayer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnDelLayer.UseVisualStyleBackColor = False
        '
        'btnAddLayer
        '
        Me.btnAddLayer.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnAddLayer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnAddLayer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAddLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddLayer.Image = CType(resources.GetObject("btnAddLayer.Image"), System.Drawing.Image)
        Me.btnAddLayer.Location = New System.Drawing.Point(268, 55)
        Me.btnAddLayer.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddLayer.Name = "btnAddLayer"
        Me.btnAddLayer.Size = New System.Drawing.Size(24, 24)
        Me.btnAddLayer.TabIndex = 11
        Me.btnAddLayer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnAddLayer.UseVisualStyleBackColor = False
        '
        'btnTopHelp
        '
        Me.btnTopHelp.BackColor = System.Drawing.SystemColors.ControlLight
        Me.btnTopHelp.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnTopHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTopHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnTopHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTopHelp.Font = New System.Drawing.Font("Segoe UI Semibold", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTopHelp.Image = CType(resources.GetObject("btnTopHelp.Image"), System.Drawing.Image)
        Me.btnTopHelp.Location = New System.Drawing.Point(461, 4)
        Me.btnTopHelp.Margin = New System.Windows.Forms.Padding(20, 4, 20, 4)
        Me.btnTopHelp.Name = "btnTopHelp"
        Me.btnTopHelp.Size = New System.Drawing.Size(89, 30)
        Me.btnTopHelp.TabIndex = 1
        Me.btnTopHelp.Text = "Help"
        Me.btnTopHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnTopHelp.UseVisualStyleBackColor = False
        '
        'cbTopMost
        '
        Me.cbTopMost.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbTopMost.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cbTopMost.BackgroundImage = CType(resources.GetObject("cbTopMost.BackgroundImage"), System.Drawing.Image)
        Me.cbTopMost.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cbTopMost.Dock = System.Windows.Forms.DockStyle.Right
        Me.cbTopMost.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cbTopMost.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbTopMost.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbTopMost.Location = New System.Drawing.Point(790, 4)
        Me.cbTopMost.Margin = New System.Windows.Forms.Padding(4)
        Me.cbTopMost.Name = "cbTopMost"
        Me.cbTopMost.Size = New System.Drawing.Size(32, 30)
        Me.cbTopMost.TabIndex = 4
        Me.cbTopMost.UseVisualStyleBackColor = False
        '
        'btnActiveLayerColor
        '
        Me.btnActiveLayerColor.BackColor = System.Drawing.Color.Transparent
        Me.btnActiveLayerColor.FlatAppearance.BorderSize = 2
        Me.btnActiveLayerColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnActiveLayerColor.Location = New System.Drawing.Point(92, 55)
        Me.btnActiveLayerColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnActiveLayerColor.Name = "btnActiveLayerColor"
        Me.btnActiveLayerColor.Size = New System.Drawing.Size(19, 23)
        Me.btnActiveLayerColor.TabIndex = 9
        Me.btnActiveLayerColor.UseVisualStyleBackColor = False
        '
        'dlgDXFOpen
        '
        Me.dlgDXFOpen.Filter = "DXF Files|*.dxf"
        '
        'dlgPerimOpen
        '
        Me.dlgPerimOpen.Filter = "Perimeter File|*.perim"
        '
        'dlgOutputSave
        '
        Me.dlgOutputSave.DefaultExt = "grid"
        Me.dlgOutputSave.Filter = "Output Point Cloud|*.txt"
        '
        'dlgPerimSave
        '
        Me.dlgPerimSave.DefaultExt = "perim"
        Me.dlgPerimSave.Filter = "Perimeter File|*.perim"
        '
        'dlgSaveFileDxf
        '
        Me.dlgSaveFileDxf.DefaultExt = "dxf"
        Me.dlgSaveFileDxf.Filter = "All Files|*.*|Dxf files|*.dxf"
        '
        'timerUpdateScreen
        '
        Me.timerUpdateScreen.Enabled = True
        Me.timerUpdateScreen.Interval = 50
        '
        'pnlTopStatus
        '
        Me.pnlTopStatus.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnlTopStatus.Controls.Add(Me.btnTopHelp)
        Me.pnlTopStatus.Controls.Add(Me.lblTimeTickInfo)
        Me.pnlTopStatus.Controls.Add(Me.btnSaveSettings)
        Me.pnlTopStatus.Controls.Add(Me.btnViewer)
    End Sub

End Class
End Namespace
