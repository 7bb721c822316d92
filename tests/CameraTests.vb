Imports System.IO
Imports System.Reflection
Imports MinoDor
Imports Xunit

''' <summary>Camera and detection jobs on camera 0 (a black 240x200 rectangle at (200,140) and a 20x20 mark at (560,400) on white).</summary>
Public Class CameraTests
    ''' <summary>
    ''' Each test reads and drives the one main form from Plugin.Main, so anything a test changes
    ''' carries over to the next test unless it puts it back.
    ''' </summary>
    Private Shared ReadOnly Property M As RalteNia_Form
        Get
            Return Plugin.Main
        End Get
    End Property

    ''' <summary>A private control or field of the main form.</summary>
    Private Shared Function F(Of T)(name As String) As T
        ' A property with this name is looked up first and wins; the field with this name is read
        ' only when no such property exists. The DirectCast fails if the member holds a type other
        ' than T.
        Const b = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p = GetType(RalteNia_Form).GetProperty(name, b)
        Return DirectCast(If(p IsNot Nothing, p.GetValue(M), GetType(RalteNia_Form).GetField(name, b).GetValue(M)), T)
    End Function

    ''' <summary>The shown frame's pixel (image coordinates), or Nothing without an image.</summary>
    Private Shared Function Px(box As PictureBox, x As Integer, y As Integer) As Color?
        ' Both branches are cast to Color? so If yields a nullable. Left uncast, Nothing would
        ' turn into an empty Color instead of no value. The read runs on the UI thread, and x, y
        ' must lie inside the image or GetPixel throws.
        Return Plugin.Ui(Function() If(box.Image Is Nothing, CType(Nothing, Color?), CType(DirectCast(box.Image, Bitmap).GetPixel(x, y), Color?)))
    End Function

    Private Shared Function Bright(c As Color?) As Boolean
        ' Only the green channel is tested. White passes and black fails; pure green passes, while
        ' magenta (255,0,255) and blue (0,0,255) have G = 0 and fail. A missing image counts as
        ' dark.
        Return c.HasValue AndAlso c.Value.G > 128
    End Function

    Private Shared Sub EnsureCamera()
        ' Start is clicked only when no capture is running. The call then waits up to 8 s until
        ' capture is on and a first frame has reached the main box, so callers can read pixels at
        ' once.
        If Not Plugin.Ui(Function() M._captureInProgress) Then Plugin.Ui(Sub() M.btnStartCamera.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M._captureInProgress AndAlso DirectCast(M.captureboxMain, PictureBox).Image IsNot Nothing, 8000))
    End Sub

    ''' <summary>Shows one view stage with the given settings, runs the check, then puts the composite view back.</summary>
    Private Shared Sub WithView(rb As RadioButton, check As Func(Of Boolean), Optional setup As Action = Nothing, Optional undo As Action = Nothing)
        EnsureCamera()
        ' Setup runs before the radio button is checked, so the stage is selected with its
        ' settings already in place.
        Plugin.Ui(Sub()
                      If setup IsNot Nothing Then setup()
                      rb.Checked = True
                  End Sub)
        Try
            ' The check is polled for up to 5 s because frames arrive on their own schedule; the
            ' radio button's text names the stage in a failure.
            Assert.True(Plugin.WaitFor(check, 5000), rb.Text)
        Finally
            ' This runs in Finally, undo first and then the composite view, so a failed check
            ' still leaves the form in the composite view for the next test.
            Plugin.Ui(Sub()
                          If undo IsNot Nothing Then undo()
                          M.rb_CompOutput.Checked = True
                      End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub CameraListsTheFolderStartsShowsFramesAndStops()
        ' With the tests' camera folder the selected entry reads part; the no-camera test below
        ' changes this and restores it.
        Assert.Equal("part", Plugin.Ui(Function() M.cbCamIndex.Text))
        EnsureCamera()
        Plugin.Ui(Sub() M.btnStopCamera.PerformClick())
        Threading.Thread.Sleep(500) ' a frame in progress at Stop has ended by now
        Assert.Null(Plugin.Ui(Function() DirectCast(M.captureboxMain, PictureBox).Image))
        Assert.Equal("Video Info: Camera is stopped", Plugin.Ui(Function() F(Of Label)("lblVidInfo").Text))
        Assert.False(Plugin.Ui(Function() M._captureInProgress))
        ' Start completes when the connecting thread is done, not after the 10 s timeout.
        Plugin.Ui(Sub() M.btnStartCamera.PerformClick())
        ' camFPS rising above zero shows that frames are flowing again, not just that the capture
        ' flag was set.
        Assert.True(Plugin.WaitFor(Function() M._captureInProgress, 5000))
        Assert.True(Plugin.WaitFor(Function() M.camFPS > 0, 5000))
    End Sub

    <Fact>
    Public Sub FlipButtonsMirrorTheShownFrame()
        Dim box As PictureBox = M.captureboxMain
        ' Each flip undoes itself, so the same action serves as setup and as undo. The check needs
        ' the mark's new place dark and its old place (570,410) white, which fails if only one
        ' flip took effect.
        Dim flipBoth = Sub()
                           F(Of Button)("btnFlipH").PerformClick()
                           F(Of Button)("btnFlipV").PerformClick()
                       End Sub
        ' Both flips move the mark at (560,400)-(580,420) to (59,59)-(79,79).
        WithView(M.rb_Capture, Function() Not Bright(Px(box, 69, 69)) AndAlso Bright(Px(box, 570, 410)), flipBoth, flipBoth)
    End Sub

    <Fact>
    Public Sub EachViewStageShowsItsImage()
        Dim box As PictureBox = M.captureboxMain
        ' (20,20) lies in the white margin and (320,240) is the rectangle's centre, as it spans x
        ' 200–440 and y 140–340. In the edge stage, x 195 to 205 on the middle row allows a few
        ' pixels' drift around the left side at x = 200.
        WithView(M.rb_Capture, Function() Bright(Px(box, 20, 20)) AndAlso Not Bright(Px(box, 320, 240)))
        ' Edges: black inside and out, white on the rectangle's left side.
        WithView(M.rb_Canny, Function() Not Bright(Px(box, 20, 20)) AndAlso Not Bright(Px(box, 320, 240)) AndAlso
                                        Enumerable.Range(195, 11).Any(Function(x) Bright(Px(box, x, 240))))
        ' A round mask of radius 150 keeps the white above the rectangle and blacks out the corner.
        WithView(M.rb_masked, Function() Not Bright(Px(box, 20, 20)) AndAlso Bright(Px(box, 320, 110)),
                 Sub()
                     ' The undo only clears the mask switch, so the radius of 150 and the round
                     ' shape stay set after this test.
                     M.nudMaskHeightRad.Value = 150
                     M.rbRoundMask.Checked = True
                     M.CheckBoxMasked.Checked = True
                 End Sub, Sub() M.CheckBoxMasked.Checked = False)
        ' Multi view: the capture top left, the edges bottom left.
        WithView(M.rbMulti, Function() Bright(Px(M.CaptureBoxTL, 20, 20)) AndAlso Not Bright(Px(M.CaptureBoxLL, 20, 20)) AndAlso
                                       Enumerable.Range(195, 11).Any(Function(x) Bright(Px(M.CaptureBoxLL, x, 240))))
        ' Going back to the composite view must show the single main box again and hide the
        ' multi-view panel.
        Assert.True(Plugin.Ui(Function() box.Visible AndAlso Not M.tablepanelMultiView.Visible))
    End Sub

    ''' <summary>Turns one overlay on in the composite view, drawn in colour, runs the check, then puts the switch and its colour back.</summary>
    Private Shared Sub WithOverlay(switch As CheckBox, colourButton As Button, colour As Color, check As Func(Of Boolean))
        ' The button colour is read before setup, so undo can restore whatever was set before the
        ' test.
        Dim old = Plugin.Ui(Function() colourButton.BackColor)
        WithView(M.rb_CompOutput, check,
                 Sub()
                     colourButton.BackColor = colour
                     switch.Checked = True
                 End Sub,
                 Sub()
                     switch.Checked = False
                     colourButton.BackColor = old
                 End Sub)
    End Sub

    <Fact>
    Public Sub LineDetectorDrawsTheRectanglesSidesAndReadsOut()
        Dim box As PictureBox = M.captureboxMain
        ' The pixel must be exactly pure green near the left side at x = 200. The X error readout
        ' must also have been written, which shows the detector produced a result.
        WithOverlay(M.cbLineDetect, M.btnLineColor, Color.FromArgb(0, 255, 0),
                    Function() Enumerable.Range(196, 9).Any(Function(x) Px(box, x, 240) = Color.FromArgb(0, 255, 0)) AndAlso
                               F(Of Label)("errorXLabel").Text.StartsWith("Cur X Error="))
    End Sub

    <Fact>
    Public Sub ContourDetectorTargetsTheRectanglesCentre()
        Dim box As PictureBox = M.captureboxMain
        ' The rectangle's centre is black in the raw frame, so magenta there comes from the
        ' contour target drawn over it.
        WithOverlay(M.cbContourDetect, M.btnTargetColor, Color.FromArgb(255, 0, 255), Function() Px(box, 320, 240) = Color.FromArgb(255, 0, 255))
    End Sub

    <Fact>
    Public Sub OverlaysDrawCrosshairsInTheirColour()
        ' (20,240) sits on the middle row of the 480-high frame. (20,200) must stay bright, which
        ' shows the hair is a line and not a fill, since blue has no green and would fail Bright.
        Dim box As PictureBox = M.captureboxMain
        ' The horizontal hair crosses the white margin at the frame's middle row.
        WithOverlay(M.cbCrosshairs, M.btnCrosshairColor, Color.FromArgb(0, 0, 255),
                    Function() Px(box, 20, 240) = Color.FromArgb(0, 0, 255) AndAlso Bright(Px(box, 20, 200)))
    End Sub

    <Fact>
    Public Sub EdgeTracePresetsSetMaskLinesAndColourMode()
        ' The colour preset turns on the mask, HSV filtering and line detection, turns off
        ' contours, selects the composite view and shows the HSV threshold stage. The grayscale
        ' preset keeps the mask but turns HSV off.
        Plugin.Ui(Sub() M.EdgeTraceColorToolStripMenuItem.PerformClick())
        Assert.True(Plugin.Ui(Function() M.CheckBoxMasked.Checked AndAlso M.cbHsvCheckBox.Checked AndAlso M.cbLineDetect.Checked AndAlso
                                  Not M.cbContourDetect.Checked AndAlso M.rb_CompOutput.Checked AndAlso M.rbHSVthresh.Visible))
        Plugin.Ui(Sub() M.EdgeTraceGrayScaleToolStripMenuItem.PerformClick())
        Assert.True(Plugin.Ui(Function() M.CheckBoxMasked.Checked AndAlso Not M.cbHsvCheckBox.Checked AndAlso M.rbGrayBlur.Visible))
        ' The presets leave the mask and line detection checked, so both are cleared for the tests
        ' that follow.
        Plugin.Ui(Sub()
                      M.CheckBoxMasked.Checked = False
                      M.cbLineDetect.Checked = False
                  End Sub)
    End Sub

    ''' <summary>Runs a click handler of the main form (its button sits in a hidden settings window).</summary>
    Private Shared Sub Click(handler As String)
        ' The handler is invoked on the calling thread with a Nothing sender and empty arguments,
        ' so callers wrap it in Plugin.Ui or UiPost. An unknown name throws.
        GetType(RalteNia_Form).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(M, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>Holds Shift in Mono's keyboard state, clicks the main box at image point (x, y), releases Shift.</summary>
    Private Shared Sub ShiftClick(x As Integer, y As Integer)
        ' The key table is a private field of the static keyboard object in Mono's X11 back end.
        ' Under any other back end Type.GetType finds nothing and the call fails.
        Dim kb = Type.GetType("System.Windows.Forms.XplatUIX11, System.Windows.Forms").GetField("Keyboard", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim keys = DirectCast(kb.GetType().GetField("key_state_table", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(kb), Byte())
        Plugin.UiPost(Sub()
                          Dim box As PictureBox = M.captureboxMain
                          ' The box letterboxes the 640x480 frame: s is the smaller of the two
                          ' scale factors, and the space left over is split evenly on both sides.
                          ' For an 800x480 client, s = 1 and image point (20,20) lands at
                          ' (100,20).
                          Dim s = Math.Min(box.ClientSize.Width / 640.0, box.ClientSize.Height / 480.0)
                          Dim e As New MouseEventArgs(MouseButtons.Left, 1, CInt((box.ClientSize.Width - 640 * s) / 2 + x * s),
                                                      CInt((box.ClientSize.Height - 480 * s) / 2 + y * s), 0)
                          ' The Shift entry gets its key-down bit only while the handler runs. It
                          ' is cleared in Finally, so later input is not seen as shifted even if
                          ' the handler throws.
                          keys(&H10) = &H80
                          Try
                              GetType(RalteNia_Form).GetMethod("capturebox_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(M, {box, e})
                          Finally
                              keys(&H10) = 0
                          End Try
                      End Sub)
    End Sub

    <Fact>
    Public Sub ShiftClickSamplesThePixelIntoTheHsvSliders()
        EnsureCamera()
        Dim bars = {M.trackbar_H, M.trackbar_S, M.trackbar_V}
        ' Each slider's range is saved as a (left, right) point so it can be restored exactly in
        ' Finally.
        Dim old = Plugin.Ui(Function() bars.Select(Function(b) New Point(b.ValueLeft, b.ValueRight)).ToArray())
        Dim seen = Plugin.SeenDuring(Sub() ShiftClick(20, 20), 1000)
        Try
            ' A click on the white margin must raise no dialog.
            Assert.Empty(seen)
            ' White: hue 0 and saturation 0 (clamped to the sliders' minimum), value 255 gives V 230..255.
            Assert.Equal({M.trackbar_H.Minimum, M.trackbar_H.Minimum, M.trackbar_S.Minimum, M.trackbar_S.Minimum, 230, 255},
                         Plugin.Ui(Function() {M.trackbar_H.ValueLeft, M.trackbar_H.ValueRight, M.trackbar_S.ValueLeft,
                                               M.trackbar_S.ValueRight, M.trackbar_V.ValueLeft, M.trackbar_V.ValueRight}))
            ' Sampling a pixel also turns HSV filtering on.
            Assert.True(Plugin.Ui(Function() M.cbHsvCheckBox.Checked))
            ' A click in the zoom's letterbox bar lies outside the frame.
            Assert.Contains(Plugin.SeenDuring(Sub() ShiftClick(20, -60), 1000), Function(t) t.Contains("Error assigning value to trackbars."))
        Finally
            ' HSV filtering is switched off and all three ranges are reset, so later tests see the
            ' original sliders with no filter applied.
            Plugin.Ui(Sub()
                          M.cbHsvCheckBox.Checked = False
                          For i = 0 To 2
                              RalteNia_Form.SetTrackBarRange(bars(i), old(i).X, old(i).Y)
                          Next
                      End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub AutoTuneProposesValuesKeptAndUndoRestores()
        EnsureCamera()
        ' The three values are compared as decimal arrays, so a change in any one of them
        ' satisfies the NotEqual below.
        Dim before = Plugin.Ui(Function() {M.nudBlur.Value, M.nudCannyLow.Value, M.nudCannyHigh.Value})
        Dim undo = F(Of Button)("btnAutoTuneUndo")
        ' A prompt containing this text is answered Yes. The entry is removed in Finally so that
        ' it answers no later dialog.
        Plugin.Answers("Keep these settings?") = "Yes"
        Try
            Dim seen = Plugin.SeenDuring(Sub()
                                             Plugin.Ui(Sub() Click("btnAutoTune_Click"))
                                             ' The undo button turning enabled marks the end of
                                             ' the tune, which is allowed up to 90 s; SeenDuring
                                             ' gathers the dialogs shown meanwhile.
                                             Plugin.WaitFor(Function() undo.Enabled, 90000)
                                         End Sub)
            Assert.Contains(seen, Function(t) t.Contains("Keep these settings?"))
            Assert.NotEqual(before, Plugin.Ui(Function() {M.nudBlur.Value, M.nudCannyLow.Value, M.nudCannyHigh.Value}))
        Finally
            Plugin.Answers.Remove("Keep these settings?")
        End Try
        ' Undo must bring back all three values, disable itself and clear the advanced-adjust
        ' switch.
        Plugin.Ui(Sub() Click("btnAutoTuneUndo_Click"))
        Assert.Equal(before, Plugin.Ui(Function() {M.nudBlur.Value, M.nudCannyLow.Value, M.nudCannyHigh.Value}))
        Assert.False(Plugin.Ui(Function() undo.Enabled OrElse M.cbAdvancedAdjust.Checked))
    End Sub

    ' ---- faults in the branches the jobs rest on ----

    <Fact>
    Public Sub WithoutCamerasTheListSaysSoAndStartAndAutoTuneRefuse()
        EnsureCamera()
        Plugin.Ui(Sub() M.btnStopCamera.PerformClick())
        ' The variable is pointed at an empty folder, so a refresh finds no camera to list.
        Dim empty = Path.Combine(Plugin.CameraDir, "none")
        Directory.CreateDirectory(empty)
        Environment.SetEnvironmentVariable("MINODOR_CAMERA_DIR", empty)
        Try
            ' Each click is posted through UiPost, and SeenDuring records the dialog texts that
            ' appear within the given time.
            Assert.Contains(Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() F(Of Button)("btnRefreshCam").PerformClick()), 1000), Function(t) t.Contains("No Camera Found"))
            Assert.Equal("NoCamFound", Plugin.Ui(Function() M.cbCamIndex.Text))
            Assert.Contains(Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() M.btnStartCamera.PerformClick()), 1000), Function(t) t.Contains("Verify Camera is Available"))
            Assert.Contains(Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() Click("btnAutoTune_Click")), 1000), Function(t) t.Contains("Start the camera first"))
        Finally
            ' The variable and the list are restored even when an assertion fails. The camera is
            ' then started again so later tests find frames.
            Environment.SetEnvironmentVariable("MINODOR_CAMERA_DIR", Plugin.CameraDir)
            Plugin.Ui(Sub() F(Of Button)("btnRefreshCam").PerformClick())
        End Try
        Assert.Equal("part", Plugin.Ui(Function() M.cbCamIndex.Text))
        EnsureCamera()
    End Sub

    <Fact>
    Public Sub ACameraThatCannotOpenReportsAnErrorAtOnce()
        EnsureCamera()
        Plugin.Ui(Sub()
                      M.btnStopCamera.PerformClick()
                      M.cbCamIndex.Items.Add("gone")
                      M.cbCamIndex.SelectedIndex = 1
                  End Sub)
        Try
            ' 3 s is well under the 10 s connect timeout, so the error must come from the failed
            ' open itself.
            Dim seen = Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() M.btnStartCamera.PerformClick()), 3000)
            Assert.Contains(seen, Function(t) t.Contains("Error starting camera"))
            Assert.True(Plugin.Ui(Function() M.btnStartCamera.Enabled AndAlso Not M._captureInProgress))
        Finally
            Plugin.Ui(Sub()
                          F(Of Button)("btnRefreshCam").PerformClick()
                          ' Going to -1 first makes the selection of 0 a real change, so the
                          ' selection change is raised even if the refresh already left index 0
                          ' selected.
                          M.cbCamIndex.SelectedIndex = -1
                          M.cbCamIndex.SelectedIndex = 0
                      End Sub)
        End Try
        EnsureCamera()
    End Sub

    <Fact>
    Public Sub IntersectionsTargetACornerAndDoubleClickTurnsTheMask()
        Dim box As PictureBox = M.captureboxMain
        Dim old = Plugin.Ui(Function() M.btnTargetColor.BackColor)
        ' These are the rectangle's four corners; the check passes if any one of them is painted
        ' in the target colour.
        Dim corners = {New Point(200, 140), New Point(440, 140), New Point(200, 340), New Point(440, 340)}
        WithView(M.rb_CompOutput, Function() corners.Any(Function(c) Px(box, c.X, c.Y) = Color.FromArgb(255, 0, 255)),
                 Sub()
                     ' Intersections are checked in the target button's colour, so that button,
                     ' not the line colour, is set to magenta.
                     M.btnTargetColor.BackColor = Color.FromArgb(255, 0, 255)
                     M.cbLineDetect.Checked = True
                     M.cbIntersections.Checked = True
                 End Sub,
                 Sub()
                     M.cbIntersections.Checked = False
                     M.cbLineDetect.Checked = False
                     M.btnTargetColor.BackColor = old
                 End Sub)
        ' A double-click right of the centre points a 300 x 40 rectangle mask sideways: white shows
        ' left of the rectangle, not above it.
        WithView(M.rb_masked, Function() Bright(Px(box, 180, 240)) AndAlso Not Bright(Px(box, 320, 120)),
                 Sub()
                     ' A height of 300 and a width of 40 give a long, thin band. (180,240) lies
                     ' left of the rectangle on the centre row, and (320,120) lies above it.
                     M.nudMaskHeightRad.Value = 300
                     M.nudRecMaskWidth.Value = 40
                     M.rbRectMask.Checked = True
                     M.CheckBoxMasked.Checked = True
                     ' A click count of 2 makes this mouse-down a double-click, at the box's right
                     ' edge and mid-height.
                     GetType(RalteNia_Form).GetMethod("capturebox_mousedown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(M,
                         {M.captureboxMain, New MouseEventArgs(MouseButtons.Left, 2, box.ClientSize.Width - 5, box.ClientSize.Height \ 2, 0)})
                 End Sub,
                 Sub()
                     M.CheckBoxMasked.Checked = False
                     ' Only the shape goes back to round; the height and width set above remain.
                     M.rbRoundMask.Checked = True
                 End Sub)
    End Sub
End Class
