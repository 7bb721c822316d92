' Lists DirectShow video input devices in a combo box, remembers the chosen camera by name in
' settings, and starts and stops an Emgu VideoCapture whose ImageGrabbed events go to
' ProcessFrame. Starting is split across threads: the Start click disables the controls and
' launches a background connect thread, and a 100 ms UI timer polls until capture is running, the
' thread has ended, or 10 seconds pass, then FinishCameraStart begins grabbing and restores the
' controls. A per-attempt token in mStartToken lets a connect thread that finishes late discard
' its capture. The file also owns the side buttons whose labels are painted rotated.
Imports System.IO
Imports Emgu.CV
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure
Imports Emgu.CV.Util

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

#Region "Camera Variables"

#End Region

#Region "Circle Detection Variables"

#End Region

#Region "Form Control Variables"

#End Region

#Region "Form Code"

    ''' <summary>
    ''' The left button's text reads upward (-90 degrees) and the right one's downward. Text is
    ''' cleared so the default painting draws no label and PaintSideButton draws the rotated one
    ''' instead.
    ''' </summary>
    Private Sub InitSideButtonLabels()
        _sideButtonReadsUp(btnLeftPanelHide) = True
        _sideButtonReadsUp(btnHideRightPanel) = False

        For Each b As Button In New Button() {btnLeftPanelHide, btnHideRightPanel}
            b.Text = ""
            b.Width = 28
            AddHandler b.Paint, AddressOf PaintSideButton
        Next
    End Sub

    Private Sub SetSideButtonLabel(btn As Button, panelName As String, expanded As Boolean)
        Dim arrow As String = If(expanded, "▲", "▼")
        ' For example, expanded True with panelName "Log" gives "▲   Hide Log   ▲". Invalidate
        ' forces a repaint so the new text is drawn.
        _sideButtonText(btn) = arrow & "   " & If(expanded, "Hide ", "Show ") & panelName & "   " & arrow
        btn.Invalidate()
    End Sub

    Private Sub PaintSideButton(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim btn As Button = DirectCast(sender, Button)
        Dim label As String = Nothing
        ' A button with no entry or an empty label keeps its plain painting.
        If Not (_sideButtonText.TryGetValue(btn, label) AndAlso Not String.IsNullOrEmpty(label)) Then Return

        Dim g As Graphics = e.Graphics
        Using sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Using textBrush As New SolidBrush(btn.ForeColor)
                ' Moving the origin to the centre lets the centred StringFormat draw at (0,0) and
                ' rotate about the middle; a 28 by 200 button gives an origin of (14, 100).
                ' ResetTransform stops the rotation leaking into later drawing on the same
                ' Graphics.
                g.TranslateTransform(btn.Width / 2.0F, btn.Height / 2.0F)
                g.RotateTransform(If(_sideButtonReadsUp(btn), -90.0F, 90.0F))
                g.DrawString(label, btn.Font, textBrush, 0, 0, sf)
                g.ResetTransform()
            End Using
        End Using
    End Sub

#End Region

#Region "Camera Control"

    Public Sub Get_Camera_List(cmb As ComboBox)
        ' While this flag is set, cbCamIndex_SelectedIndexChanged does not save settings, so
        ' clearing and refilling the list cannot overwrite the stored name; Finally resets it even
        ' if enumeration throws.
        mFillingCameraList = True
        Try
            cmb.Items.Clear()
            Dim camerastring As String
            Dim sysCameras As DirectShowLib.DsDevice() = DirectShowLib.DsDevice.GetDevicesOfCat(DirectShowLib.FilterCategory.VideoInputDevice)

            If sysCameras.Length = 0 Then
                RalteNiaMsgBox.Show(Me, "No Camera Found")
                ' This placeholder text is what the start and selection handlers test for.
                cmb.Items.Add("NoCamFound")
            Else
                For i As Integer = 0 To sysCameras.Length - 1
                    camerastring = sysCameras(i).Name.ToString
                    cmb.Items.Add(camerastring)
                Next
            End If

            ' The previous camera is found by name rather than index, so it is restored even if
            ' devices enumerate in a new order. The first entry is used when no name is saved or
            ' the name is absent.
            Dim previous As Integer = -1
            If Not String.IsNullOrEmpty(My.Settings.LastCameraName) Then
                previous = cmb.Items.IndexOf(My.Settings.LastCameraName)
            End If
            cbCamIndex.SelectedIndex = If(previous >= 0, previous, 0)
            ' CamNumber is later passed as the DirectShow device index to VideoCapture, so list
            ' position must match enumeration order.
            CamNumber = cbCamIndex.SelectedIndex
        Finally
            mFillingCameraList = False
        End Try

    End Sub 'Gets list of cameras connected using directshowlib, puts in combobox

    Private Sub refreshCambtn_Click(sender As Object, e As EventArgs) Handles btnRefreshCam.Click
        Get_Camera_List(cbCamIndex)
    End Sub

    Private Sub cbCamIndex_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCamIndex.SelectedIndexChanged
        CamNumber = cbCamIndex.SelectedIndex
        ' Only selections made by the user of a real device are persisted.
        If Not mFillingCameraList AndAlso cbCamIndex.SelectedIndex >= 0 AndAlso cbCamIndex.Text <> "NoCamFound" Then
            My.Settings.LastCameraName = cbCamIndex.Text
            My.Settings.Save()
        End If
    End Sub

    Private Sub CameraLog(text As String)
        SettingsFiles.LogEvent("camera: " & text)
    End Sub

    Private Sub btnStartCamera_Click(sender As Object, e As EventArgs) Handles btnStartCamera.Click
        ' Ignores repeat presses while a connect is pending or capture is already running.
        If mCameraStarting OrElse _captureInProgress Then Return
        If cbCamIndex.Text = "NoCamFound" Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Verify Camera is Available")
            End Using
            Return
        End If
        CameraLog("Start pressed (" & cbCamIndex.Text & ", index " & CamNumber & ")")
        mCameraStarting = True
        btnStartCamera.Enabled = False
        cbCamIndex.Enabled = False
        btnRefreshCam.Enabled = False
        ' A fresh object identifies this attempt; the connect thread compares it with mStartToken
        ' before publishing its capture.
        Dim token = New Object()
        mStartToken = token
        Dim t = vidStartThd(CamNumber, token)
        Dim waitSW = Stopwatch.StartNew()
        Dim startTimer As New Timer() With {.Interval = 100}
        AddHandler startTimer.Tick,
            Sub()
                ' Polled every 100 ms on the UI thread. Start completes once capture is running or
                ' the connect thread has finished.
                If _captureInProgress OrElse (t IsNot Nothing AndAlso Not t.IsAlive) Then
                    startTimer.Stop()
                    startTimer.Dispose()
                    FinishCameraStart()
                ElseIf waitSW.ElapsedMilliseconds > 10000 Then
                    startTimer.Stop()
                    startTimer.Dispose()
                    mStartToken = Nothing
                    FinishCameraStart()
                End If
            End Sub
        startTimer.Start()

    End Sub

    Private Sub FinishCameraStart()
        Dim failed As Boolean = False
        Try
            ' Throwing sends a failed connection through the same error path as a failing Start.
            If _capture Is Nothing Then Throw New InvalidOperationException("Camera was not created")
            ' Counters and the frame stopwatch are reset before grabbing begins.
            mFramesOK = 0
            mRetrieveFailures = 0
            mLastFrameSW.Restart()
            _capture.Start()
            _captureInProgress = True
            btnStartCamera.Enabled = False
            btnStopCamera.Enabled = True
            CameraLog("capture started, waiting for frames")
        Catch ex As Exception
            CameraLog("start failed: " & ex.Message)
            mStartToken = Nothing
            failed = True
        End Try
        If failed Then
            btnStartCamera.Enabled = True
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error starting camera")
            End Using
        End If
        ' Runs on success and failure alike, so the camera list and refresh button always come
        ' back.
        mCameraStarting = False
        cbCamIndex.Enabled = True
        btnRefreshCam.Enabled = True
    End Sub

    Private Sub AutoStartCamera()
        ' Only fires when idle with a real camera selected. BeginInvoke posts the click so it runs
        ' after the current handler returns, through the same path as a manual press.
        If _captureInProgress OrElse Not btnStartCamera.Enabled _
           OrElse cbCamIndex.Items.Count = 0 OrElse cbCamIndex.SelectedIndex < 0 _
           OrElse cbCamIndex.Text = "NoCamFound" Then Return
        BeginInvoke(New Action(Sub() btnStartCamera.PerformClick()))
    End Sub

    ' Video Capture Code

    Function vidStartThd(ByVal camindex As Integer, ByVal token As Object) As System.Threading.Thread

        Try

            ' As a background thread it does not keep the process alive, and it takes the UI
            ' thread's culture.
            Dim tmp As New System.Threading.Thread(Sub() Cameracapturethread(camindex, token)) With {.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture, .IsBackground = True}
            tmp.Start()
            Return tmp

        Catch ex As Exception

            ' With no thread, the start timer can finish only when capture is running or the 10
            ' second limit passes.
            Return Nothing

        End Try

    End Function 'Function that starts video capture thread

    Private Sub btnStopCamera_Click(sender As Object, e As EventArgs) Handles btnStopCamera.Click
        Try
            If _captureInProgress Then
                _capture.Stop()

                ' ReleaseData runs after Stop so the handler is detached once grabbing has ended.
                ReleaseData()

                _captureInProgress = Not _captureInProgress

            End If


            ' References are cleared even when capture never started, which resets the UI after an
            ' aborted start.
            VidThread = Nothing
            _capture = Nothing
            lblVidInfo.Text = "Video Info: Camera is stopped"
            captureboxMain.Image = Nothing
            captureboxMain.Refresh()

            btnStartCamera.Enabled = True
            btnStopCamera.Enabled = False

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' All three radio buttons share one check routine.
    ''' </summary>
    Private Sub rbPIDcenter_CheckedChanged(sender As Object, e As EventArgs) Handles rbPIDcenter.CheckedChanged
        rbPIDchanged_check()
    End Sub

    Private Sub rbPID_CheckedChanged(sender As Object, e As EventArgs) Handles rbPID.CheckedChanged
        rbPIDchanged_check()
    End Sub

    Private Sub rbAngVel_CheckedChanged(sender As Object, e As EventArgs) Handles rbAngVel.CheckedChanged
        rbPIDchanged_check()
    End Sub

    Private Sub ReleaseData()
        ' Detach the camera event and dispose the camera object on a pool thread
        ' so the caller is never blocked.
        Dim cam = _capture
        ' The local copy lets the pool thread dispose this exact instance even though the stop
        ' handler sets _capture to Nothing right after.
        If cam IsNot Nothing Then
            Try
                RemoveHandler cam.ImageGrabbed, AddressOf ProcessFrame
            Catch
            End Try
            System.Threading.ThreadPool.QueueUserWorkItem(
                Sub()
                    cam.Dispose()
                End Sub)
        End If
    End Sub

    Private Sub ReportFrameError(ex As Exception)
        ' Throttles reports to one per 10 seconds; errors at 0, 4 and 12 seconds show at 0 and 12
        ' only. BeginInvoke is needed because this is called from the connect thread.
        If (Date.UtcNow - lastFrameErrorUtc).TotalSeconds < 10 Then Return
        lastFrameErrorUtc = Date.UtcNow
        Try
            Dim msg = ex.Message
            If Me.IsDisposed OrElse Me.Disposing Then Return
            BeginInvoke(New Action(Sub()
                                       lblVidInfo.Text = "Video Info: Capture error"
                                       captureboxMain.Refresh()
                                   End Sub))
        Catch
        End Try
    End Sub

    Public Sub Cameracapturethread(ByVal camIndex As Integer, Optional ByVal token As Object = Nothing)


        ' UseOpenCL = False keeps Emgu kernels in their CPU fallback path.
        CvInvoke.UseOpenCL = False

        ' Working Mats are reallocated on each connect attempt and held in shared fields.
        _frame = New Mat()
        _grayFrame = New Mat()
        _threshgrayFrame = New Mat()
        _smallGrayFrame = New Mat()
        _smoothedGrayFrame = New Mat()
        _cannyFrame = New Mat()
        _outputFrame = New Mat()
        _maskedcannyFrame = New Mat()
        _cannyShow = New Mat()
        _maskedcannyShow = New Mat()
        _maskedFrame = New Mat()
        _HSVFrame = New Mat()
        _HSVthresholdFrame = New Mat()
        processSW = Stopwatch.StartNew()
        fpsSW = Stopwatch.StartNew()
        fpsCount = 0

        Dim c As VideoCapture = Nothing
        Try
            ' Uses the DirectShow backend and asks for 30 fps at 640 by 480.
            c = New VideoCapture(camIndex, VideoCapture.API.DShow)
            c.SetCaptureProperty(CapProp.Fps, 30)
            c.SetCaptureProperty(CapProp.FrameWidth, 640)
            c.SetCaptureProperty(CapProp.FrameHeight, 480)
            AddHandler c.ImageGrabbed, AddressOf ProcessFrame

            ' If the caller (Start button) has moved on while we were connecting,
            ' discard this capture instead of leaking a VideoCapture object whose
            ' ImageGrabbed events would then hammer a disposed/stopped camera.
            If token IsNot Nothing AndAlso Not Object.ReferenceEquals(token, mStartToken) Then
                RemoveHandler c.ImageGrabbed, AddressOf ProcessFrame
                c.Dispose()
                Return
            End If

            ' _capture is only published once the token still matches; the polling timer then sees
            ' the thread finished and calls FinishCameraStart, which starts grabbing.
            _capture = c
        Catch ex As Exception
            ' On failure, any partly built capture is detached and disposed, and the error is
            ' reported through the throttled UI path.
            If c IsNot Nothing Then
                Try
                    RemoveHandler c.ImageGrabbed, AddressOf ProcessFrame
                    c.Dispose()
                Catch
                End Try
            End If
            _capture = Nothing
            ReportFrameError(ex)
        End Try


    End Sub


#End Region


End Class
End Namespace
