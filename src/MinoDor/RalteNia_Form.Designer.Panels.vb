Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RalteNia_Form))
        '
        'pnlTopStatus
        '
        Me.pnlTopStatus.Controls.Add(Me.cbTopMost)
        Me.pnlTopStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopStatus.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopStatus.MaximumSize = New System.Drawing.Size(0, 36)
        Me.pnlTopStatus.MinimumSize = New System.Drawing.Size(0, 36)
        Me.pnlTopStatus.Name = "pnlTopStatus"
        Me.pnlTopStatus.Padding = New System.Windows.Forms.Padding(4, 4, 10, 2)
        Me.pnlTopStatus.Size = New System.Drawing.Size(832, 36)
        Me.pnlTopStatus.TabIndex = 0
        '
        'pnlBotJog
        '
        Me.pnlBotJog.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnlBotJog.Controls.Add(Me.pnlBottomControls)
        Me.pnlBotJog.Controls.Add(Me.lblLineInfo)
        Me.pnlBotJog.Controls.Add(Me.lblMaskInfo)
        Me.pnlBotJog.Controls.Add(Me.lblVidInfo)
        Me.pnlBotJog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBotJog.Location = New System.Drawing.Point(0, 578)
        Me.pnlBotJog.MaximumSize = New System.Drawing.Size(0, 120)
        Me.pnlBotJog.Name = "pnlBotJog"
        Me.pnlBotJog.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlBotJog.Size = New System.Drawing.Size(832, 120)
        Me.pnlBotJog.TabIndex = 3
        '
        'pnlBottomControls
        '
        Me.pnlBottomControls.Controls.Add(Me.gbVelControl)
        Me.pnlBottomControls.Controls.Add(Me.gbDetectorSelector)
        Me.pnlBottomControls.Controls.Add(Me.btnEStop)
        Me.pnlBottomControls.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBottomControls.Location = New System.Drawing.Point(99, 3)
        Me.pnlBottomControls.Name = "pnlBottomControls"
        Me.pnlBottomControls.Size = New System.Drawing.Size(730, 114)
        Me.pnlBottomControls.TabIndex = 1
        '
        'lblLineInfo
        '
        Me.lblLineInfo.Location = New System.Drawing.Point(6, 81)
        Me.lblLineInfo.Name = "lblLineInfo"
        Me.lblLineInfo.Size = New System.Drawing.Size(248, 33)
        Me.lblLineInfo.TabIndex = 3
        Me.lblLineInfo.Text = "Line Info:"
        '
        'pnlDXF
        '
        Me.pnlDXF.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pnlDXF.Controls.Add(Me.lblActiveLayer)
        Me.pnlDXF.Controls.Add(Me.gbDataPoints)
        Me.pnlDXF.Controls.Add(Me.btnActiveLayerColor)
        Me.pnlDXF.Controls.Add(Me.lblLoadedDXF)
        Me.pnlDXF.Controls.Add(Me.comboxLayer)
        Me.pnlDXF.Controls.Add(Me.lblDXFinfo)
        Me.pnlDXF.Controls.Add(Me.btnDelLayer)
        Me.pnlDXF.Controls.Add(Me.btnAddLayer)
        Me.pnlDXF.Controls.Add(Me.btnDXFJoinBreak)
        Me.pnlDXF.Controls.Add(Me.btnDXFRecPt)
        Me.pnlDXF.Controls.Add(Me.btnDXFOpen)
        Me.pnlDXF.Controls.Add(Me.btnDXFDiscard)
        Me.pnlDXF.Controls.Add(Me.btnDXFSave)
        Me.pnlDXF.Controls.Add(Me.btnDXFClose)
        Me.pnlDXF.Controls.Add(Me.cbRecordDXF)
        Me.pnlDXF.Controls.Add(Me.cbRecordCSV)
        Me.pnlDXF.Controls.Add(Me.lblLoadedDXFPath)
        Me.pnlDXF.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDXF.Location = New System.Drawing.Point(0, 36)
        Me.pnlDXF.Name = "pnlDXF"
        Me.pnlDXF.Size = New System.Drawing.Size(832, 80)
        Me.pnlDXF.TabIndex = 1
        '
        'lblActiveLayer
        '
        Me.lblActiveLayer.AutoSize = True
        Me.lblActiveLayer.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveLayer.Location = New System.Drawing.Point(3, 61)
        Me.lblActiveLayer.Name = "lblActiveLayer"
        Me.lblActiveLayer.Size = New System.Drawing.Size(86, 13)
        Me.lblActiveLayer.TabIndex = 13
        Me.lblActiveLayer.Text = "Active Layer: "
        '
        'gbDataPoints
        '
        Me.gbDataPoints.Controls.Add(Me.cbAutoCloseShape)
        Me.gbDataPoints.Controls.Add(Me.lblPointSampleDistance)
        Me.gbDataPoints.Controls.Add(Me.cbAutostop)
        Me.gbDataPoints.Controls.Add(Me.SampleDIst_NumericUpDown)
        Me.gbDataPoints.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDataPoints.Location = New System.Drawing.Point(472, 0)
        Me.gbDataPoints.Name = "gbDataPoints"
        Me.gbDataPoints.Size = New System.Drawing.Size(308, 52)
        Me.gbDataPoints.TabIndex = 7
        Me.gbDataPoints.TabStop = False
        Me.gbDataPoints.Text = "DXF Data (edge trace)"
        '
        'lblLoadedDXF
        '
        Me.lblLoadedDXF.AutoSize = True
        Me.lblLoadedDXF.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadedDXF.Location = New System.Drawing.Point(340, 61)
        Me.lblLoadedDXF.Name = "lblLoadedDXF"
        Me.lblLoadedDXF.Size = New System.Drawing.Size(71, 13)
        Me.lblLoadedDXF.TabIndex = 15
        Me.lblLoadedDXF.Text = "Loaded DXF:"
        Me.lblLoadedDXF.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLoadedDXFPath
        '
        Me.lblLoadedDXFPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLoadedDXFPath.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadedDXFPath.Location = New System.Drawing.Point(415, 60)
        Me.lblLoadedDXFPath.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblLoadedDXFPath.Name = "lblLoadedDXFPath"
        Me.lblLoadedDXFPath.Size = New System.Drawing.Size(409, 20)
        Me.lblLoadedDXFPath.TabIndex = 16
        Me.lblLoadedDXFPath.Text = "DXF Path:"
        '
        'dirSearcher
        '
        Me.dirSearcher.ClientTimeout = System.TimeSpan.Parse("-00:00:01")
        Me.dirSearcher.ServerPageTimeLimit = System.TimeSpan.Parse("-00:00:01")
        Me.dirSearcher.ServerTimeLimit = System.TimeSpan.Parse("-00:00:01")
        '
        'RalteNia_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(832, 698)
        Me.Controls.Add(Me.tabpgsMain)
        Me.Controls.Add(Me.pnlDXF)
        Me.Controls.Add(Me.pnlTopStatus)
        Me.Controls.Add(Me.pnlBotJog)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(846, 634)
        Me.Name = "RalteNia_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MinoDor"
        Me.tabpgsMain.ResumeLayout(False)
        Me.mainTab.ResumeLayout(False)
        Me.spltcontMainTab.Panel1.ResumeLayout(False)
        Me.spltcontMainTab.Panel1.PerformLayout()
        Me.spltcontMainTab.Panel2.ResumeLayout(False)
        CType(Me.spltcontMainTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltcontMainTab.ResumeLayout(False)
        Me.tablepanelMultiView.ResumeLayout(False)
        Me.tablepanelMultiView.PerformLayout()
        CType(Me.CaptureBoxLL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CaptureBoxLR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CaptureBoxTL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CaptureBoxTR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.captureboxMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.msMain.ResumeLayout(False)
        Me.msMain.PerformLayout()
        Me.tabSubTabs.ResumeLayout(False)
        Me.tab_Offset.ResumeLayout(False)
        Me.flpOffset.ResumeLayout(False)
        Me.flpOffset.PerformLayout()
        Me.gbSpindleOffset.ResumeLayout(False)
        Me.gbSpindleOffset.PerformLayout()
        CType(Me.nudZLiftspeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOffsetCal.ResumeLayout(False)
        Me.gbOffsetCal.PerformLayout()
        CType(Me.nudXCamOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudYCamOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_Detect.ResumeLayout(False)
        Me.tab_Detect.PerformLayout()
        Me.flpDetect.ResumeLayout(False)
        Me.gbColorDetectionAdjust.ResumeLayout(False)
        Me.gbColorDetectionAdjust.PerformLayout()
        Me.gbDetectorAdjustor.ResumeLayout(False)
        Me.gbDetectorAdjustor.PerformLayout()
        CType(Me.nudCannyThickness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBlur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCannyHigh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCannyLow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCircleThresh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAdvancedAdjusments.ResumeLayout(False)
        Me.gbAdvancedAdjusments.PerformLayout()
        CType(Me.nudLineThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLineMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLineGap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTheta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLineDistThres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAngleThres, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudColinearity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetectionColors.ResumeLayout(False)
        Me.gbDetectionColors.PerformLayout()
        Me.tab_Velocity.ResumeLayout(False)
        Me.gbPIDGain.ResumeLayout(False)
        Me.gbPIDGain.PerformLayout()
        CType(Me.nudKD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCenterPctLim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKDcent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKIcent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVelUpdateRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKPcent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKPangvel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKIangvel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudKDangvel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPIDEnable.ResumeLayout(False)
        Me.gbPIDEnable.PerformLayout()
        Me.tab_MiscSetting.ResumeLayout(False)
        Me.tab_MiscSetting.PerformLayout()
        Me.gbOverlay.ResumeLayout(False)
        Me.gbOverlay.PerformLayout()
        CType(Me.nudLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCircleRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCrosshairCircles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDefaults.ResumeLayout(False)
        Me.tab_DXFsettings.ResumeLayout(False)
        Me.tab_DXFsettings.PerformLayout()
        CType(Me.nudCircDiam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudZValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_Info.ResumeLayout(False)
        Me.tab_Info.PerformLayout()
        Me.pnlRightSide.ResumeLayout(False)
        Me.gbJogGoTo.ResumeLayout(False)
        Me.gbJogGoTo.PerformLayout()
        Me.pnlGoTo.ResumeLayout(False)
        Me.pnlGoTo.PerformLayout()
        CType(Me.nudGoTOVel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJogBtn.ResumeLayout(False)
        Me.pnlJogBtn.PerformLayout()
        CType(Me.nudJogStep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudJogVel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbWorkCoords.ResumeLayout(False)
        Me.gbAxisDRO.ResumeLayout(False)
        Me.gbAxisDRO.PerformLayout()
        Me.pnlCamera.ResumeLayout(False)
        Me.gbMaskAdjust.ResumeLayout(False)
        Me.gbMaskAdjust.PerformLayout()
        CType(Me.nudMaskHeightRad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDeltaMaskAngle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRecMaskWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSelectView.ResumeLayout(False)
        Me.gbSelectView.PerformLayout()
        Me.flpSelectView.ResumeLayout(False)
        Me.flpSelectView.PerformLayout()
        Me.gbCamera.ResumeLayout(False)
        Me.gbCamera.PerformLayout()
        Me.aboutTab.ResumeLayout(False)
        Me.aboutTab.PerformLayout()
        CType(Me.picAboutImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUccncInfo.ResumeLayout(False)
        Me.gbUccncInfo.PerformLayout()
        Me.gbLicenseKey.ResumeLayout(False)
        Me.gbLicenseKey.PerformLayout()
        Me.gbLicenseStatus.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetectorSelector.ResumeLayout(False)
        Me.gbDetectorSelector.PerformLayout()
        CType(Me.SampleDIst_NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbVelControl.ResumeLayout(False)
        Me.gbVelControl.PerformLayout()
        CType(Me.VelLimit_NumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopStatus.ResumeLayout(False)
        Me.pnlTopStatus.PerformLayout()
        Me.pnlBotJog.ResumeLayout(False)
        Me.pnlBottomControls.ResumeLayout(False)
        Me.pnlDXF.ResumeLayout(False)
        Me.pnlDXF.PerformLayout()
        Me.gbDataPoints.ResumeLayout(False)
        Me.gbDataPoints.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
