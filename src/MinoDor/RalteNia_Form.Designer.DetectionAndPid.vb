Namespace MinoDor
Partial Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()

        'gbColorDetectionAdjust
        '
        Me.gbColorDetectionAdjust.TabStop = False
        Me.gbColorDetectionAdjust.Text = "Color Detection Thresholding"
        '
        'trackbar_V
        '
        Me.trackbar_V.Location = New System.Drawing.Point(27, 80)
        Me.trackbar_V.Maximum = 255
        Me.trackbar_V.Minimum = 1
        Me.trackbar_V.Name = "trackbar_V"
        Me.trackbar_V.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.trackbar_V.Size = New System.Drawing.Size(206, 23)
        Me.trackbar_V.SmallChange = 1
        Me.trackbar_V.TabIndex = 5
        Me.trackbar_V.Text = "H"
        Me.trackbar_V.ValueLeft = 1
        Me.trackbar_V.ValueRight = 255
        '
        'trackbar_S
        '
        Me.trackbar_S.Location = New System.Drawing.Point(27, 52)
        Me.trackbar_S.Maximum = 255
        Me.trackbar_S.Minimum = 1
        Me.trackbar_S.Name = "trackbar_S"
        Me.trackbar_S.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.trackbar_S.Size = New System.Drawing.Size(206, 23)
        Me.trackbar_S.SmallChange = 1
        Me.trackbar_S.TabIndex = 3
        Me.trackbar_S.Text = "H"
        Me.trackbar_S.ValueLeft = 1
        Me.trackbar_S.ValueRight = 255
        '
        'trackbar_H
        '
        Me.trackbar_H.Location = New System.Drawing.Point(27, 24)
        Me.trackbar_H.Maximum = 180
        Me.trackbar_H.Minimum = 1
        Me.trackbar_H.Name = "trackbar_H"
        Me.trackbar_H.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.trackbar_H.Size = New System.Drawing.Size(206, 23)
        Me.trackbar_H.SmallChange = 1
        Me.trackbar_H.TabIndex = 1
        Me.trackbar_H.Text = "H"
        Me.trackbar_H.ValueLeft = 1
        Me.trackbar_H.ValueRight = 180
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValue.Location = New System.Drawing.Point(6, 80)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(14, 13)
        Me.lblValue.TabIndex = 4
        Me.lblValue.Text = "V"
        '
        'lblSaturation
        '
        Me.lblSaturation.AutoSize = True
        Me.lblSaturation.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaturation.Location = New System.Drawing.Point(6, 52)
        Me.lblSaturation.Name = "lblSaturation"
        Me.lblSaturation.Size = New System.Drawing.Size(13, 13)
        Me.lblSaturation.TabIndex = 2
        Me.lblSaturation.Text = "S"
        '
        'lblHue
        '
        Me.lblHue.AutoSize = True
        Me.lblHue.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHue.Location = New System.Drawing.Point(6, 24)
        Me.lblHue.Name = "lblHue"
        Me.lblHue.Size = New System.Drawing.Size(15, 13)
        Me.lblHue.TabIndex = 0
        Me.lblHue.Text = "H"
        '        '
        '        'gbDetectorAdjustor
        '        '        '
        Me.gbDetectorAdjustor.Controls.Add(Me.cbAdvancedAdjust)
        Me.gbDetectorAdjustor.Controls.Add(Me.nudCannyThickness)
        Me.gbDetectorAdjustor.Controls.Add(Me.lblThickenEdge)
        Me.gbDetectorAdjustor.Controls.Add(Me.lblBlurAmount)
        Me.gbDetectorAdjustor.Controls.Add(Me.nudBlur)
        Me.gbDetectorAdjustor.Controls.Add(Me.nudCannyHigh)
        Me.gbDetectorAdjustor.Controls.Add(Me.nudCannyLow)
        Me.gbDetectorAdjustor.Controls.Add(Me.lblCannyHigh)
        Me.gbDetectorAdjustor.Controls.Add(Me.lblCannyLow)
        Me.gbDetectorAdjustor.Controls.Add(Me.lblCannyThreshold)
        Me.gbDetectorAdjustor.Controls.Add(Me.nudCircleThresh)
        Me.gbDetectorAdjustor.Controls.Add(Me.circleLabel)
        Me.gbDetectorAdjustor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDetectorAdjustor.Location = New System.Drawing.Point(2, 228)
        Me.gbDetectorAdjustor.Margin = New System.Windows.Forms.Padding(2)
        Me.gbDetectorAdjustor.Name = "gbDetectorAdjustor"
        Me.gbDetectorAdjustor.AutoSize = True
        Me.gbDetectorAdjustor.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbDetectorAdjustor.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
        Me.gbDetectorAdjustor.Size = New System.Drawing.Size(366, 140)
        Me.gbDetectorAdjustor.TabIndex = 1
        Me.gbDetectorAdjustor.TabStop = False
        Me.gbDetectorAdjustor.Text = "Video/Detector Adjustments"
        '        '
        '        'cbAdvancedAdjust
        '        '        '
        Me.cbAdvancedAdjust.AutoSize = True
        Me.cbAdvancedAdjust.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbAdvancedAdjust.Location = New System.Drawing.Point(203, 7)
        Me.cbAdvancedAdjust.Name = "cbAdvancedAdjust"
        Me.cbAdvancedAdjust.Size = New System.Drawing.Size(141, 30)
        Me.cbAdvancedAdjust.TabIndex = 0
        Me.cbAdvancedAdjust.Text = "Show Advanced " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Detection Adjustments"
        Me.cbAdvancedAdjust.UseVisualStyleBackColor = True
        '        '
        '        'nudCannyThickness
        '        '        '
        Me.nudCannyThickness.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCannyThickness.Location = New System.Drawing.Point(14, 85)
        Me.nudCannyThickness.Margin = New System.Windows.Forms.Padding(2)
        Me.nudCannyThickness.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudCannyThickness.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCannyThickness.Name = "nudCannyThickness"
        Me.nudCannyThickness.Size = New System.Drawing.Size(45, 22)
        Me.nudCannyThickness.TabIndex = 8
        Me.nudCannyThickness.TabStop = False
        Me.nudCannyThickness.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '        '
        '        'lblThickenEdge
        '        '        '
        Me.lblThickenEdge.AutoSize = True
        Me.lblThickenEdge.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblThickenEdge.Location = New System.Drawing.Point(64, 81)
        Me.lblThickenEdge.Name = "lblThickenEdge"
        Me.lblThickenEdge.Size = New System.Drawing.Size(77, 26)
        Me.lblThickenEdge.TabIndex = 9
        Me.lblThickenEdge.Text = "Thicken Edge " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(canny) Lines"
        '        '
        '        'lblBlurAmount
        '        '        '
        Me.lblBlurAmount.AutoSize = True
        Me.lblBlurAmount.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlurAmount.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBlurAmount.Location = New System.Drawing.Point(64, 43)
        Me.lblBlurAmount.Name = "lblBlurAmount"
        Me.lblBlurAmount.Size = New System.Drawing.Size(47, 26)
        Me.lblBlurAmount.TabIndex = 2
        Me.lblBlurAmount.Text = "Blur" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Amount"
        Me.lblBlurAmount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '        '
        '        'nudBlur
        '        '        '
        Me.nudBlur.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudBlur.Location = New System.Drawing.Point(14, 45)
        Me.nudBlur.Margin = New System.Windows.Forms.Padding(2)
        Me.nudBlur.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.nudBlur.Name = "nudBlur"
        Me.nudBlur.Size = New System.Drawing.Size(45, 22)
        Me.nudBlur.TabIndex = 1
        Me.nudBlur.TabStop = False
        Me.nudBlur.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '        '
        '        'nudCannyHigh
        '        '        '
        Me.nudCannyHigh.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCannyHigh.Location = New System.Drawing.Point(179, 92)
        Me.nudCannyHigh.Margin = New System.Windows.Forms.Padding(2)
        Me.nudCannyHigh.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudCannyHigh.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCannyHigh.Name = "nudCannyHigh"
        Me.nudCannyHigh.Size = New System.Drawing.Size(45, 22)
        Me.nudCannyHigh.TabIndex = 10
        Me.nudCannyHigh.TabStop = False
        Me.nudCannyHigh.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'nudCannyLow
        '        '        '
        Me.nudCannyLow.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCannyLow.Location = New System.Drawing.Point(179, 66)
        Me.nudCannyLow.Margin = New System.Windows.Forms.Padding(2)
        Me.nudCannyLow.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudCannyLow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCannyLow.Name = "nudCannyLow"
        Me.nudCannyLow.Size = New System.Drawing.Size(45, 22)
        Me.nudCannyLow.TabIndex = 5
        Me.nudCannyLow.TabStop = False
        Me.nudCannyLow.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'lblCannyHigh
        '        '        '
        Me.lblCannyHigh.AutoSize = True
        Me.lblCannyHigh.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCannyHigh.Location = New System.Drawing.Point(229, 95)
        Me.lblCannyHigh.Name = "lblCannyHigh"
        Me.lblCannyHigh.Size = New System.Drawing.Size(31, 13)
        Me.lblCannyHigh.TabIndex = 11
        Me.lblCannyHigh.Text = "High"
        '        '
        '        'lblCannyLow
        '        '        '
        Me.lblCannyLow.AutoSize = True
        Me.lblCannyLow.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCannyLow.Location = New System.Drawing.Point(229, 69)
        Me.lblCannyLow.Name = "lblCannyLow"
        Me.lblCannyLow.Size = New System.Drawing.Size(27, 13)
        Me.lblCannyLow.TabIndex = 6
        Me.lblCannyLow.Text = "Low"
        '        '
        '        'lblCannyThreshold
        '        '        '
        Me.lblCannyThreshold.AutoSize = True
        Me.lblCannyThreshold.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCannyThreshold.Location = New System.Drawing.Point(174, 39)
        Me.lblCannyThreshold.Name = "lblCannyThreshold"
        Me.lblCannyThreshold.Size = New System.Drawing.Size(78, 26)
        Me.lblCannyThreshold.TabIndex = 3
        Me.lblCannyThreshold.Text = "Edge (Canny) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Threshold"
        '        '
        '        'nudCircleThresh
        '        '        '
        Me.nudCircleThresh.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCircleThresh.Location = New System.Drawing.Point(289, 67)
        Me.nudCircleThresh.Margin = New System.Windows.Forms.Padding(2)
        Me.nudCircleThresh.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.nudCircleThresh.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCircleThresh.Name = "nudCircleThresh"
        Me.nudCircleThresh.Size = New System.Drawing.Size(45, 22)
        Me.nudCircleThresh.TabIndex = 7
        Me.nudCircleThresh.TabStop = False
        Me.nudCircleThresh.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'circleLabel
        '        '        '
        Me.circleLabel.AutoSize = True
        Me.circleLabel.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.circleLabel.Location = New System.Drawing.Point(286, 39)
        Me.circleLabel.Name = "circleLabel"
        Me.circleLabel.Size = New System.Drawing.Size(60, 26)
        Me.circleLabel.TabIndex = 4
        Me.circleLabel.Text = "Circle " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Threshold:"
        '        '
        '        'gbAdvancedAdjusments
        '        '        '
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudLineThreshold)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudLineMin)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblCoLinearThreshold)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudLineGap)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblAngleThreshold)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblLineMaxGap)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblHoughTheta)
        Me.gbAdvancedAdjusments.Controls.Add(Me.labelrho)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblDistThreshold)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblLineThreshold)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudTheta)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudRho)
        Me.gbAdvancedAdjusments.Controls.Add(Me.lblLineMinLength)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudLineDistThres)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudAngleThres)
        Me.gbAdvancedAdjusments.Controls.Add(Me.nudColinearity)
        Me.gbAdvancedAdjusments.Location = New System.Drawing.Point(3, 483)
        Me.gbAdvancedAdjusments.Name = "gbAdvancedAdjusments"
        Me.gbAdvancedAdjusments.AutoSize = True
        Me.gbAdvancedAdjusments.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbAdvancedAdjusments.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
        Me.gbAdvancedAdjusments.Size = New System.Drawing.Size(366, 104)
        Me.gbAdvancedAdjusments.TabIndex = 2
        Me.gbAdvancedAdjusments.TabStop = False
        Me.gbAdvancedAdjusments.Text = "Advanced Video/Detector Adjustments"
        '        '
        '        'nudLineThreshold
        '        '        '
        Me.nudLineThreshold.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLineThreshold.Location = New System.Drawing.Point(8, 23)
        Me.nudLineThreshold.Margin = New System.Windows.Forms.Padding(2)
        Me.nudLineThreshold.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudLineThreshold.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLineThreshold.Name = "nudLineThreshold"
        Me.nudLineThreshold.Size = New System.Drawing.Size(44, 22)
        Me.nudLineThreshold.TabIndex = 0
        Me.nudLineThreshold.TabStop = False
        Me.nudLineThreshold.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'nudLineMin
        '        '
        Me.nudLineMin.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLineMin.Location = New System.Drawing.Point(8, 46)
        Me.nudLineMin.Margin = New System.Windows.Forms.Padding(2)
        Me.nudLineMin.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudLineMin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLineMin.Name = "nudLineMin"
        Me.nudLineMin.Size = New System.Drawing.Size(44, 22)
        Me.nudLineMin.TabIndex = 6
        Me.nudLineMin.TabStop = False
        Me.nudLineMin.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'lblCoLinearThreshold
        '        '        '
        Me.lblCoLinearThreshold.AutoSize = True
        Me.lblCoLinearThreshold.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoLinearThreshold.Location = New System.Drawing.Point(178, 74)
        Me.lblCoLinearThreshold.Name = "lblCoLinearThreshold"
        Me.lblCoLinearThreshold.Size = New System.Drawing.Size(62, 13)
        Me.lblCoLinearThreshold.TabIndex = 15
        Me.lblCoLinearThreshold.Text = "CoLinThres"
        '        '
        '        'nudLineGap
        '        '        '
        Me.nudLineGap.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLineGap.Location = New System.Drawing.Point(8, 69)
        Me.nudLineGap.Margin = New System.Windows.Forms.Padding(2)
        Me.nudLineGap.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.nudLineGap.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLineGap.Name = "nudLineGap"
        Me.nudLineGap.Size = New System.Drawing.Size(44, 22)
        Me.nudLineGap.TabIndex = 12
        Me.nudLineGap.TabStop = False
        Me.nudLineGap.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'lblAngleThreshold
        '        '        '
        Me.lblAngleThreshold.AutoSize = True
        Me.lblAngleThreshold.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAngleThreshold.Location = New System.Drawing.Point(178, 51)
        Me.lblAngleThreshold.Name = "lblAngleThreshold"
        Me.lblAngleThreshold.Size = New System.Drawing.Size(60, 13)
        Me.lblAngleThreshold.TabIndex = 9
        Me.lblAngleThreshold.Text = "AngThresh"
        '        '
        '        'lblLineMaxGap
        '        '        '
        Me.lblLineMaxGap.AutoSize = True
        Me.lblLineMaxGap.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineMaxGap.Location = New System.Drawing.Point(57, 74)
        Me.lblLineMaxGap.Name = "lblLineMaxGap"
        Me.lblLineMaxGap.Size = New System.Drawing.Size(48, 13)
        Me.lblLineMaxGap.TabIndex = 13
        Me.lblLineMaxGap.Text = "LineGap"
        '        '
        '        'lblHoughTheta
        '        '        '
        Me.lblHoughTheta.AutoSize = True
        Me.lblHoughTheta.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoughTheta.Location = New System.Drawing.Point(307, 50)
        Me.lblHoughTheta.Name = "lblHoughTheta"
        Me.lblHoughTheta.Size = New System.Drawing.Size(44, 13)
        Me.lblHoughTheta.TabIndex = 11
        Me.lblHoughTheta.Text = "1/Theta"
        '        '
        '        'labelrho
        '        '        '
        Me.labelrho.AutoSize = True
        Me.labelrho.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelrho.Location = New System.Drawing.Point(307, 26)
        Me.labelrho.Name = "labelrho"
        Me.labelrho.Size = New System.Drawing.Size(27, 13)
        Me.labelrho.TabIndex = 5
        Me.labelrho.Text = "Rho"
        '        '
        '        'lblDistThreshold
        '        '        '
        Me.lblDistThreshold.AutoSize = True
        Me.lblDistThreshold.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDistThreshold.Location = New System.Drawing.Point(178, 28)
        Me.lblDistThreshold.Name = "lblDistThreshold"
        Me.lblDistThreshold.Size = New System.Drawing.Size(54, 13)
        Me.lblDistThreshold.TabIndex = 3
        Me.lblDistThreshold.Text = "DistThres"
        '        '
        '        'lblLineThreshold
        '        '        '
        Me.lblLineThreshold.AutoSize = True
        Me.lblLineThreshold.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineThreshold.Location = New System.Drawing.Point(57, 28)
        Me.lblLineThreshold.Name = "lblLineThreshold"
        Me.lblLineThreshold.Size = New System.Drawing.Size(54, 13)
        Me.lblLineThreshold.TabIndex = 1
        Me.lblLineThreshold.Text = "LineThres"
        '        '
        '        'nudTheta
        '        '        '
        Me.nudTheta.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudTheta.Location = New System.Drawing.Point(258, 45)
        Me.nudTheta.Margin = New System.Windows.Forms.Padding(2)
        Me.nudTheta.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudTheta.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudTheta.Name = "nudTheta"
        Me.nudTheta.Size = New System.Drawing.Size(44, 22)
        Me.nudTheta.TabIndex = 10
        Me.nudTheta.TabStop = False
        Me.nudTheta.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'nudRho
        '        '        '
        Me.nudRho.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRho.Location = New System.Drawing.Point(258, 21)
        Me.nudRho.Margin = New System.Windows.Forms.Padding(2)
        Me.nudRho.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudRho.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRho.Name = "nudRho"
        Me.nudRho.Size = New System.Drawing.Size(44, 22)
        Me.nudRho.TabIndex = 4
        Me.nudRho.TabStop = False
        Me.nudRho.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'lblLineMinLength
        '        '        '
        Me.lblLineMinLength.AutoSize = True
        Me.lblLineMinLength.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineMinLength.Location = New System.Drawing.Point(57, 51)
        Me.lblLineMinLength.Name = "lblLineMinLength"
        Me.lblLineMinLength.Size = New System.Drawing.Size(46, 13)
        Me.lblLineMinLength.TabIndex = 7
        Me.lblLineMinLength.Text = "LineMin"
        '        '
        '        'nudLineDistThres
        '        '        '
        Me.nudLineDistThres.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLineDistThres.Location = New System.Drawing.Point(129, 23)
        Me.nudLineDistThres.Margin = New System.Windows.Forms.Padding(2)
        Me.nudLineDistThres.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudLineDistThres.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLineDistThres.Name = "nudLineDistThres"
        Me.nudLineDistThres.Size = New System.Drawing.Size(44, 22)
        Me.nudLineDistThres.TabIndex = 2
        Me.nudLineDistThres.TabStop = False
        Me.nudLineDistThres.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'nudAngleThres
        '        '        '
        Me.nudAngleThres.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudAngleThres.Location = New System.Drawing.Point(129, 46)
        Me.nudAngleThres.Margin = New System.Windows.Forms.Padding(2)
        Me.nudAngleThres.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudAngleThres.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudAngleThres.Name = "nudAngleThres"
        Me.nudAngleThres.Size = New System.Drawing.Size(44, 22)
        Me.nudAngleThres.TabIndex = 8
        Me.nudAngleThres.TabStop = False
        Me.nudAngleThres.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '        '
        '        'nudColinearity
        '        '
        Me.nudColinearity.Font = New System.Drawing.Font("Segoe UI Semibold", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudColinearity.Location = New System.Drawing.Point(129, 69)
        Me.nudColinearity.Margin = New System.Windows.Forms.Padding(2)
        Me.nudColinearity.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudColinearity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudColinearity.Name = "nudColinearity"
        Me.nudColinearity.Size = New System.Drawing.Size(44, 22)
        Me.nudColinearity.TabIndex = 14
        Me.nudColinearity.TabStop = False
        Me.nudColinearity.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '  
        '  gbDetectionColors
        '  
        Me.gbDetectionColors.Controls.Add(Me.lblMoveVectorColor)
        Me.gbDetectionColors.Controls.Add(Me.btnMoveVectorColor)
        Me.gbDetectionColors.Controls.Add(Me.lblTargetPontColor)
        Me.gbDetectionColors.Controls.Add(Me.lblLineColor)
        Me.gbDetectionColors.Controls.Add(Me.btnTargetColor)
        Me.gbDetectionColors.Controls.Add(Me.btnLineColor)
        Me.gbDetectionColors.Location = New System.Drawing.Point(570, 2)
        Me.gbDetectionColors.Name = "gbDetectionColors"
        Me.gbDetectionColors.Size = New System.Drawing.Size(268, 112)
        Me.gbDetectionColors.TabIndex = 2
        Me.gbDetectionColors.TabStop = False
        Me.gbDetectionColors.Text = "Detection Color Selections"
        '  
        '  lblMoveVectorColor
        '  
        Me.lblMoveVectorColor.AutoSize = True
        Me.lblMoveVectorColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoveVectorColor.Location = New System.Drawing.Point(36, 79)
        Me.lblMoveVectorColor.Name = "lblMoveVectorColor"
        Me.lblMoveVectorColor.Size = New System.Drawing.Size(120, 17)
        Me.lblMoveVectorColor.TabIndex = 5
        Me.lblMoveVectorColor.Text = "Move Vector Color"
        '  
        '  btnMoveVectorColor
        '  
        Me.btnMoveVectorColor.BackColor = System.Drawing.Color.Transparent
        Me.btnMoveVectorColor.FlatAppearance.BorderSize = 2
        Me.btnMoveVectorColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnMoveVectorColor.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveVectorColor.Location = New System.Drawing.Point(11, 74)
        Me.btnMoveVectorColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnMoveVectorColor.Name = "btnMoveVectorColor"
        Me.btnMoveVectorColor.Size = New System.Drawing.Size(19, 23)
        Me.btnMoveVectorColor.TabIndex = 4
        Me.btnMoveVectorColor.UseVisualStyleBackColor = False
        '  
        '  lblTargetPontColor
        '  
        Me.lblTargetPontColor.AutoSize = True
        Me.lblTargetPontColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTargetPontColor.Location = New System.Drawing.Point(35, 51)
        Me.lblTargetPontColor.Name = "lblTargetPontColor"
        Me.lblTargetPontColor.Size = New System.Drawing.Size(99, 17)
        Me.lblTargetPontColor.TabIndex = 3
        Me.lblTargetPontColor.Text = "Target Pt Color"
        '  
        '  lblLineColor
        '  
        Me.lblLineColor.AutoSize = True
        Me.lblLineColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineColor.Location = New System.Drawing.Point(35, 24)
        Me.lblLineColor.Name = "lblLineColor"
        Me.lblLineColor.Size = New System.Drawing.Size(68, 17)
        Me.lblLineColor.TabIndex = 1
        Me.lblLineColor.Text = "Line Color"
        '  
        '  btnTargetColor
        '  
        Me.btnTargetColor.BackColor = System.Drawing.Color.Transparent
        Me.btnTargetColor.FlatAppearance.BorderSize = 2
        Me.btnTargetColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTargetColor.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTargetColor.Location = New System.Drawing.Point(11, 46)
        Me.btnTargetColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnTargetColor.Name = "btnTargetColor"
        Me.btnTargetColor.Size = New System.Drawing.Size(19, 23)
        Me.btnTargetColor.TabIndex = 2
        Me.btnTargetColor.UseVisualStyleBackColor = False
        '  
        '  btnLineColor
        '  
        Me.btnLineColor.BackColor = System.Drawing.Color.Transparent
        Me.btnLineColor.FlatAppearance.BorderSize = 2
        Me.btnLineColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLineColor.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLineColor.Location = New System.Drawing.Point(11, 19)
        Me.btnLineColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnLineColor.Name = "btnLineColor"
        Me.btnLineColor.Size = New System.Drawing.Size(19, 23)
        Me.btnLineColor.TabIndex = 0
        Me.btnLineColor.UseVisualStyleBackColor = False
        '
        'tab_Velocity
        '
        Me.tab_Velocity.AutoScroll = True
        Me.tab_Velocity.BackColor = System.Drawing.Color.White
        Me.tab_Velocity.Controls.Add(Me.gbPIDGain)
        Me.tab_Velocity.Controls.Add(Me.gbPIDEnable)
        Me.tab_Velocity.Location = New System.Drawing.Point(4, 76)
        Me.tab_Velocity.Margin = New System.Windows.Forms.Padding(2)
        Me.tab_Velocity.Name = "tab_Velocity"
        Me.tab_Velocity.Padding = New System.Windows.Forms.Padding(2)
        Me.tab_Velocity.Size = New System.Drawing.Size(344, 160)
        Me.tab_Velocity.TabIndex = 1
        Me.tab_Velocity.Text = "Velocity Controls"
        '
        'gbPIDGain
        '
        Me.gbPIDGain.Controls.Add(Me.rbPIDcenter)
        Me.gbPIDGain.Controls.Add(Me.nudKD)
        Me.gbPIDGain.Controls.Add(Me.nudCenterPctLim)
        Me.gbPIDGain.Controls.Add(Me.nudKP)
        Me.gbPIDGain.Controls.Add(Me.nudKI)
        Me.gbPIDGain.Controls.Add(Me.lblPidUpdateRate)
        Me.gbPIDGain.Controls.Add(Me.nudKDcent)
        Me.gbPIDGain.Controls.Add(Me.nudKIcent)
        Me.gbPIDGain.Controls.Add(Me.rbAngVel)
        Me.gbPIDGain.Controls.Add(Me.nudVelUpdateRate)
        Me.gbPIDGain.Controls.Add(Me.nudKPcent)
        Me.gbPIDGain.Controls.Add(Me.rbPID)
        Me.gbPIDGain.Controls.Add(Me.lblPidAngVelHeader)
        Me.gbPIDGain.Controls.Add(Me.lblPidTargetHeader)
        Me.gbPIDGain.Controls.Add(Me.lblPidCenterHeader)
        Me.gbPIDGain.Controls.Add(Me.lblKD)
        Me.gbPIDGain.Controls.Add(Me.lblKI)
        Me.gbPIDGain.Controls.Add(Me.lblKP)
        Me.gbPIDGain.Controls.Add(Me.lblPidOutputLimit)
        Me.gbPIDGain.Controls.Add(Me.nudKPangvel)
        Me.gbPIDGain.Controls.Add(Me.nudKIangvel)
        Me.gbPIDGain.Controls.Add(Me.nudKDangvel)
        Me.gbPIDGain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.gbPIDGain.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPIDGain.Location = New System.Drawing.Point(10, 10)
        Me.gbPIDGain.AutoSize = True
        Me.gbPIDGain.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbPIDGain.Name = "gbPIDGain"
        Me.gbPIDGain.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
        Me.gbPIDGain.Size = New System.Drawing.Size(428, 172)
        Me.gbPIDGain.TabIndex = 0
        Me.gbPIDGain.TabStop = False
        Me.gbPIDGain.Text = "Axis PID Mode and Gains"
        '
        'rbPIDcenter
        '
        Me.rbPIDcenter.AutoSize = True
        Me.rbPIDcenter.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPIDcenter.Location = New System.Drawing.Point(10, 50)
        Me.rbPIDcenter.Margin = New System.Windows.Forms.Padding(2)
        Me.rbPIDcenter.Name = "rbPIDcenter"
        Me.rbPIDcenter.Size = New System.Drawing.Size(159, 23)
        Me.rbPIDcenter.TabIndex = 8
        Me.rbPIDcenter.Text = "PID w/ centering PID"
        Me.rbPIDcenter.UseVisualStyleBackColor = True
        '
        'nudKD
        '
        Me.nudKD.DecimalPlaces = 3
        Me.nudKD.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKD.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKD.Location = New System.Drawing.Point(285, 88)
        Me.nudKD.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKD.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKD.Name = "nudKD"
        Me.nudKD.Size = New System.Drawing.Size(59, 26)
        Me.nudKD.TabIndex = 15
        Me.nudKD.TabStop = False
        '
        'nudCenterPctLim
        '
        Me.nudCenterPctLim.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCenterPctLim.Location = New System.Drawing.Point(348, 129)
        Me.nudCenterPctLim.Margin = New System.Windows.Forms.Padding(2)
        Me.nudCenterPctLim.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.nudCenterPctLim.Name = "nudCenterPctLim"
        Me.nudCenterPctLim.Size = New System.Drawing.Size(59, 26)
        Me.nudCenterPctLim.TabIndex = 21
        Me.nudCenterPctLim.TabStop = False
        '
        'nudKP
        '
        Me.nudKP.DecimalPlaces = 3
        Me.nudKP.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKP.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKP.Location = New System.Drawing.Point(285, 32)
        Me.nudKP.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKP.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKP.Name = "nudKP"
        Me.nudKP.Size = New System.Drawing.Size(59, 26)
        Me.nudKP.TabIndex = 4
        Me.nudKP.TabStop = False
        '
        'nudKI
        '
        Me.nudKI.DecimalPlaces = 3
        Me.nudKI.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKI.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKI.Location = New System.Drawing.Point(285, 60)
        Me.nudKI.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKI.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKI.Name = "nudKI"
        Me.nudKI.Size = New System.Drawing.Size(59, 26)
        Me.nudKI.TabIndex = 9
        Me.nudKI.TabStop = False
        '
        'lblPidUpdateRate
        '
        Me.lblPidUpdateRate.AutoSize = True
        Me.lblPidUpdateRate.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPidUpdateRate.Location = New System.Drawing.Point(7, 121)
        Me.lblPidUpdateRate.Name = "lblPidUpdateRate"
        Me.lblPidUpdateRate.Size = New System.Drawing.Size(85, 38)
        Me.lblPidUpdateRate.TabIndex = 18
        Me.lblPidUpdateRate.Text = "PID Update " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rate (mSec)"
        '
        'nudKDcent
        '
        Me.nudKDcent.DecimalPlaces = 3
        Me.nudKDcent.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKDcent.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKDcent.Location = New System.Drawing.Point(348, 88)
        Me.nudKDcent.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKDcent.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKDcent.Name = "nudKDcent"
        Me.nudKDcent.Size = New System.Drawing.Size(59, 26)
        Me.nudKDcent.TabIndex = 17
        Me.nudKDcent.TabStop = False
        '
        'nudKIcent
        '
        Me.nudKIcent.DecimalPlaces = 3
        Me.nudKIcent.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKIcent.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKIcent.Location = New System.Drawing.Point(348, 60)
        Me.nudKIcent.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKIcent.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKIcent.Name = "nudKIcent"
        Me.nudKIcent.Size = New System.Drawing.Size(59, 26)
        Me.nudKIcent.TabIndex = 11
        Me.nudKIcent.TabStop = False
        '
        'rbAngVel
        '
        Me.rbAngVel.AutoSize = True
        Me.rbAngVel.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbAngVel.Location = New System.Drawing.Point(10, 75)
        Me.rbAngVel.Margin = New System.Windows.Forms.Padding(2)
        Me.rbAngVel.Name = "rbAngVel"
        Me.rbAngVel.Size = New System.Drawing.Size(170, 23)
        Me.rbAngVel.TabIndex = 13
        Me.rbAngVel.Text = "Angle/Velocity Control"
        Me.rbAngVel.UseVisualStyleBackColor = True
        '
        'nudVelUpdateRate
        '
        Me.nudVelUpdateRate.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudVelUpdateRate.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudVelUpdateRate.Location = New System.Drawing.Point(93, 128)
        Me.nudVelUpdateRate.Margin = New System.Windows.Forms.Padding(2)
        Me.nudVelUpdateRate.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudVelUpdateRate.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudVelUpdateRate.Name = "nudVelUpdateRate"
        Me.nudVelUpdateRate.Size = New System.Drawing.Size(56, 26)
        Me.nudVelUpdateRate.TabIndex = 19
        Me.nudVelUpdateRate.TabStop = False
        Me.nudVelUpdateRate.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'nudKPcent
        '
        Me.nudKPcent.DecimalPlaces = 3
        Me.nudKPcent.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKPcent.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKPcent.Location = New System.Drawing.Point(348, 32)
        Me.nudKPcent.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKPcent.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKPcent.Name = "nudKPcent"
        Me.nudKPcent.Size = New System.Drawing.Size(59, 26)
        Me.nudKPcent.TabIndex = 6
        Me.nudKPcent.TabStop = False
        '
        'rbPID
        '
        Me.rbPID.AutoSize = True
        Me.rbPID.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbPID.Location = New System.Drawing.Point(10, 25)
        Me.rbPID.Margin = New System.Windows.Forms.Padding(2)
        Me.rbPID.Name = "rbPID"
        Me.rbPID.Size = New System.Drawing.Size(134, 23)
        Me.rbPID.TabIndex = 3
        Me.rbPID.Text = "PID Only Control"
        Me.rbPID.UseVisualStyleBackColor = True
        '
        'lblPidAngVelHeader
        '
        Me.lblPidAngVelHeader.AutoSize = True
        Me.lblPidAngVelHeader.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPidAngVelHeader.Location = New System.Drawing.Point(286, 14)
        Me.lblPidAngVelHeader.Name = "lblPidAngVelHeader"
        Me.lblPidAngVelHeader.Size = New System.Drawing.Size(55, 16)
        Me.lblPidAngVelHeader.TabIndex = 0
        Me.lblPidAngVelHeader.Text = "Ang/Vel"
        '
        'lblPidTargetHeader
        '
        Me.lblPidTargetHeader.AutoSize = True
        Me.lblPidTargetHeader.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPidTargetHeader.Location = New System.Drawing.Point(290, 14)
        Me.lblPidTargetHeader.Name = "lblPidTargetHeader"
        Me.lblPidTargetHeader.Size = New System.Drawing.Size(47, 16)
        Me.lblPidTargetHeader.TabIndex = 1
        Me.lblPidTargetHeader.Text = "Target"
        '
        'lblPidCenterHeader
        '
        Me.lblPidCenterHeader.AutoSize = True
        Me.lblPidCenterHeader.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPidCenterHeader.Location = New System.Drawing.Point(354, 14)
        Me.lblPidCenterHeader.Name = "lblPidCenterHeader"
        Me.lblPidCenterHeader.Size = New System.Drawing.Size(46, 16)
        Me.lblPidCenterHeader.TabIndex = 2
        Me.lblPidCenterHeader.Text = "Center"
        '
        'lblKD
        '
        Me.lblKD.AutoSize = True
        Me.lblKD.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKD.Location = New System.Drawing.Point(251, 92)
        Me.lblKD.Name = "lblKD"
        Me.lblKD.Size = New System.Drawing.Size(24, 16)
        Me.lblKD.TabIndex = 14
        Me.lblKD.Text = "kD"
        '
        'lblKI
        '
        Me.lblKI.AutoSize = True
        Me.lblKI.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKI.Location = New System.Drawing.Point(251, 64)
        Me.lblKI.Name = "lblKI"
        Me.lblKI.Size = New System.Drawing.Size(17, 16)
        Me.lblKI.TabIndex = 12
        Me.lblKI.Text = "kI"
        '
        'lblKP
        '
        Me.lblKP.AutoSize = True
        Me.lblKP.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKP.Location = New System.Drawing.Point(251, 36)
        Me.lblKP.Name = "lblKP"
        Me.lblKP.Size = New System.Drawing.Size(23, 16)
        Me.lblKP.TabIndex = 7
        Me.lblKP.Text = "kP"
        '
        'lblPidOutputLimit
        '
        Me.lblPidOutputLimit.AutoSize = True
        Me.lblPidOutputLimit.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPidOutputLimit.Location = New System.Drawing.Point(238, 121)
        Me.lblPidOutputLimit.Name = "lblPidOutputLimit"
        Me.lblPidOutputLimit.Size = New System.Drawing.Size(105, 32)
        Me.lblPidOutputLimit.TabIndex = 20
        Me.lblPidOutputLimit.Text = "Output Limit  % " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(center PID only)"
        Me.lblPidOutputLimit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'nudKPangvel
        '
        Me.nudKPangvel.DecimalPlaces = 3
        Me.nudKPangvel.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKPangvel.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKPangvel.Location = New System.Drawing.Point(285, 32)
        Me.nudKPangvel.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKPangvel.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKPangvel.Name = "nudKPangvel"
        Me.nudKPangvel.Size = New System.Drawing.Size(59, 24)
        Me.nudKPangvel.TabIndex = 5
        '
        'nudKIangvel
        '
        Me.nudKIangvel.DecimalPlaces = 3
        Me.nudKIangvel.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKIangvel.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKIangvel.Location = New System.Drawing.Point(285, 60)
        Me.nudKIangvel.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKIangvel.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKIangvel.Name = "nudKIangvel"
        Me.nudKIangvel.Size = New System.Drawing.Size(59, 24)
        Me.nudKIangvel.TabIndex = 10
        '
        'nudKDangvel
        '
        Me.nudKDangvel.DecimalPlaces = 3
        Me.nudKDangvel.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudKDangvel.Increment = New Decimal(New Integer() {5, 0, 0, 196608})
        Me.nudKDangvel.Location = New System.Drawing.Point(285, 88)
        Me.nudKDangvel.Margin = New System.Windows.Forms.Padding(2)
        Me.nudKDangvel.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudKDangvel.Name = "nudKDangvel"
        Me.nudKDangvel.Size = New System.Drawing.Size(59, 24)
        Me.nudKDangvel.TabIndex = 16
        '
        'gbPIDEnable
        '
        Me.gbPIDEnable.Controls.Add(Me.cbYPIDcentenab)
        Me.gbPIDEnable.Controls.Add(Me.cbXPIDcentenab)
        Me.gbPIDEnable.Controls.Add(Me.cbYPIDenab)
        Me.gbPIDEnable.Controls.Add(Me.cbXPIDenab)
        Me.gbPIDEnable.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPIDEnable.AutoSize = True
        Me.gbPIDEnable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbPIDEnable.Location = New System.Drawing.Point(450, 10)
        Me.gbPIDEnable.Margin = New System.Windows.Forms.Padding(2)
        Me.gbPIDEnable.Name = "gbPIDEnable"
        Me.gbPIDEnable.Padding = New System.Windows.Forms.Padding(4, 2, 10, 8)
        Me.gbPIDEnable.Size = New System.Drawing.Size(172, 172)
        Me.gbPIDEnable.TabIndex = 1
        Me.gbPIDEnable.TabStop = False
        Me.gbPIDEnable.Text = "Enable Axis PIDs:"
        '
        'cbYPIDcentenab
        '
        Me.cbYPIDcentenab.AutoSize = True
        Me.cbYPIDcentenab.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbYPIDcentenab.Location = New System.Drawing.Point(8, 132)
        Me.cbYPIDcentenab.Margin = New System.Windows.Forms.Padding(2)
        Me.cbYPIDcentenab.Name = "cbYPIDcentenab"
        Me.cbYPIDcentenab.Size = New System.Drawing.Size(148, 25)
        Me.cbYPIDcentenab.TabIndex = 3
        Me.cbYPIDcentenab.TabStop = False
        Me.cbYPIDcentenab.Text = "yCenterPID On?"
        Me.cbYPIDcentenab.UseVisualStyleBackColor = True
        '
        'cbXPIDcentenab
        '
        Me.cbXPIDcentenab.AutoSize = True
        Me.cbXPIDcentenab.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbXPIDcentenab.Location = New System.Drawing.Point(8, 96)
        Me.cbXPIDcentenab.Margin = New System.Windows.Forms.Padding(2)
        Me.cbXPIDcentenab.Name = "cbXPIDcentenab"
        Me.cbXPIDcentenab.Size = New System.Drawing.Size(148, 25)
        Me.cbXPIDcentenab.TabIndex = 2
        Me.cbXPIDcentenab.TabStop = False
        Me.cbXPIDcentenab.Text = "xCenterPID On?"
        Me.cbXPIDcentenab.UseVisualStyleBackColor = True
        '
        'cbYPIDenab
        '
        Me.cbYPIDenab.AutoSize = True
        Me.cbYPIDenab.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbYPIDenab.Location = New System.Drawing.Point(8, 60)
        Me.cbYPIDenab.Margin = New System.Windows.Forms.Padding(2)
        Me.cbYPIDenab.Name = "cbYPIDenab"
        Me.cbYPIDenab.Size = New System.Drawing.Size(98, 25)
        Me.cbYPIDenab.TabIndex = 1
        Me.cbYPIDenab.TabStop = False
        Me.cbYPIDenab.Text = "yPID On?"
        Me.cbYPIDenab.UseVisualStyleBackColor = True
        '
        'cbXPIDenab
        '
        Me.cbXPIDenab.AutoSize = True
        Me.cbXPIDenab.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbXPIDenab.Location = New System.Drawing.Point(8, 24)
        Me.cbXPIDenab.Margin = New System.Windows.Forms.Padding(2)
        Me.cbXPIDenab.Name = "cbXPIDenab"
        Me.cbXPIDenab.Size = New System.Drawing.Size(98, 25)
        Me.cbXPIDenab.TabIndex = 0
        Me.cbXPIDenab.TabStop = False
        Me.cbXPIDenab.Text = "xPID On?"
        Me.cbXPIDenab.UseVisualStyleBackColor = True
        '
        'tab_MiscSetting
        '
        Me.tab_MiscSetting.AutoScroll = True
        Me.tab_MiscSetting.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.tab_MiscSetting.Controls.Add(Me.cbSoftLimtCheck)
        Me.tab_MiscSetting.Controls.Add(Me.gbOverlay)
        Me.tab_MiscSetting.Controls.Add(Me.gbDetectionColors)
        Me.tab_MiscSetting.Controls.Add(Me.cbDisableUCJog)
        Me.tab_MiscSetting.Controls.Add(Me.cbCheckVersionLoad)
        Me.tab_MiscSetting.Controls.Add(Me.cbGrpMinimize)
        Me.tab_MiscSetting.Controls.Add(Me.btnConfigForm)
        Me.tab_MiscSetting.Controls.Add(Me.cbAutoSaveSettings)
        Me.tab_MiscSetting.Controls.Add(Me.cbErrMsgEnable)
        Me.tab_MiscSetting.Controls.Add(Me.gbDefaults)
        Me.tab_MiscSetting.Controls.Add(Me.cbToolTipsEnable)
        Me.tab_MiscSetting.Location = New System.Drawing.Point(4, 76)
        Me.tab_MiscSetting.Name = "tab_MiscSetting"
        Me.tab_MiscSetting.Size = New System.Drawing.Size(344, 160)
        Me.tab_MiscSetting.TabIndex = 7
        Me.tab_MiscSetting.Text = "General Settings"
        '
        'cbSoftLimtCheck
        '
        Me.cbSoftLimtCheck.AutoSize = True
        Me.cbSoftLimtCheck.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSoftLimtCheck.Location = New System.Drawing.Point(10, 140)
        Me.cbSoftLimtCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.cbSoftLimtCheck.Name = "cbSoftLimtCheck"
        Me.cbSoftLimtCheck.Size = New System.Drawing.Size(214, 21)
        Me.cbSoftLimtCheck.TabIndex = 9
        Me.cbSoftLimtCheck.Text = "Check for softlimits, abort if hit"
        Me.cbSoftLimtCheck.UseVisualStyleBackColor = True
        '  
        '  gbOverlay
        '  
        Me.gbOverlay.Controls.Add(Me.lblCrosshairLineWidth)
        Me.gbOverlay.Controls.Add(Me.nudLineWidth)
        Me.gbOverlay.Controls.Add(Me.nudCircleRadius)
        Me.gbOverlay.Controls.Add(Me.lblCircleRadius)
        Me.gbOverlay.Controls.Add(Me.lblCrosshairColor)
        Me.gbOverlay.Controls.Add(Me.btnCrosshairColor)
        Me.gbOverlay.Controls.Add(Me.lblDroColor)
        Me.gbOverlay.Controls.Add(Me.btnDROOverlayColor)
        Me.gbOverlay.Controls.Add(Me.nudCrosshairCircles)
        Me.gbOverlay.Controls.Add(Me.lblCrosshairCircleQty)
        Me.gbOverlay.Controls.Add(Me.cbCrosshairs)
        Me.gbOverlay.Controls.Add(Me.cbOverlayDRO)
        Me.gbOverlay.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbOverlay.Location = New System.Drawing.Point(290, 2)
        Me.gbOverlay.Name = "gbOverlay"
        Me.gbOverlay.Size = New System.Drawing.Size(268, 222)
        Me.gbOverlay.TabIndex = 1
        Me.gbOverlay.TabStop = False
        Me.gbOverlay.Text = "Video Overlay Controls"
        '  
        '  lblCrosshairLineWidth
        '  
        Me.lblCrosshairLineWidth.AutoSize = True
        Me.lblCrosshairLineWidth.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCrosshairLineWidth.Location = New System.Drawing.Point(87, 130)
        Me.lblCrosshairLineWidth.Name = "lblCrosshairLineWidth"
        Me.lblCrosshairLineWidth.Size = New System.Drawing.Size(73, 17)
        Me.lblCrosshairLineWidth.TabIndex = 7
        Me.lblCrosshairLineWidth.Text = "Line Width"
        '  
        '  nudLineWidth
        '  
        Me.nudLineWidth.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudLineWidth.Location = New System.Drawing.Point(38, 127)
        Me.nudLineWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudLineWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudLineWidth.Name = "nudLineWidth"
        Me.nudLineWidth.Size = New System.Drawing.Size(46, 25)
        Me.nudLineWidth.TabIndex = 6
        Me.nudLineWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '  
        '  nudCircleRadius
        '  
        Me.nudCircleRadius.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCircleRadius.Location = New System.Drawing.Point(38, 156)
        Me.nudCircleRadius.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.nudCircleRadius.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCircleRadius.Name = "nudCircleRadius"
        Me.nudCircleRadius.Size = New System.Drawing.Size(46, 25)
        Me.nudCircleRadius.TabIndex = 8
        Me.nudCircleRadius.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '  
        '  lblCircleRadius
        '  
        Me.lblCircleRadius.AutoSize = True
        Me.lblCircleRadius.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCircleRadius.Location = New System.Drawing.Point(87, 159)
        Me.lblCircleRadius.Name = "lblCircleRadius"
        Me.lblCircleRadius.Size = New System.Drawing.Size(130, 17)
        Me.lblCircleRadius.TabIndex = 9
        Me.lblCircleRadius.Text = "Circle Radius (pixels)"
        '  
        '  lblCrosshairColor
        '  
        Me.lblCrosshairColor.AutoSize = True
        Me.lblCrosshairColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCrosshairColor.Location = New System.Drawing.Point(63, 100)
        Me.lblCrosshairColor.Name = "lblCrosshairColor"
        Me.lblCrosshairColor.Size = New System.Drawing.Size(100, 17)
        Me.lblCrosshairColor.TabIndex = 5
        Me.lblCrosshairColor.Text = "Crosshair Color"
        '  
        '  btnCrosshairColor
        '  
        Me.btnCrosshairColor.BackColor = System.Drawing.Color.Transparent
        Me.btnCrosshairColor.FlatAppearance.BorderSize = 2
        Me.btnCrosshairColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCrosshairColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCrosshairColor.Location = New System.Drawing.Point(38, 97)
        Me.btnCrosshairColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCrosshairColor.Name = "btnCrosshairColor"
        Me.btnCrosshairColor.Size = New System.Drawing.Size(19, 23)
        Me.btnCrosshairColor.TabIndex = 4
        Me.btnCrosshairColor.UseVisualStyleBackColor = False
        '  
        '  lblDroColor
        '  
        Me.lblDroColor.AutoSize = True
        Me.lblDroColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDroColor.Location = New System.Drawing.Point(63, 45)
        Me.lblDroColor.Name = "lblDroColor"
        Me.lblDroColor.Size = New System.Drawing.Size(71, 17)
        Me.lblDroColor.TabIndex = 2
        Me.lblDroColor.Text = "DRO Color"
        '  
        '  btnDROOverlayColor
        '  
        Me.btnDROOverlayColor.BackColor = System.Drawing.Color.Transparent
        Me.btnDROOverlayColor.FlatAppearance.BorderSize = 2
        Me.btnDROOverlayColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDROOverlayColor.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDROOverlayColor.Location = New System.Drawing.Point(38, 42)
        Me.btnDROOverlayColor.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnDROOverlayColor.Name = "btnDROOverlayColor"
        Me.btnDROOverlayColor.Size = New System.Drawing.Size(19, 23)
        Me.btnDROOverlayColor.TabIndex = 1
        Me.btnDROOverlayColor.UseVisualStyleBackColor = False
        '  
        '  nudCrosshairCircles
        '  
        Me.nudCrosshairCircles.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudCrosshairCircles.Location = New System.Drawing.Point(38, 185)
        Me.nudCrosshairCircles.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudCrosshairCircles.Name = "nudCrosshairCircles"
        Me.nudCrosshairCircles.Size = New System.Drawing.Size(46, 25)
        Me.nudCrosshairCircles.TabIndex = 10
        Me.nudCrosshairCircles.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '  
        '  lblCrosshairCircleQty
        '  
        Me.lblCrosshairCircleQty.AutoSize = True
        Me.lblCrosshairCircleQty.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCrosshairCircleQty.Location = New System.Drawing.Point(87, 188)
        Me.lblCrosshairCircleQty.Name = "lblCrosshairCircleQty"
        Me.lblCrosshairCircleQty.Size = New System.Drawing.Size(150, 17)
        Me.lblCrosshairCircleQty.TabIndex = 11
        Me.lblCrosshairCircleQty.Text = "Qty. of Crosshair Circles"
        '  
        '  cbCrosshairs
        '  
        Me.cbCrosshairs.AutoSize = True
        Me.cbCrosshairs.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCrosshairs.Location = New System.Drawing.Point(15, 72)
        Me.cbCrosshairs.Name = "cbCrosshairs"
        Me.cbCrosshairs.Size = New System.Drawing.Size(165, 21)
        Me.cbCrosshairs.TabIndex = 3
        Me.cbCrosshairs.Text = "Crosshairs on Overlay?"
        Me.cbCrosshairs.UseVisualStyleBackColor = True
        '  
        '  cbOverlayDRO
        '  
        Me.cbOverlayDRO.AutoSize = True
        Me.cbOverlayDRO.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOverlayDRO.Location = New System.Drawing.Point(15, 20)
        Me.cbOverlayDRO.Name = "cbOverlayDRO"
        Me.cbOverlayDRO.Size = New System.Drawing.Size(178, 21)
        Me.cbOverlayDRO.TabIndex = 0
        Me.cbOverlayDRO.Text = "DROs on Image Overlay?"
        Me.cbOverlayDRO.UseVisualStyleBackColor = True
        '
        'cbDisableUCJog
        '
        Me.cbDisableUCJog.AutoSize = True
        Me.cbDisableUCJog.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDisableUCJog.Location = New System.Drawing.Point(10, 117)
        Me.cbDisableUCJog.Margin = New System.Windows.Forms.Padding(4)
        Me.cbDisableUCJog.Name = "cbDisableUCJog"
        Me.cbDisableUCJog.Size = New System.Drawing.Size(261, 23)
        Me.cbDisableUCJog.TabIndex = 7
        Me.cbDisableUCJog.Text = "Disable Jogging in UCCNC interface?"
        Me.cbDisableUCJog.UseVisualStyleBackColor = True
        '
        'cbCheckVersionLoad
        '
        Me.cbCheckVersionLoad.AutoSize = True
        Me.cbCheckVersionLoad.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCheckVersionLoad.Location = New System.Drawing.Point(10, 94)
        Me.cbCheckVersionLoad.Margin = New System.Windows.Forms.Padding(4)
        Me.cbCheckVersionLoad.Name = "cbCheckVersionLoad"
        Me.cbCheckVersionLoad.Size = New System.Drawing.Size(264, 23)
        Me.cbCheckVersionLoad.TabIndex = 6
    End Sub

End Class
End Namespace
