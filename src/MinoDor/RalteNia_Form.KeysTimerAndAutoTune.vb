Option Explicit On
Option Strict On

Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Emgu.CV.UI

Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Threading.Thread
Imports System.Windows.Forms.Application
Imports System.Text.RegularExpressions

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    Sub formsave(Optional auto As Boolean = False)
        ' An automatic save is skipped when either settings file failed to load, leaving both
        ' files on disk as they are. Manual saves still run.
        If (auto = True) AndAlso (SettingsFiles.mMainSettingsLoadFailed OrElse SettingsFiles.mViewerSettingsLoadFailed) Then
            Exit Sub
        End If

        Try
            ' A failure here is ignored; the save below still runs and its exceptions go to the
            ' catch.
            If Not IO.Directory.Exists(Paths.pathXMLSettings) Then IO.Directory.CreateDirectory(Paths.pathXMLSettings)
        Catch ex As Exception
        End Try

        Try
            If Not Me.Visible Then
                Me.Show()
            End If

            SettingsFiles.SaveSafely(Paths.pathXMLSettings & MAIN_SETTINGS_FILE,
                Sub(tmp As String)
                    SerialiseMainSettings(tmp)
                End Sub,
                True, True)

            Dim viewerSettingsFile As String = Paths.pathXMLSettings & VIEWER_SETTINGS_FILE
            ' A hidden viewer is shown only for the save and hidden again, so its visibility
            ' doesn't change.
            If Not ViewForm.Visible Then
                ViewForm.Show()
                SettingsFiles.SaveSafely(viewerSettingsFile,
                    Sub(tmp As String)
                        ViewForm.SerialiseViewerSettings(tmp)
                    End Sub, True, True)
                ViewForm.Hide()
            Else
                SettingsFiles.SaveSafely(viewerSettingsFile,
                    Sub(tmp As String)
                        ViewForm.SerialiseViewerSettings(tmp)
                    End Sub, True, True)
            End If
        Catch ex As Exception
            ' An exception from the main save skips the viewer save; one message covers both.
            Using New Centered_MessageBox(Me)
                Call RalteNiaMsgBox.Show(Me, "Error saving settings to XML file.  May have FormSerialisor.DLL incorrectly installed")
            End Using
        End Try

    End Sub

    Private Sub capturebox_mousedown(sender As Object, ev As EventArgs) Handles captureboxMain.DoubleClick, CaptureBoxLL.DoubleClick, CaptureBoxLR.DoubleClick, CaptureBoxTL.DoubleClick, CaptureBoxTR.DoubleClick
        Dim e As MouseEventArgs = TryCast(ev, MouseEventArgs)
        If e IsNot Nothing Then
            Dim p As System.Windows.Forms.PictureBox = CType(sender, System.Windows.Forms.PictureBox)
            If p.Image Is Nothing Then Exit Sub
            Dim w As Integer = p.Width
            Dim h As Integer = p.Height
            Dim ax As Double = w / 2
            Dim ay As Double = h / 2
            Dim x As Integer = e.X
            Dim y As Integer = e.Y
            Dim dx As Double = (x - ax)
            Dim dy As Double = ((y - ay) * -1.0)
            Dim lAngClick As Double
            ' The angle is taken from the control's centre in control pixels, with y flipped so up
            ' is positive. Atan2 gives -180..180 degrees counter-clockwise from the right.
            lAngClick = (Math.Atan2(dy, dx))
            lAngClick = lAngClick * 180.0 / Math.PI

            limitAngle = False
            limitcount = 0

            ' Subtracting 90 makes straight up 0: a click above centre gives 0, one to the right
            ' gives -90. Exchange makes the Double write atomic, which a plain assignment doesn't
            ' guarantee.
            System.Threading.Interlocked.Exchange(angClick, (lAngClick - 90))
        End If

    End Sub

    'Shift-click on the image samples the HSV colour under the cursor and
    'populates the HSV trackbars with a range around it.
    Private Sub capturebox_Click(sender As Object, ev As EventArgs) Handles captureboxMain.Click, CaptureBoxLL.Click, CaptureBoxLR.Click,
                                                                            CaptureBoxTL.Click, CaptureBoxTR.Click
        Dim e As MouseEventArgs = TryCast(ev, MouseEventArgs)
        If e IsNot Nothing Then
            Dim p As System.Windows.Forms.PictureBox = CType(sender, System.Windows.Forms.PictureBox)
            If p.Image Is Nothing Then Exit Sub
            If Control.ModifierKeys.HasFlag(Keys.Shift) Then
                Dim w As Double = p.Width
                Dim h As Double = p.Height

                Dim X0 As Integer, Y0 As Integer
                Try
                    ConvertCoordinates(p, X0, Y0, e.X, e.Y)
                Catch ex As Exception
                    Using New Centered_MessageBox(Me)
                        Call RalteNiaMsgBox.Show(Me, "Coordinate Error, Click on image only.")
                    End Using
                End Try

                Try
                    Dim pixelColorBytes(2) As Byte
                    ' A point outside the frame makes this 1x1 region invalid, and the exception
                    ' is reported by the catch below.
                    Using subMatt As New Mat(_frame, New Rectangle(X0, Y0, 1, 1))
                        Using hsvColorMatt As New Mat
                            CvInvoke.CvtColor(subMatt, hsvColorMatt, CvEnum.ColorConversion.Bgr2Hsv)
                            ' The three bytes are read as H, S and V, which holds for an 8-bit,
                            ' three-channel frame.
                            System.Runtime.InteropServices.Marshal.Copy(hsvColorMatt.DataPointer, pixelColorBytes, 0, 3)
                        End Using
                    End Using

                    'set Trackbars
                    Dim color1 As Double = CDbl(pixelColorBytes(0))
                    Dim color2 As Double = CDbl(pixelColorBytes(1))
                    Dim color3 As Double = CDbl(pixelColorBytes(2))

                    Dim value As Double
                    Dim min, max As Double
                    ' H and S get ±50%, V gets ±10%. Example: H 100 gives 50..150, and H 150 gives
                    ' 75..180 once 225 is clamped. V 200 gives 180..220.
                    value = color1 '0 - 180
                    min = value * 0.5
                    If min < 0.0 Then min = 0.0
                    max = value * 1.5
                    If max > 180.0 Then max = 180.0
                    SetTrackBarRange(trackbar_H, CInt(min), CInt(max))

                    value = color2  ' 0-255
                    min = value * 0.5
                    If min < 0.0 Then min = 0.0
                    max = value * 1.5
                    If max > 255.0 Then max = 255.0
                    SetTrackBarRange(trackbar_S, CInt(min), CInt(max))

                    value = color3  '0-255
                    min = value * 0.90
                    If min < 0.0 Then min = 0.0
                    max = value * 1.1
                    If max > 255.0 Then max = 255.0
                    SetTrackBarRange(trackbar_V, CInt(min), CInt(max))

                    cbHsvCheckBox.Checked = True
                Catch ex As Exception
                    Using New Centered_MessageBox(Me)
                        Call RalteNiaMsgBox.Show(Me, "Error assigning value to trackbars.")
                    End Using
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps a click in the client area to image pixels for the current SizeMode. Results are not
    ''' clamped, so a click in a letterbox bar or outside a centred image gives coordinates outside
    ''' the image. Normal and AutoSize keep the click coordinates unchanged.
    ''' </summary>
    Public Shared Sub ConvertCoordinates(pic As System.Windows.Forms.PictureBox, ByRef X0 As Integer, ByRef Y0 As Integer, x As Integer, y As Integer)
        Dim PicBoxHeight As Integer = pic.ClientSize.Height
        Dim PicBoxwidth As Integer = pic.ClientSize.Width
        Dim ImageHeight As Integer = pic.Image.Height
        Dim ImageWidth As Integer = pic.Image.Width

        'Natural coordinates
        X0 = x
        Y0 = y

        Select Case pic.SizeMode
            Case PictureBoxSizeMode.CenterImage
                ' Example: a 320-wide image in a 640-wide box has a 160 offset, so click x 200
                ' maps to 40.
                X0 = CInt(Math.Round(x - (PicBoxwidth - ImageWidth) / 2))
                Y0 = CInt(Math.Round(y - (PicBoxHeight - ImageHeight) / 2))

            Case PictureBoxSizeMode.StretchImage
                ' Example: a 1280-wide image in a 640-wide box maps click x 100 to 200.
                X0 = CInt(Math.Round(ImageWidth * x / CSng(PicBoxwidth)))
                Y0 = CInt(Math.Round(ImageHeight * y / CSng(PicBoxHeight)))

            Case PictureBoxSizeMode.Zoom
                Dim PicBox_Ratio As Single = CSng(PicBoxwidth) / PicBoxHeight
                Dim Image_Ratio As Single = CSng(ImageWidth) / ImageHeight
                ' Example: an 800x400 box (ratio 2) showing 640x480 (1.33) is wider than the
                ' image. Scaled width is 533.3 and the left bar 133.3, so click x 400 maps to (400
                ' - 133.3) * 480 / 400 = 320, the image centre. Equal ratios take the Else branch,
                ' which gives the same result.
                If PicBox_Ratio > Image_Ratio Then
                    Y0 = CInt(Math.Round(ImageHeight * y / CSng(PicBoxHeight)))
                    Dim width As Single = CSng(ImageWidth * PicBoxHeight / ImageHeight)
                    Dim left As Single = (PicBoxwidth - width) / 2

                    X0 = CInt(Math.Round((x - left) * ImageHeight / PicBoxHeight))
                Else
                    X0 = CInt(Math.Round(ImageWidth * x / CSng(PicBoxwidth)))

                    Dim height As Single = CSng(ImageHeight * PicBoxwidth / ImageWidth)
                    Dim top As Single = (PicBoxHeight - height) / 2
                    Y0 = CInt(Math.Round((y - top) * ImageWidth / PicBoxwidth))
                End If
            Case Else
        End Select

    End Sub

    'PC keyboard shortcuts
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' keyData includes modifiers, so Shift+Space or Ctrl+Escape don't match and pass on.
        ' Matched keys are consumed before the focused control sees them, so Space never reaches a
        ' text box or button.
        Select Case keyData

            Case Keys.Space
                Call btnRunStop.PerformClick()

            Case Keys.Escape
                Call btnEStop.PerformClick()

            Case Keys.F8
                Call btnDXFClose.PerformClick()

            Case Keys.F11
                Call btnDXFJoinBreak.PerformClick()

            Case Keys.F10
                Call btnDXFRecPt.PerformClick()

            ' F3 and F2 are consumed with no action, so no control receives them.
            Case Keys.F3

            Case Keys.F2

            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select

        Return True

    End Function


    'Show axis positions, rotation and work coordinates; flash the E-Stop button while it's active.
    Private Sub timerUpdateScreen_Tick(sender As System.Object, e As System.EventArgs) Handles timerUpdateScreen.Tick
        ' An exception skips the rest of this tick; the next tick reads everything again.
        Try
            Dim rot As Double
            Dim rot2 As Double

            LabelXAxis.Text = fn(UC.GetXpos(), 4)
            LabelYAxis.Text = fn(UC.GetYpos(), 4)
            LabelZAxis.Text = fn(UC.GetZpos(), 4)

            Dim curG68Status As Integer = If(UC.Getactualmodalcode(17) = 68, 1, 0)
            ' Colours change only when the rotation state changes, not on every tick.
            If curG68Status <> lastG68 Then
                If UC.Getactualmodalcode(17) = 68 Then
                    LabelXAxis.ForeColor = Color.Red
                    LabelYAxis.ForeColor = Color.Red
                    Call UC.GetRotate(rot, rot2, ang)
                Else
                    LabelXAxis.ForeColor = Color.Black
                    LabelYAxis.ForeColor = Color.Black
                    LabelZAxis.ForeColor = Color.Black
                End If
            End If
            lastG68 = curG68Status

            Dim workCoodIndex As Integer = CInt(UC.Getactualmodalcode(12))
            ' PerformClick runs only on a change, so the G54-G59 handlers don't fire every tick.
            ' Codes outside 54-59 leave the buttons as they are.
            If workCoodIndex <> lastWorkCoord Then
                If workCoodIndex = 54 Then
                    btnG54.PerformClick()
                ElseIf workCoodIndex = 55 Then
                    btnG55.PerformClick()
                ElseIf workCoodIndex = 56 Then
                    btnG56.PerformClick()
                ElseIf workCoodIndex = 57 Then
                    btnG57.PerformClick()
                ElseIf workCoodIndex = 58 Then
                    btnG58.PerformClick()
                ElseIf workCoodIndex = 59 Then
                    btnG59.PerformClick()
                End If
            End If
            lastWorkCoord = workCoodIndex

            Dim curEstopStatus As Boolean = UC.GetLED(25)
            If curEstopStatus Then
                ' Restarting on the rising edge makes each E-Stop period start in DarkSalmon.
                If Not lastEstopCond Then estopFlashTimer.Restart()

                ' The colour alternates every ESTOP_FLASH_MS. An even elapsed \ ESTOP_FLASH_MS
                ' gives DarkSalmon, an odd one Yellow.
                Dim c As Color = If((estopFlashTimer.ElapsedMilliseconds \ ESTOP_FLASH_MS) Mod 2 = 0, Color.DarkSalmon, Color.Yellow)
                ' Assigning only on a difference avoids repainting the button every tick.
                If btnEStop.BackColor <> c Then btnEStop.BackColor = c
            Else
                ' Green is set only on the falling edge.
                If curEstopStatus <> lastEstopCond Then btnEStop.BackColor = Color.LightGreen
            End If
            lastEstopCond = curEstopStatus

            ' Any change in the point count, up or down, marks the drawing unsaved.
            If numrecpts <> numrecptsLast Then
                btnDXFSave.Enabled = True
                IsSaved = False
            End If

            numrecptsLast = numrecpts
        Catch ex As Exception
        End Try

    End Sub

    'Stop behind taskbar if changed to Minimized
    Private Sub RalteNia_Form_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If Me.Visible AndAlso cbGrpMinimize.Checked Then
            If Me.WindowState = FormWindowState.Minimized Then
                ' The button text is the only record of whether the viewer is shown.
                If btnViewer.Text = "Hide Viewer" Then
                    PluginMain.ViewForm.WindowState = FormWindowState.Minimized
                    PluginMain.ViewForm.ShowInTaskbar = False
                End If
            ElseIf Me.WindowState = FormWindowState.Normal Then
                If btnViewer.Text = "Hide Viewer" Then
                    PluginMain.ViewForm.WindowState = FormWindowState.Normal
                    PluginMain.ViewForm.ShowInTaskbar = True
                End If
            End If
        End If
    End Sub

    Private WithEvents btnAutoTune As System.Windows.Forms.Button
    Private WithEvents btnAutoTuneUndo As System.Windows.Forms.Button

    Private Function CreateAutoTuneButton() As Button
        btnAutoTune = New Button() With {
            .Text = "Auto Tune",
            .AutoSize = True,
            .MinimumSize = New Size(110, 30),
            .Margin = New Padding(4)
        }
        Return btnAutoTune
    End Function
    Private Function CreateAutoTuneUndoButton() As Button
        btnAutoTuneUndo = New Button() With {
            .Text = "Undo",
            .AutoSize = True,
            .MinimumSize = New Size(70, 30),
            .Margin = New Padding(4),
            .Enabled = False
        }
        Return btnAutoTuneUndo
    End Function

    ''' <remarks>Click this to undo last Auto Tune.</remarks>
    Private Sub btnAutoTuneUndo_Click(sender As Object, e As EventArgs) Handles btnAutoTuneUndo.Click
        If _lastAutoTuneUndo Is Nothing Then
            btnAutoTuneUndo.Enabled = False
            Exit Sub
        End If

        ' Actions run newest first, so a value changed twice ends at its oldest saved state. The
        ' list is cleared afterwards, so undo works once.
        For i As Integer = _lastAutoTuneUndo.Count - 1 To 0 Step -1
            _lastAutoTuneUndo(i)()
        Next
        _lastAutoTuneUndo = Nothing
        btnAutoTuneUndo.Enabled = False

        UpdateDetectView()

    End Sub

    Private Sub btnAutoTune_Click(sender As Object, e As EventArgs) Handles btnAutoTune.Click

        If Not (_captureInProgress) Then
            Using New Centered_MessageBox(Me)
                Call RalteNiaMsgBox.Show(Me, "Start the camera first, with the part in view, then click Auto Tune.")
            End Using
            Exit Sub
        End If

        'Snapshot everything the tuning needs from the UI right now.  The
        'background worker works from this copy only, never touching the form.
        Dim inp As New AutoTuneInput With {
            .HsvMode = cbHsvCheckBox.Checked,
            .Thickness = Convert.ToInt32(nudCannyThickness.Value),
            .Rho = Convert.ToDouble(nudRho.Value),
            .ThetaDivisor = Convert.ToDouble(nudTheta.Value),
            .CurBlur = Convert.ToInt32(nudBlur.Value),
            .CurCannyLow = Convert.ToInt32(nudCannyLow.Value),
            .CurCannyHigh = Convert.ToInt32(nudCannyHigh.Value),
            .CurHLow = trackbar_H.ValueLeft,
            .CurHHigh = trackbar_H.ValueRight,
            .CurSLow = trackbar_S.ValueLeft,
            .CurSHigh = trackbar_S.ValueRight,
            .CurVLow = trackbar_V.ValueLeft,
            .CurVHigh = trackbar_V.ValueRight
        }

        Dim myFrames As New List(Of Mat)
        SyncLock _autoTuneLock
            ' A second click while frames are still being collected does nothing.
            If _autoTuneFrames IsNot Nothing Then Exit Sub
            _autoTuneFrames = myFrames
            _autoTuneSkip = 0
            _autoTuneInput = inp
        End SyncLock

        btnAutoTune.Enabled = False
        btnAutoTune.Text = "Tuning..."

        'Gather 3 usable frames at a relaxed rate to ride out a momentary part
        'flicker, then time out so a dead/idle camera can't hang the dialog.
        Dim timeout As New System.Windows.Forms.Timer With {.Interval = 8000}
        ' This fires 8 s after the click even when capture succeeded. By then the frames field is
        ' Nothing or holds a later capture's list, so this click's capture is not pending and
        ' nothing is cancelled.
        AddHandler timeout.Tick, Sub()
                                     timeout.Stop()
                                     timeout.Dispose()
                                     Dim isCurrent As Boolean
                                     SyncLock _autoTuneLock
                                         isCurrent = _autoTuneFrames Is myFrames
                                     End SyncLock
                                     If isCurrent Then CancelAutoTuneCapture()
                                 End Sub
        timeout.Start()
    End Sub
    ''' <summary>
    ''' Cancels an Auto Tune frame capture still in progress and returns the Auto Tune button to its idle state.
    ''' </summary>
    Private Sub CancelAutoTuneCapture()
        Dim found As Boolean = False
        SyncLock _autoTuneLock
            If _autoTuneFrames IsNot Nothing Then
                For Each f As Mat In _autoTuneFrames
                    f.Dispose()
                Next
                _autoTuneFrames = Nothing
                found = True
            End If
        End SyncLock
        If found Then
            btnAutoTune.Enabled = True
            btnAutoTune.Text = "Auto Tune"
            ' the timer belongs to the UI thread; report the failure here.
            Using New Centered_MessageBox(Me)
                Call RalteNiaMsgBox.Show(Me, "Auto Tune didn't get enough camera frames, nothing was changed.")
            End Using
        End If
    End Sub

    Private Sub CaptureAutoTuneFrame()

        'Hand the collected frames to the background worker.
        Dim Sample As List(Of Mat)
        Dim inp As AutoTuneInput
        SyncLock _autoTuneLock
            If _autoTuneFrames Is Nothing Then Exit Sub
            'Take every 2nd frame until 3 frames have been collected
            _autoTuneSkip += 1
            ' Only every second call stores a frame, so three frames take six calls.
            If _autoTuneSkip < AutoTuneFrameGap Then Exit Sub
            _autoTuneSkip = 0
            ' The clone gives the list a frame that later changes to _frame can't touch. Each
            ' clone belongs to the list until handed on, then to RunAutoTune, which disposes it.
            _autoTuneFrames.Add(_frame.Clone())
            If _autoTuneFrames.Count < AutoTuneFrameCount Then Exit Sub
            Sample = _autoTuneFrames
            ' Setting the field to Nothing inside the lock hands the frames to the worker.
            ' CancelAutoTuneCapture then finds Nothing and can't dispose frames the worker is
            ' still using.
            _autoTuneFrames = Nothing
            inp = _autoTuneInput
        End SyncLock

        ThreadPool.QueueUserWorkItem(Sub() RunAutoTune(Sample, inp))

    End Sub

    ''' <summary>
    ''' Runs the Auto Tune analysis on the collected frames, disposes them and
    ''' hands the result to the UI thread.
    ''' </summary>
    ''' <param name="frames">Colour frames gathered from the live camera.</param>
    ''' <param name="input">Snapshot of the UI settings taken when Auto Tune was clicked.</param>
    ''' <remarks>
    ''' Runs on a ThreadPool thread.  The whole analysis is done there on copies
    ''' and the result is then applied on the UI thread.  The UI is never touched
    ''' from here.
    ''' </remarks>
    Private Sub RunAutoTune(frames As List(Of Mat), input As AutoTuneInput)
        Dim result As AutoTuneResult = Nothing
        Try
            result = ComputeAutoTune(frames, input)
        Catch ex As Exception
            ' Any exception becomes an ErrorMessage result; the Finally disposes the frames either
            ' way.
            result = New AutoTuneResult With {.ErrorMessage = ex.Message}
        Finally
            For Each f In frames
                f.Dispose()
            Next
        End Try

        Try
            ' BeginInvoke throws InvalidOperationException once the form's handle is gone.
            BeginInvoke(New System.Action(Sub() ApplyAutoTune(result)))
        Catch ex As System.InvalidOperationException
            'Form is gone / handle destroyed.  Nothing to report.
        End Try
    End Sub

    ''' <summary>
    ''' Pure image analysis.  No form, control or camera-grab state is accessed,
    ''' so the only things that can change the answer are the *current* slider
    ''' settings (enabling "convergence": re-running starts from the settings
    ''' the last pass produced) and the input frames.
    ''' </summary>
    ''' <param name="frames">
    ''' Colour frames from the camera.  The analysis uses the last frame; all
    ''' frames feed the noise estimate.
    ''' </param>
    ''' <param name="inp">Snapshot of the UI controls as the background worker sees them while running.</param>
    Private Shared Function ComputeAutoTune(frames As List(Of Mat), inp As AutoTuneInput) As AutoTuneResult
        Dim r As New AutoTuneResult
        ' Only the last frame is analysed; the earlier ones feed only the noise estimate.
        Dim latestFrame As Mat = frames(frames.Count - 1)
        Dim W As Integer = latestFrame.Width
        Dim H As Integer = latestFrame.Height
        Dim diam As Integer = Math.Min(W, H)

        'Noise estimate drives the blur-strength search.
        r.NoiseSigma = EstimateNoiseSigma(frames)

        ' Always odd and clamped to 3..19. Sigma 1.3 gives 2*2+1 = 5, sigma 0 gives 3, sigma 10
        ' gives 19.
        Dim kNoise As Integer = Math.Max(3, Math.Min(2 * CInt(Math.Floor(r.NoiseSigma * 2.0)) + 1, 19))

        'Gradient magnitude: edge-quality reference
        Using gray As New Mat,
              grad As New Mat

            CvInvoke.CvtColor(latestFrame, gray, ColorConversion.Bgr2Gray)
            GradientMagnitude(gray, grad)

            'Baseline quality at the current blur/Canny settings.
            r.EdgeQualityBefore = EdgeQualityFor(latestFrame, grad, inp.HsvMode,
                                           inp.CurBlur, inp.CurHLow, inp.CurHHigh, inp.CurSLow, inp.CurSHigh, inp.CurVLow, inp.CurVHigh,
                                           inp.CurCannyLow, inp.CurCannyHigh, inp.Thickness)

            'Find the best Blur (and HSV mask scale) at a fixed Canny search window.
            'The highest score seems to be the most exact base edge of the shape.
            'Blur steps are 3, 5, 7, 9, 11, 13 plus the noise calculated Blur.
            Dim BlurSteps As New List(Of Integer)
            ' kNoise may equal a fixed size (sigma 2.4 gives 9). Duplicates are dropped and the
            ' list is sorted, so smaller blurs are tried first.
            Dim defaultBlurs = {3, 5, 7, 9, 11, 13, kNoise}
            For Each b As Integer In defaultBlurs
                If Not BlurSteps.Contains(b) Then BlurSteps.Add(b)
            Next
            BlurSteps.Sort()
            'With the HSV filter on, also try the fitted mask scaled from 60% to 170%.
            Dim hsvScales() As Double = If(inp.HsvMode, {1.0, 0.8, 0.6, 1.3, 1.7}, {1.0})
            Dim bestQuality As Double = -1
            Dim bestBlur As Integer = kNoise
            Dim bestScale As Double = 1.0
            For Each blur As Integer In BlurSteps
                If inp.HsvMode Then FitHsvRangeBlurred(latestFrame, W, H, blur, r, False)
                For Each sc As Double In hsvScales
                    If inp.HsvMode Then SetHsvRange(r, sc)
                    Dim c As Double = EdgeQualityFor(latestFrame, grad, inp.HsvMode, blur,
                                        r.HLow, r.HHigh, r.SLow, r.SHigh, r.VLow, r.VHigh,
                                        SearchCannyLow, SearchCannyHigh, inp.Thickness)
                    'Blur passes can score fractions of a percent apart, so
                    'only swap when the score is about 3% better.
                    If c > bestQuality * 1.03 OrElse bestQuality < 0 Then
                        ' Example: with a best score of 0.50, a later candidate needs more than
                        ' 0.515 to win. Ties go to the earlier, smaller blur and to scale 1.0,
                        ' which is tried first. The bestQuality < 0 test makes the first candidate
                        ' always win.
                        bestQuality = c : bestBlur = blur : bestScale = sc
                    End If
                Next
            Next
            'Best Blur result
            r.Blur = bestBlur
            ' After the loop, r holds the HSV range fitted for the last blur and scale tried. So
            ' the range is fitted again at the winning blur and then scaled.
            If inp.HsvMode Then FitHsvRangeBlurred(latestFrame, W, H, bestBlur, r, True)
            If inp.HsvMode Then SetHsvRange(r, bestScale)

            Using binary As New Mat,
                  smooth As New Mat,
                  edges As New Mat

                BuildBinary(latestFrame, inp.HsvMode, r.Blur, r.HLow, r.HHigh, r.SLow, r.SHigh, r.VLow, r.VHigh, binary)

                SmoothBinary(binary, smooth)

                TuneCanny(smooth, r)

                If r.CannyTuned Then
                    CannyEdges(smooth, r.CannyLow, r.CannyHigh, inp.Thickness, edges)
                    r.EdgeQualityAfter = EdgeQuality(edges, grad)
                    TuneHough(edges, diam, inp, r)
                Else
                    'No useful clean result: keep the current settings.
                    r.EdgeQualityAfter = r.EdgeQualityBefore
                End If
            End Using
        End Using

        ' Only added when Canny tuning succeeded; otherwise EdgeQualityAfter is just a copy of
        ' EdgeQualityBefore.
        If r.CannyTuned AndAlso r.EdgeQualityAfter < LowEdgeQuality Then
            r.Notes.Add("The edge is still soft or low-contrast even with the best settings. Software can't sharpen what the camera doesn't see: check the focus, add lighting from the side, or put the part on a contrasting background.")
        End If

        Return r
    End Function


    ''' <summary>
    ''' Build an 8 bit (0 or 255) binary "part" image from the given base image using either
    ''' the HSV range (<paramref name="hsvMode"/>) or an Otsu Gray threshold.  Optionally blurs
    ''' the frame first to knock down noise and texture.
    ''' </summary>
    ''' <param name="frame"><c>BGR</c> frame to convert.</param>
    ''' <param name="hsvMode"><c>True</c> to use the HSV range, <c>False</c> to use the Gray Threshold.</param>
    ''' <param name="blur">
    ''' Kernel size to blur the frame with before thresholding.
    ''' Even sizes are rounded up to odd; zero or less means no blur is applied.
    ''' </param>
    Private Shared Sub BuildBinary(frame As Mat, hsvMode As Boolean, blur As Integer,
                                   hLow As Integer, hHigh As Integer,
                                   sLow As Integer, sHigh As Integer,
                                   vLow As Integer, vHigh As Integer,
                                   binary As Mat)
        ' GaussianBlur needs an odd kernel, so 4 becomes 5.
        If blur > 0 AndAlso blur Mod 2 = 0 Then blur += 1
        If hsvMode Then
            Using hsvMat As New Mat
                CvInvoke.CvtColor(frame, hsvMat, ColorConversion.Bgr2Hsv)
                ' The blur runs on the HSV image, so hue, saturation and value are each smoothed
                ' before InRange.
                If blur > 0 Then CvInvoke.GaussianBlur(hsvMat, hsvMat, New Size(blur, blur), 0, 0, BorderType.Reflect101)
                CvInvoke.InRange(hsvMat,
                                 New ScalarArray(New MCvScalar(hLow, sLow, vLow)),
                                 New ScalarArray(New MCvScalar(hHigh, sHigh, vHigh)),
                                 binary)
            End Using
        Else
            Using grayMat As New Mat
                CvInvoke.CvtColor(frame, grayMat, ColorConversion.Bgr2Gray)
                If blur > 0 Then CvInvoke.GaussianBlur(grayMat, grayMat, New Size(blur, blur), 0, 0, BorderType.Reflect101)
                ' With Otsu the threshold argument 0 is ignored. Otsu picks the threshold from the
                ' histogram and the output is 0 or 255.
                CvInvoke.Threshold(grayMat, binary, 0, 255, ThresholdType.Otsu)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Pyramid down/up smoothing: averages neighbouring pixels so single-pixel gaps from noise are filled in.
    ''' </summary>
    ''' <param name="binary">Binary part image from <see cref="BuildBinary"/>.</param>
    ''' <param name="smooth">Smoothed binary, in its original size.</param>
    Private Shared Sub SmoothBinary(binary As Mat, smooth As Mat)
        Using work As New Mat
            ' PyrUp doubles the halved size, so an odd dimension comes back one larger: 641
            ' becomes 321, then 642. The result also holds grey values along the part's border.
            CvInvoke.PyrDown(binary, work, BorderType.Reflect101)
            CvInvoke.PyrUp(work, smooth, BorderType.Reflect101)
        End Using
    End Sub

    ''' <summary>
    ''' Canny edge detection on <paramref name="smooth"/>, draw thickness preserved,
    ''' <paramref name="edges"/> is ready for the hough
    ''' </summary>
    ''' <param name="smooth">Smoothed binary from <see cref="SmoothBinary"/>.</param>
    ''' <param name="low">Canny low threshold.</param>
    ''' <param name="high"> Canny high threshold.</param>
    ''' <param name="thickness">Number of dilation passes that thicken the edges (at least 1).</param>
    ''' <param name="edges">Cleaned up Canny edges.</param>
    Private Shared Sub CannyEdges(smooth As Mat, low As Integer, high As Integer, thickness As Integer, edges As Mat)
        ' Aperture 3 with the L1 gradient norm.
        CvInvoke.Canny(smooth, edges, low, high, 3, False)
        'Dilate then erode to make sure the edges remain thick/thin.
        CvInvoke.Dilate(edges, edges, Nothing, New Point(-1, -1), Math.Max(1, thickness), BorderType.Reflect101, New MCvScalar(1))
        ' With the default 3x3 kernel, thickness dilations and one erosion leave edges grown by
        ' about thickness - 1 pixels on each side. At thickness 1 this is a closing that bridges
        ' one-pixel gaps without widening the edges.
        CvInvoke.Erode(edges, edges, Nothing, New Point(-1, -1), 1, BorderType.Reflect101, New MCvScalar(1))
    End Sub

    ''' <summary>
    ''' Convenience: build the smoothed binary at a candidate blur and Canny thresholds,
    '''  then pass it to <see cref="CannyEdges"/> and <see cref="EdgeQuality"/> against the precomputed gradient <paramref name="grad"/>.
    ''' </summary>
    Private Shared Function EdgeQualityFor(frame As Mat, grad As Mat, hsvMode As Boolean, blur As Integer,
                                           hLow As Integer, hHigh As Integer,
                                           sLow As Integer, sHigh As Integer,
                                           vLow As Integer, vHigh As Integer,
                                           cannyLow As Integer, cannyHigh As Integer,
                                           thickness As Integer) As Double
        ' Returning inside the Using still disposes all three mats.
        Using binary As New Mat, smooth As New Mat, edges As New Mat
            BuildBinary(frame, hsvMode, blur, hLow, hHigh, sLow, sHigh, vLow, vHigh, binary)
            SmoothBinary(binary, smooth)
            CannyEdges(smooth, cannyLow, cannyHigh, thickness, edges)
            Return EdgeQuality(edges, grad)
        End Using
    End Function

End Class
End Namespace
