Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports MagnetWindows
Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.IO
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf
Imports netDxf.Blocks
Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports Emgu.CV
Imports Emgu.CV.Cuda
Imports Emgu.CV.Structure
Imports Emgu.CV.UI
Imports Emgu.CV.Util
Imports Emgu.CV.CvEnum
Imports Emgu.Util
Imports Emgu.CV.XPhoto
Imports System.Runtime.InteropServices
Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

#Region "MagnetDrawing"


    Public Function ContourCntr(cannyEdges As IInputOutputArray,
                            result As IInputOutputArray,
                            pointCenterFrame As Drawing.Point,
                            settings As FrameSettings) As VectorOfPoint

        Dim num As Integer = 0
        Dim max As Double = 0
        Dim targetContour As New VectorOfPoint

        Dim targetPoint As Drawing.PointF

        Dim tgCntr As New Drawing.Point


        Using hierarchy As New Mat()
            Using contours As New VectorOfVectorOfPoint()
                Try
                    CvInvoke.FindContours(cannyEdges, contours, hierarchy, RetrType.Tree, ChainApproxMethod.ChainApproxNone)
                    If contours.Size = 0 Then Return targetContour

                    ' The largest area wins. On equal areas the first contour is kept, and num
                    ' stays 0 if every area is zero.
                    For i = 0 To contours.Size - 1
                        Dim area As Double = CvInvoke.ContourArea(contours(i), False)
                        If area > max Then
                            max = area
                            num = i
                        End If
                    Next

                    Dim currentMoments As Moments = CvInvoke.Moments(contours(num), False)
                    Dim targetX As Double = currentMoments.M10 / currentMoments.M00
                    Dim targetY As Double = currentMoments.M01 / currentMoments.M00

                    ' With fewer than two contours, or a zero-area contour, the target falls back
                    ' to the frame centre. The centroid division above gives Infinity or NaN
                    ' rather than throwing, so computing it first is harmless. The fallback gives
                    ' a zero-length vector, so no arrow is drawn and the errors come out as zero.
                    If contours.Size < 2 OrElse currentMoments.M00 = 0 Then
                        targetX = pointCenterFrame.X
                        targetY = pointCenterFrame.Y
                    End If

                    ' CInt rounds half to even, so a centroid x of 2.5 becomes 2 and 3.5 becomes
                    ' 4.
                    tgCntr = New Drawing.Point(CInt(targetX), CInt(targetY))

                    targetPoint.X = CSng(targetX)
                    targetPoint.Y = CSng(targetY)

                    CvInvoke.DrawContours(result, contours, num, colorLines, 3, LineType.EightConnected, hierarchy:=hierarchy)

                    CvInvoke.Circle(result, tgCntr, 7, colorTargetPoint, -1)

                    ' The points are copied into a new vector because the contours collection is
                    ' disposed at the end of the Using block. ChainApproxNone keeps every boundary
                    ' pixel, so the copy holds the full outline.
                    targetContour = New VectorOfPoint(contours(num).ToArray)

                    Me.DrawMoveVector(_outputFrame, tgCntr, pointCenterFrame, colorVector)
                    Me.autostopTarget(tgCntr, pointCenterFrame, settings)

                    ' The same centroid is passed as both the centre target and the far target.
                    Me.setPIDTarget(targetPoint, targetPoint, settings)

                    ' The frame centre is the origin of the tracking coordinates, so the current
                    ' position is always (0,0). Each error therefore equals the target offset from
                    ' the centre.
                    CurrentXPos = pointCenterFrame.X - pointCenterFrame.X 'offset zero point
                    CurrentYPos = (pointCenterFrame.Y - pointCenterFrame.Y) * -1 'offset zero point and invert

                    ' The three mode blocks are not exclusive. If several modes are on, the later
                    ' block overwrites errorX and errorY, so AngVel mode wins over both PID modes.
                    If settings.PidModeOn Then
                        errorX = TargetXPos - CurrentXPos
                        errorY = TargetYPos - CurrentYPos
                        errorXcenter = 0
                        errorYcenter = 0
                    End If

                    If settings.PidCenterModeOn Then
                        errorX = TargetXPos - CurrentXPos
                        errorY = TargetYPos - CurrentYPos
                        errorXcenter = TargetXCenter - CurrentXPos
                        errorYcenter = TargetYCenter - CurrentYPos
                    End If

                    If settings.AngVelModeOn Then
                        errorX = TargetXAngVel - CurrentXPos
                        errorY = TargetYAngVel - CurrentYPos
                        errorXcenter = 0
                        errorYcenter = 0
                    End If
                    Me.outputstring1 = "Cur X Error= " + fn(errorX, 4) + " + " + fn(errorXcenter, 4)
                    Me.outputstring2 = "Cur Y Error= " + fn(errorY, 4) + " + " + fn(errorYcenter, 4)

                    Me.outputstring3 = "Angle = " + fn(errorangle, 4)
                    Me.outputstring4 = "VelAng= " + fn(speedalpha, 4)
                    Me.outputstring5 = "VelMag = " + fn(speedmagnitude, 4)
                    ' BeginInvoke queues the readout update on the UI thread without waiting, so
                    ' frame processing is not held up by the redraw.
                    Me.BeginInvoke(Sub() PrintErrorString())

                Catch ex As Exception
                    ' On an error the method still returns. The result is the empty contour, or
                    ' the copied contour if the failure came after it was made.
                    ReportFrameError(ex)
                End Try
            End Using
        End Using
        Return targetContour
    End Function

    Public Sub autostopTarget(ByRef curPt As Drawing.Point, ByRef targetPt As Drawing.Point, settings As FrameSettings)
        If settings.AutoStopTargetOn Then
            targetInTol = False
            If Geometry.Points.PtDistance(curPt, targetPt) < targetDistanceThresh Then
                targetInTol = True
            End If
            If targetInTol Then
                targetCount += 1
            Else
                targetCount = 0
            End If

            ' The stop click fires only after more than targetcountLimit frames in a row within
            ' tolerance. With a limit of 5 it fires on the 6th frame. Any frame out of tolerance
            ' resets the count to zero. Invoke blocks the calling thread until the UI has handled
            ' the click.
            If targetInTol AndAlso targetCount > targetcountLimit AndAlso settings.PidTimerEnabled Then
                Me.Invoke(Sub() btnRunStop.PerformClick())
            End If
        End If
    End Sub

    Public Sub DrawMoveVector(displayframe As Mat,
                              target As Drawing.Point,
                              origin As Drawing.Point,
                              color As MCvScalar,
                              Optional linethick As Integer = 3)


        If Geometry.Points.PtDistance(target, origin) > 20 Then 'if distance between etarget and origin is zero we cant draw a line and the cv.arrowedline funciton causes debugger crash (cant handle zero length line at end of arrow)

            'floor to align arrow point with target point
            Dim movementVectorPx As Drawing.Point
            Dim movementVectorPxX As Double
            Dim movementVectorPxY As Double

            ' The arrow stops at 85% of the way to the target. For example, origin (0,0) and
            ' target (100,40) give a tip at (85,34). tipLength is a fraction of this shortened
            ' length.
            movementVectorPxX = Convert.ToDouble(origin.X) + 0.85 * (Convert.ToDouble(target.X) - Convert.ToDouble(origin.X))
            movementVectorPxY = Convert.ToDouble(origin.Y) + 0.85 * (Convert.ToDouble(target.Y) - Convert.ToDouble(origin.Y))
            movementVectorPx = New Drawing.Point(CInt(Math.Floor(movementVectorPxX)), CInt(Math.Floor(movementVectorPxY)))

            CvInvoke.ArrowedLine(displayframe, origin, movementVectorPx, color, linethick, tipLength:=.1)

        End If
    End Sub
#End Region

#Region "Frame Processing"
    Dim outputstring1, outputstring2, outputstring3, outputstring4, outputstring5 As String

    ''' <summary>
    ''' The camera's ImageGrabbed handler, run on the capture thread for every frame: retrieve,
    ''' count, threshold and edge the frame as Auto Tune does, mask it, run the chosen detector,
    ''' draw the overlays and show the chosen view stage.
    ''' </summary>
    Private Sub ProcessFrame(sender As Object, e As EventArgs)
        Try
            Dim cam As VideoCapture = TryCast(sender, VideoCapture)
            If cam Is Nothing OrElse Not cam.Retrieve(_frame) OrElse _frame.Width = 0 Then
                mRetrieveFailures += 1
                ' Failures are reported only once no frame has come for the grace time, counted
                ' from Start until the first frame and from the last good frame after that.
                If mLastFrameSW.Elapsed.TotalSeconds > If(mFramesOK = 0, FirstFrameGraceSeconds, FrameGapGraceSeconds) Then
                    ReportFrameError(New Exception("No frame could be retrieved from the camera"))
                End If
                Return
            End If
            mFramesOK += 1
            mLastFrameSW.Restart()
            fpsCount += 1
            If fpsSW.ElapsedMilliseconds >= 1000 Then
                camFPS = fpsCount * 1000.0 / fpsSW.ElapsedMilliseconds
                fpsCount = 0
                fpsSW.Restart()
            End If
            CaptureAutoTuneFrame()

            Dim s As FrameSettings = CType(Me.Invoke(New Func(Of Integer, FrameSettings)(AddressOf GetFrameSettings),
                                                     Math.Min(_frame.Width, _frame.Height)), FrameSettings)
            colorLines = New Bgr(s.LineColor).MCvScalar
            colorTargetPoint = New Bgr(s.TargetColor).MCvScalar
            colorVector = New Bgr(s.MoveVectorColor).MCvScalar
            pointCenterFrame = New Drawing.Point(CInt(_frame.Width / 2), CInt(_frame.Height / 2))

            ' The same binary, smoothing and edge steps as Auto Tune, so tuned values act the same.
            Dim binary As Mat = If(s.HsvModeOn, _HSVthresholdFrame, _threshgrayFrame)
            BuildBinary(_frame, s.HsvModeOn, s.BlurVal, CInt(s.HLow), CInt(s.HHigh), CInt(s.SLow), CInt(s.SHigh),
                        CInt(s.VLow), CInt(s.VHigh), binary)
            SmoothBinary(binary, _smoothedGrayFrame)
            CannyEdges(_smoothedGrayFrame, CInt(s.CannyLowVal), CInt(s.CannyHighVal), s.CannyThicknessVal, _cannyFrame)
            ' Stages made only to be shown.
            If s.ViewHSVOrigOn Then CvInvoke.CvtColor(_frame, _HSVFrame, ColorConversion.Bgr2Hsv)
            If s.ViewGrayBlurOn OrElse (s.MultiViewOn AndAlso Not s.HsvModeOn) Then
                CvInvoke.CvtColor(_frame, _grayFrame, ColorConversion.Bgr2Gray)
                If s.BlurVal > 0 Then CvInvoke.GaussianBlur(_grayFrame, _grayFrame, New Drawing.Size(s.BlurVal Or 1, s.BlurVal Or 1), 0, 0, BorderType.Reflect101)
            End If

            Dim edges As Mat = _cannyFrame
            Dim masked As Mat = _frame
            _frame.CopyTo(_outputFrame)
            If s.MaskedOn Then
                Using mask As Mat = Mat.Zeros(_frame.Rows, _frame.Cols, DepthType.Cv8U, 1)
                    If s.RectMaskOn Then
                        ' Centred on the frame, its height along the mask direction angClick (0 is
                        ' up, -90 is right) and its width across it.
                        Dim a As Double = (angClick + 90) * Math.PI / 180
                        Dim hx As Double = Math.Cos(a) * s.MaskHeightRadVal / 2, hy As Double = -Math.Sin(a) * s.MaskHeightRadVal / 2
                        Dim wx As Double = Math.Sin(a) * s.RecMaskWidthVal / 2, wy As Double = Math.Cos(a) * s.RecMaskWidthVal / 2
                        Dim c As Drawing.Point = pointCenterFrame
                        Using corners As New VectorOfPoint({New Drawing.Point(CInt(c.X + hx + wx), CInt(c.Y + hy + wy)),
                                                            New Drawing.Point(CInt(c.X + hx - wx), CInt(c.Y + hy - wy)),
                                                            New Drawing.Point(CInt(c.X - hx - wx), CInt(c.Y - hy - wy)),
                                                            New Drawing.Point(CInt(c.X - hx + wx), CInt(c.Y - hy + wy))})
                            CvInvoke.FillConvexPoly(mask, corners, New MCvScalar(255))
                        End Using
                    Else
                        CvInvoke.Circle(mask, pointCenterFrame, CInt(s.MaskHeightRadVal), New MCvScalar(255), -1)
                    End If
                    _maskedFrame.Dispose()
                    _maskedFrame = Mat.Zeros(_frame.Rows, _frame.Cols, DepthType.Cv8U, 3)
                    _frame.CopyTo(_maskedFrame, mask)
                    _maskedcannyFrame.Dispose()
                    _maskedcannyFrame = Mat.Zeros(_frame.Rows, _frame.Cols, DepthType.Cv8U, 1)
                    _cannyFrame.CopyTo(_maskedcannyFrame, mask)
                    MaskOutline(mask, _outputFrame)
                End Using
                edges = _maskedcannyFrame
                masked = _maskedFrame
            End If

            If s.LineDetectOn Then
                LineDetect(edges, s)
            ElseIf s.ContourDetectOn Then
                ContourCntr(edges, _outputFrame, pointCenterFrame, s).Dispose()
            End If
            If s.CrosshairsOn Then drawreticle(_outputFrame, s)
            If s.OverlayDROOn Then DROonDisplay(_outputFrame, UC.GetXpos, UC.GetYpos, UC.GetZpos, s)

            ' lockVid is held while setScreens swaps the image boxes; a frame that Stop overtook is not shown.
            If lockVid OrElse Not _captureInProgress Then Return
            If s.MultiViewOn Then
                CaptureBoxTL.Image = _frame
                CaptureBoxTR.Image = If(s.HsvModeOn, binary, _grayFrame)
                CaptureBoxLL.Image = edges
                CaptureBoxLR.Image = _outputFrame
            Else
                Dim view As Mat = _outputFrame
                If s.ViewCaptureOn Then view = _frame
                If s.ViewMaskedOn Then view = masked
                If s.ViewGrayBlurOn Then view = _grayFrame
                If s.ViewHSVOrigOn Then view = _HSVFrame
                If s.ViewHSVThreshOn Then view = binary
                If s.ViewCannyOn Then view = edges
                captureboxMain.Image = view
            End If
        Catch ex As Exception
            ReportFrameError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Snapshot of the detection and overlay controls, taken on the UI thread for one frame.
    ''' Without "Use custom line detection settings" the line values are the built-in defaults:
    ''' rho 1 and 180 angles as the tooltips suggest, and lengths scaled to the frame's smaller
    ''' side <paramref name="m"/> as Auto Tune sets them.
    ''' </summary>
    Private Function GetFrameSettings(m As Integer) As FrameSettings
        Dim adv As Boolean = cbAdvancedAdjust.Checked
        Return New FrameSettings With {
            .LineColor = btnLineColor.BackColor, .TargetColor = btnTargetColor.BackColor,
            .MoveVectorColor = btnMoveVectorColor.BackColor, .CrosshairColor = btnCrosshairColor.BackColor,
            .DROOverlayColor = btnDROOverlayColor.BackColor, .PidTimerEnabled = timerPIDUpdate.Enabled,
            .HsvModeOn = cbHsvCheckBox.Checked, .RoundMaskOn = rbRoundMask.Checked, .RectMaskOn = rbRectMask.Checked,
            .LineDetectOn = cbLineDetect.Checked, .AdvancedAdjustOn = adv, .MaskedOn = CheckBoxMasked.Checked,
            .IntersectionsOn = cbIntersections.Checked, .PidModeOn = rbPID.Checked, .PidCenterModeOn = rbPIDcenter.Checked,
            .AngVelModeOn = rbAngVel.Checked, .ContourDetectOn = cbContourDetect.Checked, .CircleDetectOn = cbCircleDetect.Checked,
            .CrosshairsOn = cbCrosshairs.Checked, .OverlayDROOn = cbOverlayDRO.Checked, .MultiViewOn = rbMulti.Checked,
            .ViewCaptureOn = rb_Capture.Checked, .ViewMaskedOn = rb_masked.Checked, .ViewGrayBlurOn = rbGrayBlur.Checked,
            .ViewHSVOrigOn = rbHSVorig.Checked, .ViewHSVThreshOn = rbHSVthresh.Checked, .ViewCannyOn = rb_Canny.Checked,
            .ViewCompOutputOn = rb_CompOutput.Checked, .AutoStopTargetOn = cbAutoStopTarget.Checked,
            .BlurVal = CInt(nudBlur.Value), .MaskHeightRadVal = nudMaskHeightRad.Value, .RecMaskWidthVal = nudRecMaskWidth.Value,
            .DeltaMaskAngleVal = nudDeltaMaskAngle.Value, .CannyLowVal = nudCannyLow.Value, .CannyHighVal = nudCannyHigh.Value,
            .CannyThicknessVal = CInt(nudCannyThickness.Value),
            .RhoVal = If(adv, CDbl(nudRho.Value), 1), .ThetaVal = If(adv, CDbl(nudTheta.Value), 180),
            .LineThresholdVal = If(adv, CInt(nudLineThreshold.Value), 40),
            .LineMinVal = If(adv, CDbl(nudLineMin.Value), 0.08 * m), .LineGapVal = If(adv, CDbl(nudLineGap.Value), 0.02 * m),
            .LineDistThresVal = If(adv, CDbl(nudLineDistThres.Value), 0.1 * m), .AngleThresVal = If(adv, CDbl(nudAngleThres.Value), 10),
            .ColinearityVal = If(adv, CDbl(nudColinearity.Value), 0.1 * m), .CircleThreshVal = nudCircleThresh.Value,
            .LineWidthVal = CInt(nudLineWidth.Value), .CircleRadiusVal = CInt(nudCircleRadius.Value),
            .CrosshairCirclesVal = CInt(nudCrosshairCircles.Value),
            .HLow = trackbar_H.ValueLeft, .HHigh = trackbar_H.ValueRight, .SLow = trackbar_S.ValueLeft,
            .SHigh = trackbar_S.ValueRight, .VLow = trackbar_V.ValueLeft, .VHigh = trackbar_V.ValueRight}
    End Function

    ''' <summary>
    ''' Line detector: Hough segments on the edges, merged and drawn. With Intersections on, the
    ''' crossing of the two longest lines is the target. Otherwise the longest line is traced: its
    ''' point nearest the frame centre is the centre target, its end ahead in the mask direction
    ''' the far target, and the mask direction turns toward the line by at most the Mask Max Angle
    ''' Delta per frame (any amount on the first frame after a double-click). No line targets the
    ''' frame centre, as in ContourCntr.
    ''' </summary>
    Private Sub LineDetect(edges As Mat, settings As FrameSettings)
        Dim found As New List(Of LineSegment2D)(CvInvoke.HoughLinesP(edges, settings.RhoVal, Math.PI / Math.Max(1.0, settings.ThetaVal),
                                                                      settings.LineThresholdVal, settings.LineMinVal, settings.LineGapVal))
        found = MergeColinearLineSegments(found, settings.LineDistThresVal, settings.AngleThresVal, settings.ColinearityVal)
        For Each ln As LineSegment2D In found
            CvInvoke.Line(_outputFrame, ln.P1, ln.P2, colorLines, 2)
        Next
        Dim best As List(Of LineSegment2D) = GetTwoLongestLines(found)
        Dim c As Drawing.Point = pointCenterFrame
        Dim nearPt As New Drawing.PointF(c.X, c.Y)
        Dim farPt As Drawing.PointF = nearPt
        If settings.IntersectionsOn AndAlso best.Count = 2 Then
            Dim a As LineSegment2D = best(0), b As LineSegment2D = best(1)
            Dim ux As Double = a.P2.X - a.P1.X, uy As Double = a.P2.Y - a.P1.Y
            Dim vx As Double = b.P2.X - b.P1.X, vy As Double = b.P2.Y - b.P1.Y
            ' The two lines are more than 45 degrees apart, so the denominator is never zero.
            Dim t As Double = ((b.P1.X - a.P1.X) * vy - (b.P1.Y - a.P1.Y) * vx) / (ux * vy - uy * vx)
            nearPt = New Drawing.PointF(CSng(a.P1.X + t * ux), CSng(a.P1.Y + t * uy))
            farPt = nearPt
        ElseIf best.Count > 0 Then
            Dim p1 As Drawing.Point = best(0).P1, p2 As Drawing.Point = best(0).P2
            Dim dir As Double = (angClick + 90) * Math.PI / 180
            If (p2.X - p1.X) * Math.Cos(dir) - (p2.Y - p1.Y) * Math.Sin(dir) < 0 Then
                p1 = best(0).P2
                p2 = best(0).P1
            End If
            Dim dx As Double = p2.X - p1.X, dy As Double = p2.Y - p1.Y
            Dim t As Double = ((c.X - p1.X) * dx + (c.Y - p1.Y) * dy) / (dx * dx + dy * dy)
            nearPt = New Drawing.PointF(CSng(p1.X + t * dx), CSng(p1.Y + t * dy))
            farPt = New Drawing.PointF(p2.X, p2.Y)
            errorangle = Math.IEEERemainder(Math.Atan2(-dy, dx) * 180 / Math.PI - 90 - angClick, 360)
            Dim turn As Double = errorangle
            If limitAngle Then turn = Math.Max(-settings.DeltaMaskAngleVal, Math.Min(settings.DeltaMaskAngleVal, turn))
            System.Threading.Interlocked.Exchange(angClick, angClick + turn)
            limitAngle = True
        End If

        Dim tg As New Drawing.Point(CInt(farPt.X), CInt(farPt.Y))
        CvInvoke.Circle(_outputFrame, tg, 7, colorTargetPoint, -1)
        Me.DrawMoveVector(_outputFrame, tg, c, colorVector)
        Me.autostopTarget(tg, c, settings)
        Me.setPIDTarget(nearPt, farPt, settings)

        ' Same readouts as ContourCntr; the modes are exclusive radio buttons.
        errorX = If(settings.AngVelModeOn, TargetXAngVel, TargetXPos) - CurrentXPos
        errorY = If(settings.AngVelModeOn, TargetYAngVel, TargetYPos) - CurrentYPos
        errorXcenter = If(settings.PidCenterModeOn, TargetXCenter - CurrentXPos, 0)
        errorYcenter = If(settings.PidCenterModeOn, TargetYCenter - CurrentYPos, 0)
        Me.outputstring1 = "Cur X Error= " + fn(errorX, 4) + " + " + fn(errorXcenter, 4)
        Me.outputstring2 = "Cur Y Error= " + fn(errorY, 4) + " + " + fn(errorYcenter, 4)
        Me.outputstring3 = "Angle = " + fn(errorangle, 4)
        Me.outputstring4 = "VelAng= " + fn(speedalpha, 4)
        Me.outputstring5 = "VelMag = " + fn(speedmagnitude, 4)
        Me.BeginInvoke(New Action(AddressOf PrintErrorString))
    End Sub

    ''' <summary>Shows the readout texts of the last frame in the five readout labels.</summary>
    Private Sub PrintErrorString()
        errorXLabel.Text = outputstring1
        errorYLabel.Text = outputstring2
        ErrAngleLabel.Text = outputstring3
        Label_velAngle.Text = outputstring4
        Label_velMag.Text = outputstring5
    End Sub
#End Region


#Region "Masking"

    ''' <summary>
    ''' <para>Draw HSV contour outline of masked areas on Main View</para>
    ''' <paramref name="displayFrame"/>
    ''' </summary>
    Public Sub MaskOutline(detectionFrame As Mat, displayFrame As Mat)
        Using maskCnts As New VectorOfVectorOfPoint
            ' RetrType.List returns all contours without nesting, so no hierarchy is needed.
            ' Polylines then closes each outline.
            CvInvoke.FindContours(detectionFrame, maskCnts, Nothing, RetrType.List, ChainApproxMethod.ChainApproxSimple)

            If maskCnts.Size > 0 Then
                ' Draw CONTOUR Mask as polyline on main view; create distinct color outline
                Dim maxArea As Double = 0
                For i = 0 To maskCnts.Size - 1
                    Dim area As Double = CvInvoke.ContourArea(maskCnts(i), False)
                    If area > maxArea Then
                        maxArea = area
                    End If
                Next

                CvInvoke.Polylines(displayFrame, maskCnts, True, maskingColor, thickness:=1)
            End If

        End Using


    End Sub

    Private Sub rbMulti_CheckedChanged(sender As Object, e As EventArgs) Handles rbMulti.CheckedChanged
        setScreens()
    End Sub

    Private Sub setScreens()

        ' lockVid is held True while the view controls are swapped. Exactly one of the multi-view
        ' panel and the main capture box ends up visible and filling the form.
        lockVid = True
        If rbMulti.Checked Then
            tablepanelMultiView.Dock = DockStyle.Fill
            tablepanelMultiView.Visible = True
            tablepanelMultiView.Enabled = True
            captureboxMain.Dock = DockStyle.None
            captureboxMain.Visible = False
            captureboxMain.Enabled = False
        Else
            tablepanelMultiView.Dock = DockStyle.None
            tablepanelMultiView.Visible = False
            tablepanelMultiView.Enabled = False
            captureboxMain.Dock = DockStyle.Fill
            captureboxMain.Visible = True
            captureboxMain.Enabled = True
        End If

        lockVid = False
    End Sub

    Private Sub cbAdvancedAdjust_CheckedChanged(sender As Object, e As EventArgs) Handles cbAdvancedAdjust.CheckedChanged
        UpdateDetectView()
    End Sub

    Public Sub DROonDisplay(frame As Mat,
                            xdro As Double, ydro As Double, zdro As Double,
                            settings As FrameSettings)

        Dim origin As System.Drawing.Point = New System.Drawing.Point(20, 40)
        ' The values are formatted with the default String.Format rules for Double and the current
        ' culture, with no rounding.
        Dim lines() As String = {String.Format("X: {0}", xdro), String.Format("Y: {0}", ydro), String.Format("Z: {0}", zdro)}

        WriteMultilineText2(frame, lines, origin, settings)

    End Sub

    Public Sub WriteMultilineText2(frame As Mat, lines As String(), origin As System.Drawing.Point, settings As FrameSettings)

        ' Set the color of the lines of text
        If settings.DROOverlayColor <> Nothing Then
            droColor = New Emgu.CV.Structure.Bgr(settings.DROOverlayColor).MCvScalar
        Else
            droColor = New Emgu.CV.Structure.Bgr(Drawing.Color.Chartreuse).MCvScalar
        End If

        ' Calculate the step between the lines
        Dim step_ As Integer = 40

        ' Write the actual text by looping over lines 
        ' and invoking the PutText method of CvInvoke
        For i As Integer = 0 To lines.Length - 1
            ' Lines are 40 px apart from the given origin. From DROonDisplay's origin the
            ' baselines fall at y = 40, 80 and 120.
            Dim y As Integer = i * step_ + origin.Y
            Dim cvPos As New System.Drawing.Point(origin.X, y)
            CvInvoke.PutText(frame, lines(i), cvPos, FontFace.HersheySimplex, 0.9,
                             droColor, 2,
                             LineType.EightConnected, False)
        Next
    End Sub

    Public Sub drawreticle(frame As IInputOutputArray, settings As FrameSettings)

        Dim color As MCvScalar

        If settings.CrosshairColor <> Nothing Then
            color = New Emgu.CV.Structure.Bgr(settings.CrosshairColor).MCvScalar
        Else
            ' The fallback MCvScalar is in BGR order, so (255,0,0) draws blue.
            color = New Emgu.CV.Structure.MCvScalar(255, 0, 0)
        End If

        Dim linewidth As Integer
        Dim circleradius As Integer

        Dim pointLeftFrame As System.Drawing.Point
        pointLeftFrame.X = 0
        ' The crosshair is sized from _frame, not from the frame argument. Height / 2 is floating
        ' division, so 481 / 2 = 240.5 rounds half to even to 240.
        pointLeftFrame.Y = CInt(_frame.Height / 2)

        Dim pointRightFrame As System.Drawing.Point
        pointRightFrame.X = CInt(_frame.Width)
        pointRightFrame.Y = CInt(_frame.Height / 2)

        Dim pointTopFrame As System.Drawing.Point
        pointTopFrame.X = CInt(_frame.Width / 2)
        pointTopFrame.Y = 0

        Dim pointBottomFrame As System.Drawing.Point
        pointBottomFrame.X = CInt(_frame.Width / 2)
        pointBottomFrame.Y = CInt(_frame.Height)

        Dim pointCenterFrame As System.Drawing.Point
        pointCenterFrame.X = CInt(_frame.Width / 2)
        pointCenterFrame.Y = CInt(_frame.Height / 2)

        linewidth = settings.LineWidthVal

        CvInvoke.Line(frame, pointLeftFrame, pointRightFrame, color, linewidth, lineType:=LineType.EightConnected)
        CvInvoke.Line(frame, pointTopFrame, pointBottomFrame, color, linewidth, lineType:=LineType.EightConnected)

        circleradius = settings.CircleRadiusVal

        If settings.CrosshairCirclesVal > 0 Then
            ' Circles are spaced evenly. For example, 3 circles with a radius of 50 have radii of
            ' 50, 100 and 150.
            For i = 1 To settings.CrosshairCirclesVal
                CvInvoke.Circle(frame, pointCenterFrame, i * circleradius, color, linewidth)
            Next
        End If
    End Sub

    Private Sub setPIDTarget(centerTarget As PointF, farTarget As PointF, settings As FrameSettings)

        If settings.PidModeOn Then

            CurrentXPos = pointCenterFrame.X - pointCenterFrame.X 'offset zero point
            CurrentYPos = (pointCenterFrame.Y - pointCenterFrame.Y) * -1 'offset zero point and invert

            TargetXPos = farTarget.X - pointCenterFrame.X 'offset zero point
            ' The Y offset is negated so that up is positive, unlike image rows which grow
            ' downward.
            TargetYPos = (farTarget.Y - pointCenterFrame.Y) * -1 'offset zero point and invert

            TargetXCenter = 0
            TargetYCenter = 0
        End If

        If settings.PidCenterModeOn Then

            CurrentXPos = pointCenterFrame.X - pointCenterFrame.X 'offset zero point
            CurrentYPos = (pointCenterFrame.Y - pointCenterFrame.Y) * -1 'offset zero point and invert

            TargetXPos = farTarget.X - pointCenterFrame.X 'offset zero point
            TargetYPos = (farTarget.Y - pointCenterFrame.Y) * -1 'offset zero point and invert

            TargetXCenter = centerTarget.X - pointCenterFrame.X 'offset zero point
            TargetYCenter = (centerTarget.Y - pointCenterFrame.Y) * -1 'offset zero point and invert
        End If

        If settings.AngVelModeOn Then

            TargetXAngVel = centerTarget.X - pointCenterFrame.X 'offset zero point
            TargetYAngVel = (centerTarget.Y - pointCenterFrame.Y) * -1 'offset zero point and invert

            'tan-1 (dy / dx)
            speedalpha = Math.Atan2((farTarget.Y - pointCenterFrame.Y) * -1,
                                        farTarget.X - pointCenterFrame.X) _
                                            * 180 / Math.PI

            ' Atan2 returns -180 to 180 degrees, which is mapped to 0 to 360. For example, a
            ' target 10 px right and 10 px up gives 45.
            If speedalpha < 0 Then
                speedalpha += 360
            End If

            ' The distance from the centre is expressed in units of the mask height or radius.
            speedmagnitude = Geometry.Points.PtDistance(New Drawing.Point(farTarget.X, farTarget.Y), pointCenterFrame) / settings.MaskHeightRadVal
        End If
    End Sub

    ''' <summary>
    ''' Calculates the angle between two lines in degrees
    ''' </summary>
    Private Shared Function LineAngleDifference(a As LineSegment2D, b As LineSegment2D) As Double
        Dim angleA As Double = (Math.Atan2(a.P2.Y - a.P1.Y, a.P2.X - a.P1.X) * 180.0 / Math.PI)
        Dim angleB As Double = (Math.Atan2(b.P2.Y - b.P1.Y, b.P2.X - b.P1.X) * 180.0 / Math.PI)
        ' Direction is ignored and the result lies in 0 to 90 degrees. For example, 10 and 170
        ' degrees give 160, which folds to 20. Opposite directions such as 0 and 180 give 0.
        Dim diff As Double = Math.Abs(angleA - angleB) Mod 180.0
        If diff > 90 Then diff = 180 - diff
        Return diff
    End Function

    ''' <summary>
    ''' Shortest distance from point p to line segment s
    ''' </summary>
    Private Shared Function PointToSegmentDistance(p As Drawing.Point, s As LineSegment2D) As Double
        Dim dx As Double = s.P2.X - s.P1.X
        Dim dy As Double = s.P2.Y - s.P1.Y
        Dim lenSq As Double = dx * dx + dy * dy
        ' A zero-length segment is treated as the point P1.
        If lenSq = 0 Then Return Math.Sqrt((p.X - s.P1.X) * (p.X - s.P1.X) + (p.Y - s.P1.Y) * (p.Y - s.P1.Y))

        ' t is clamped to 0 through 1, so the nearest point stays between the endpoints rather
        ' than on the line's extension.
        Dim t As Double = Math.Max(0, Math.Min(1, ((p.X - s.P1.X) * dx + (p.Y - s.P1.Y) * dy) / lenSq))
        Dim projX As Double = s.P1.X + t * dx
        Dim projY As Double = s.P1.Y + t * dy
        Return Math.Sqrt((p.X - projX) * (p.X - projX) + (p.Y - projY) * (p.Y - projY))
    End Function

    ''' <summary>
    ''' Shortest distance from point p to the infinite line defined by s
    ''' </summary>
    Private Shared Function PointToLineDistance(p As Drawing.Point, s As LineSegment2D) As Double
        Dim dx As Double = s.P2.X - s.P1.X
        Dim dy As Double = s.P2.Y - s.P1.Y
        Dim len As Double = Math.Sqrt(dx * dx + dy * dy)
        If len = 0 Then Return Math.Sqrt((p.X - s.P1.X) * (p.X - s.P1.X) + (p.Y - s.P1.Y) * (p.Y - s.P1.Y))
        ' This is the cross product divided by the length, giving the perpendicular distance to
        ' the unbounded line. A point beyond the segment's ends can still score zero.
        Return Math.Abs((p.X - s.P1.X) * dy - (p.Y - s.P1.Y) * dx) / len
    End Function

    ''' <summary>
    ''' Try to merge two line segments. Returns True and sets joined if they are colinear/adjacent.
    ''' </summary>
    Private Shared Function TryJoinSegments(a As LineSegment2D, b As LineSegment2D,
                                            distThres As Double, angleThresh As Double,
                                            colinThres As Double,
                                            ByRef joined As LineSegment2D) As Boolean
        ' 1) Bounding-box proximity check
        If Math.Max(a.P1.X, a.P2.X) + distThres <= Math.Min(b.P1.X, b.P2.X) OrElse
           Math.Max(b.P1.X, b.P2.X) + distThres <= Math.Min(a.P1.X, a.P2.X) OrElse
           Math.Max(a.P1.Y, a.P2.Y) + distThres <= Math.Min(b.P1.Y, b.P2.Y) OrElse
           Math.Max(b.P1.Y, b.P2.Y) + distThres <= Math.Min(a.P1.Y, a.P2.Y) Then
            ' The tests use <=, so a gap exactly equal to distThres is rejected, as it is in step
            ' 3.
            Return False
        End If

        ' 2) Angle check
        If LineAngleDifference(a, b) >= angleThresh Then Return False

        ' 3) At least one endpoint pair close enough
        If Math.Min(Math.Min(PointToSegmentDistance(a.P1, b), PointToSegmentDistance(a.P2, b)),
                    Math.Min(PointToSegmentDistance(b.P1, a), PointToSegmentDistance(b.P2, a))) >= distThres Then
            Return False
        End If

        ' 4) Colinearity check: distance from shorter line's endpoints to the longer line
        Dim longer As LineSegment2D = If(a.Length >= b.Length, a, b)
        Dim shorter As LineSegment2D = If(a.Length >= b.Length, b, a)
        ' Distance is measured to the longer line's unbounded extension. A short piece lying
        ' beyond the longer one's end can still pass.
        If PointToLineDistance(shorter.P1, longer) > colinThres OrElse
           PointToLineDistance(shorter.P2, longer) > colinThres Then
            Return False
        End If

        ' 5) Find max-distance endpoint pair as the joined segment
        Dim pts = {a.P1, a.P2, b.P1, b.P2}
        Dim bestI = 0, bestJ = 1, bestDist = -1.0
        For i = 0 To 2
            For j = i + 1 To 3
                Dim cdx As Double = pts(i).X - pts(j).X
                Dim cdy As Double = pts(i).Y - pts(j).Y
                Dim d As Double = cdx * cdx + cdy * cdy
                If d > bestDist Then
                    bestDist = d
                    bestI = i
                    bestJ = j
                End If
            Next
        Next
        ' The joined segment spans the two farthest of the four endpoints. For example,
        ' (0,0)-(10,0) and (12,0)-(20,0) join to (0,0)-(20,0). When the method returns False,
        ' joined is left unchanged.
        joined = New LineSegment2D(pts(bestI), pts(bestJ))
        Return True
    End Function

    ''' <summary>
    ''' Merges colinear/adjacent line segments (like JOIN in DXF CAD).
    ''' Iteratively joins segments that pass distance, angle, and colinearity thresholds.
    ''' </summary>
    ''' <param name="lines">List of line segments (e.g. from PyrDown+CannyEdge+HoughLines)</param>
    ''' <param name="distThres">Max endpoint gap to consider joining (world units)</param>
    ''' <param name="angleThresh">Max angle difference in degrees to consider colinear</param>
    ''' <param name="colinThres">Max perpendicular offset from the longer line to the shorter one</param>
    ''' <returns>Merged list of line segments</returns>
    Private Function MergeColinearLineSegments(lines As List(Of LineSegment2D),
                                               distThres As Double,
                                               angleThresh As Double,
                                               colinThres As Double) As List(Of LineSegment2D)
        ' The input list is copied, so the caller's list is not changed.
        Dim result As New List(Of LineSegment2D)(lines)
        Dim merged As Boolean
        Do
            merged = False
            Dim i As Integer = 0
            While i < result.Count
                Dim j As Integer = i + 1
                While j < result.Count
                    Dim joined As LineSegment2D = Nothing
                    ' After a merge, j restarts at i + 1 because the grown segment may now reach
                    ' segments that were already passed. Each merge removes one entry, so the
                    ' outer loop ends after at most Count - 1 merges. The result can depend on the
                    ' input order.
                    If TryJoinSegments(result(i), result(j), distThres, angleThresh, colinThres, joined) Then
                        result(i) = joined
                        result.RemoveAt(j)
                        merged = True
                        j = i + 1
                    Else
                        j += 1
                    End If
                End While
                i += 1
            End While
        Loop While merged
        Return result
    End Function

    ''' <summary>
    ''' Filters merged lines to keep only the longest + best opposing parallel pair (for roundness measurement).
    ''' The longest line is the "long side" of the pocket; the best opposing line is selected
    ''' as the longest line whose angle differs by more than minAngleDelta from the longest.
    ''' </summary>
    ''' <param name="lines">List of (merged) line segments</param>
    ''' <param name="minAngleDelta">Minimum angle difference in degrees to count as an opposing parallel pair</param>
    ''' <returns>List containing at most two line segments</returns>
    Private Function GetTwoLongestLines(lines As List(Of LineSegment2D),
                                        Optional minAngleDelta As Double = 45.0) As List(Of LineSegment2D)
        Dim twoLongest As New List(Of LineSegment2D)
        ' An empty input gives an empty list. Otherwise the list holds one or two lines.
        If lines.Count = 0 Then Return twoLongest

        Dim longest As LineSegment2D = lines(0)
        For Each ln As LineSegment2D In lines
            If ln.Length > longest.Length Then longest = ln
        Next
        twoLongest.Add(longest)

        Dim bestOpposite As LineSegment2D = Nothing
        Dim found As Boolean = False
        For Each ln As LineSegment2D In lines
            ' LineAngleDifference never exceeds 90. A minAngleDelta of 90 or more therefore never
            ' finds a second line, and only the longest is returned. On equal lengths the first
            ' line in the list is kept.
            If LineAngleDifference(ln, longest) > minAngleDelta Then
                If Not found OrElse ln.Length > bestOpposite.Length Then
                    bestOpposite = ln
                    found = True
                End If
            End If
        Next
        If found Then twoLongest.Add(bestOpposite)

        Return twoLongest
    End Function

    Private Sub cbHsvCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles cbHsvCheckBox.CheckedChanged
        setColorGrayMode()
    End Sub

    Public Sub setColorGrayMode()


        If cbHsvCheckBox.Checked Then

            rbHSVorig.Visible = True
            rbHSVthresh.Visible = True
            rbGrayBlur.Visible = False

            gbColorDetectionAdjust.Enabled = True
            gbColorDetectionAdjust.Visible = True
        Else
            rbHSVorig.Visible = False
            rbHSVthresh.Visible = False
            rbGrayBlur.Visible = True

            gbColorDetectionAdjust.Enabled = False
            gbColorDetectionAdjust.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all five colour buttons. The chosen colour is kept only as the clicked
    ''' button's BackColor, and cancelling leaves it unchanged.
    ''' </summary>
    Private Sub btnDROOverlayColor_Click(sender As Object, e As EventArgs) Handles btnCrosshairColor.Click, btnDROOverlayColor.Click, btnMoveVectorColor.Click, btnTargetColor.Click, btnLineColor.Click

        Using New Centered_MessageBox(Me)
            Dim result As DialogResult = dlgColor.ShowDialog()
            ' See if user pressed ok.
            If result = DialogResult.OK Then
                Dim selectedColor As Color = dlgColor.Color  'assign color var to user's selection
                DirectCast(sender, Control).BackColor = selectedColor 'set variable on button backing form
            End If
        End Using
    End Sub

    Private Sub CheckBoxMasked_CheckedChanged(sender As Object, e As EventArgs) Handles rbRectMask.CheckedChanged, rbRoundMask.CheckedChanged, CheckBoxMasked.CheckedChanged
        ' The width box is shown only for a rectangular mask. When masking is off, the box is
        ' disabled but its visibility is left as it was.
        If CheckBoxMasked.Checked Then
            nudMaskHeightRad.Enabled = True
            If rbRectMask.Checked Then
                nudRecMaskWidth.Enabled = True
                nudRecMaskWidth.Visible = True
            Else
                nudRecMaskWidth.Enabled = False
                nudRecMaskWidth.Visible = False
            End If
            nudDeltaMaskAngle.Enabled = True
        Else
            nudMaskHeightRad.Enabled = False
            nudRecMaskWidth.Enabled = False
            nudDeltaMaskAngle.Enabled = False
        End If

    End Sub
#End Region

#Region "DXF Functions"

    Private Sub btnDXFOpen_Click(sender As Object, e As EventArgs) Handles btnDXFOpen.Click
        openDXF()
    End Sub

    Private Sub btnDXFDiscard_Click(sender As Object, e As EventArgs) Handles btnDXFDiscard.Click
        EmptyDXFBuffer()
    End Sub

    Private Sub btnDXFClose_Click(sender As Object, e As EventArgs) Handles btnDXFClose.Click
        ' The layer grid is reset only when closeDXF reports success. dxfCount must be back at 1
        ' before the initial layer is created.
        If closeDXF() Then
            Try
                If PluginMain.ViewForm IsNot Nothing Then
                    ViewForm.ClearLayerGrid()
                    dxfCount = 1
                    CreateInitialLayer()
                    EnsureActiveLayer()
                End If
            Catch ex As Exception
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "Error clearing screen")
                End Using
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Save current DXF file to disk (preserving path/name) and CSV measurements (auto-named based on DXF filename)
    ''' </summary>
    Private Sub btnDXFSave_Click(sender As Object, e As EventArgs) Handles btnDXFSave.Click
        saveDXF()
    End Sub

    Public Sub saveDXF()

        Try

            dxfpath = Paths.pathOutputs

            If Not Directory.Exists(dxfpath) Then
                Try
                    ' A failure to create the folder is ignored, and the save dialog still opens.
                    Directory.CreateDirectory(dxfpath)
                Catch ex3 As Exception
                End Try

            End If

            Dim dxfSavePath As String = ""
            ' With no loaded path the user is asked for one. Cancelling exits before anything is
            ' written.
            If lblLoadedDXFPath.Text = "" Then
                dlgSaveFileDxf.InitialDirectory = dxfpath
                dlgSaveFileDxf.FileName = "Ouput.dxf"
                If dlgSaveFileDxf.ShowDialog() = DialogResult.OK AndAlso dlgSaveFileDxf.FileName IsNot "" Then
                    lblLoadedDXFPath.Text = dlgSaveFileDxf.FileName
                    dxfSavePath = lblLoadedDXFPath.Text
                Else
                    Exit Sub
                End If
            Else
                dxfSavePath = lblLoadedDXFPath.Text
            End If

            'because dimension XYZ is already in MM i think this will save an accurate DXF to any system 
            If Me.cbRecordDXF.Checked Then
                ' A failed layer-name check exits the whole save, so no CSV is written either, and
                ' IsSaved and the button state stay as they were.
                If Not DxfLayerNamesOkToSave() Then
                    Exit Sub
                End If
                ' The file is always written in AutoCAD R12 DXF format.
                dxfdoc.Save(dxfSavePath, netDxf.Header.DxfVersion.AutoCad12)
            End If


            If Me.cbRecordCSV.Checked Then
                Dim csvSavePath As String = Path.GetFileNameWithoutExtension(dxfSavePath)
                ' The CSV name is the DXF file name up to its first underscore. For example,
                ' part_03.dxf gives part.csv in the same folder.
                csvSavePath = csvSavePath.Split("_")(0) + ".csv" ' the csv save path is based on the dxf save path
                csvSavePath = Path.GetDirectoryName(dxfSavePath) + "\" + csvSavePath

                Try

                    System.IO.File.WriteAllText(csvSavePath, ("Measurement, Xpos1, Ypos1, Zpos, Xpos2, Ypos2, XCenter, YCenter, Pocket Width, " +
                                     "PocketHeight, Angle, Edge Delt., Diameter, Roundness").ToString + Environment.NewLine + sbCSV.ToString)

                Catch ex2 As Exception

                    Using New Centered_MessageBox(Me)
                        RalteNiaMsgBox.Show(Me, "Error svaing CSV")
                    End Using

                End Try

                ' add extra point perimeter measurements to a different CSV
                If sbPerim.Length > 0 Then
                    Try
                        ' The perimeter file takes the CSV base name, so part_03.dxf gives
                        ' part-perim.csv.
                        Dim csvPerimSavePath = Path.GetDirectoryName(dxfSavePath) + "\" +
                                               Path.GetFileNameWithoutExtension(csvSavePath) + "-perim.csv"
                        System.IO.File.WriteAllText(csvPerimSavePath, "x, y, z" + Environment.NewLine + sbPerim.ToString)
                    Catch ex2 As Exception
                        Using New Centered_MessageBox(Me)
                            RalteNiaMsgBox.Show(Me, "Error saving the perimeter CSV: " + ex2.Message)
                        End Using
                    End Try

                End If
            End If


        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, Convert.ToString(ex))
            End Using
            ' A failed save leaves IsSaved and the button as they were.
            Exit Sub
        End Try

        IsSaved = True
        btnDXFSave.Enabled = False

    End Sub

    ''' <summary>
    ''' Save the current DXF document as a new file, prompting the user for path and filename.
    ''' Saving As effectively changes the open DXF file as well.
    ''' </summary>
    Public Function saveDXFAs() As Boolean
        Try
            If dxfdoc Is Nothing Then Return False
            If Not DxfLayerNamesOkToSave() Then Return False

            Dim defaultDir As String = Paths.pathOutputs
            Dim defaultName As String = "Output.dxf"
            If lblLoadedDXFPath.Text <> "" Then
                defaultDir = Path.GetDirectoryName(lblLoadedDXFPath.Text)
                defaultName = Path.GetFileName(lblLoadedDXFPath.Text)
            End If
            ' If the loaded file's folder no longer exists, the dialog starts in the outputs
            ' folder instead.
            If String.IsNullOrEmpty(defaultDir) OrElse Not Directory.Exists(defaultDir) Then
                defaultDir = Paths.pathOutputs
                Try
                    If Not Directory.Exists(defaultDir) Then Directory.CreateDirectory(defaultDir)
                Catch ex As Exception
                End Try
            End If

            dlgSaveFileDxf.Title = "Save DXF As"
            dlgSaveFileDxf.InitialDirectory = defaultDir
            dlgSaveFileDxf.FileName = defaultName
            ' FilterIndex is 1-based, so this selects the second filter in the dialog.
            dlgSaveFileDxf.FilterIndex = 2

            If dlgSaveFileDxf.ShowDialog() <> DialogResult.OK OrElse String.IsNullOrEmpty(dlgSaveFileDxf.FileName) Then
                Return False
            End If

            Dim savePath As String = dlgSaveFileDxf.FileName
            dxfdoc.Save(savePath, netDxf.Header.DxfVersion.AutoCad12)
            ' The label now points at the new file, so a later Save writes there. Save As writes
            ' only the DXF, never the CSV files.
            lblLoadedDXFPath.Text = savePath
            IsSaved = True
            btnDXFSave.Enabled = False
            lblDXFinfo.Text = "DXF Info: saved as " & savePath
            Return True
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error saving DXF: " & ex.Message)
            End Using
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Button click wrapper for recLineHere(); allows rec entities to be made mid-pass, by-clicking-only
    ''' </summary>
    Private Sub btnDXFRecPt_Click(sender As Object, e As EventArgs) Handles btnDXFRecPt.Click
        recLineHere()
    End Sub


    ''' <summary>
    ''' Toggle whether clicks create DXF line segments (join) or lift the pen (break)
    ''' </summary>
    Private Sub btnDXFJoinBreak_Click(sender As Object, e As EventArgs) Handles btnDXFJoinBreak.Click
        If BreakLine Then
            BreakLine = False
            btnDXFJoinBreak.Text = "Line will Join (F11)"
            ' A missing icon file is ignored, and the text and BreakLine state still change.
            Try
                btnDXFJoinBreak.Image = System.Drawing.Image.FromFile(Paths.imagefolder + "join.png")
            Catch ex As Exception
            End Try
        Else
            BreakLine = True
            btnDXFJoinBreak.Text = "Line will Break (F11)"
            Try
                btnDXFJoinBreak.Image = System.Drawing.Image.FromFile(Paths.imagefolder + "split.png")
            Catch ex As Exception
            End Try
        End If
    End Sub


#End Region


End Class
End Namespace
