Imports System.Reflection
Imports MinoDor
Imports Xunit

''' <summary>Machine moves and the wizards, each run through the form's own handlers.</summary>
Public Class MachineTests
    ''' <summary>
    ''' M is read from Plugin.Main, and reaching Main goes through Host, which starts the plug-in
    ''' the first time. The form's controls belong to the plug-in UI thread, so every read or write
    ''' of them below is wrapped in Plugin.Ui.
    ''' </summary>
    Private Shared ReadOnly M As RalteNia_Form = Plugin.Main
    Private Shared ReadOnly UC As Plugininterface.Entry = Plugin.UC

    Private Shared Sub MoveTo(x As Double, y As Double)
        ' Invariant formatting keeps the decimal point a period whatever the test culture, so
        ' MoveTo(12.5, 10) sends "G0 X12.5 Y10 Z-1" and never "X12,5".
        UC.Codesync(FormattableString.Invariant($"G0 X{x} Y{y} Z-1"))
    End Sub

    Private Shared Function At(x As Double, y As Double) As Boolean
        ' A move still under way reads False even when it passes the target. That is why tests
        ' poll this through Plugin.WaitFor instead of reading the position once.
        Return Not UC.IsMoving() AndAlso Math.Abs(UC.GetXpos() - x) < 0.001 AndAlso Math.Abs(UC.GetYpos() - y) < 0.001
    End Function

    Private Shared Sub SetDro(x As Double, y As Double)
        ' Each value is set and then validated. Tests call this to put the readings back after
        ' zeroing or typing a value, so the next test starts from the machine's own coordinates.
        UC.Setfield(True, x, 2897) : UC.Validatefield(True, 2897)
        UC.Setfield(True, y, 2898) : UC.Validatefield(True, 2898)
    End Sub

    ''' <summary>Raises a control's MouseDown, MouseUp or Click as the mouse does.</summary>
    Private Shared Sub Raise(c As Control, what As String, Optional post As Boolean = False)
        ' OnMouseDown, OnMouseUp and OnClick are protected members of Control, so they are found
        ' by reflection. Invoking one raises the event that the form's handlers are attached to.
        Dim m = GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Click gets EventArgs.Empty. The mouse events get a single left-button press at (5, 5), a
        ' point inside the control.
        Dim a As Action = Sub() m.Invoke(c, {If(what = "Click", EventArgs.Empty, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
        ' With post, BeginInvoke returns at once. This is for a handler that opens a modal dialog,
        ' so the test thread is free while the answerer deals with it.
        If post Then Plugin.UiPost(a) Else Plugin.Ui(a)
    End Sub

    Private Shared Sub Click(b As Button, Optional times As Integer = 1)
        For i = 1 To times
            ' Each press is its own Invoke, so the UI thread finishes one click before the next.
            ' Wizards use times = 2 or 3 to step over pages.
            Plugin.Ui(Sub() b.PerformClick())
        Next
    End Sub

    Private Shared Function OpenForm(Of T As Form)() As T
        Dim f As T = Nothing
        ' Polls for up to 10 s. If no visible form of type T appears in that time, the result is
        ' Nothing or a hidden instance.
        Plugin.WaitFor(Function()
                           f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                           Return f IsNot Nothing AndAlso f.Visible
                       End Function)
        Return f
    End Function

    ''' <summary>Go To (or Go To Zero) with the ticked axes and values at a feed (0 = G0).</summary>
    Private Shared Sub GoTo_(x As String, y As String, Optional feed As Decimal = 0, Optional zero As Boolean = False)
        Plugin.Ui(Sub()
                      ' Everything is set inside one Invoke before the click, so the handler sees
                      ' a consistent set of boxes.
                      M.rbGoTo.Checked = True
                      ' Passing Nothing for an axis leaves it unticked. Z is always unticked, so
                      ' these moves are XY only.
                      M.cbGoToX.Checked = x IsNot Nothing : M.cbGoToY.Checked = y IsNot Nothing : M.cbGoToZ.Checked = False
                      M.tbGoToX.Text = x : M.tbGoToY.Text = y : M.nudGoTOVel.Value = feed
                      ' Safe lift and return are both off, so no Z step is added before or after
                      ' the XY move.
                      M.cbZSafeLift.Checked = False : M.cbZSafeReturn.Checked = False
                      If zero Then M.btnGoToZero.PerformClick() Else M.btnGoTo.PerformClick()
                  End Sub)
    End Sub

    ''' <summary>The Spindle Offset Moves settings, in the "Offset &amp; Velocity" window.</summary>
    Private Shared Sub OffsetSetup(x As Decimal, y As Decimal, side As RalteNia_Form.Offset, Optional droByOffset As Boolean = False)
        Plugin.Ui(Sub()
                      M.ShowTabWindow(M.tab_Offset)
                      ' A Z lift speed of 0 and both Z boxes unticked keep the offset moves to X
                      ' and Y only.
                      M.nudXCamOffset.Value = x : M.nudYCamOffset.Value = y : M.nudZLiftspeed.Value = 0
                      M.cbZLift.Checked = False : M.cbZreturn.Checked = False : M.cbOffsetDROonMove.Checked = droByOffset
                      ' CurOffset is set directly, and offsetButtonEnable is then called so the
                      ' Spindle/Camera buttons match that side before a test clicks one.
                      M.CurOffset = side : M.offsetButtonEnable()
                  End Sub)
    End Sub

    <Fact>
    Public Sub JogStepPlusXMovesByTheStep()
        ' The test starts from a known position so the expected end can be computed: 10 + 2.5 =
        ' 12.5 in X, with Y unchanged.
        MoveTo(10, 10)
        Plugin.Ui(Sub()
                      M.cbJogEnab.Checked = True : M.rbJogStep.Checked = True
                      M.nudJogStep.Value = 2.5D : M.nudJogVel.Value = 1500
                  End Sub)
        ' A step jog is a full press, so MouseDown and then MouseUp are both raised.
        Raise(M.btnJogRight, "MouseDown") : Raise(M.btnJogRight, "MouseUp")
        Assert.True(Plugin.WaitFor(Function() At(12.5, 10)))
    End Sub

    <Fact>
    Public Sub JogContinuousRunsWhileHeld()
        MoveTo(10, 10)
        Plugin.Ui(Sub()
                      ' 600 per minute is 10 units per second. Holding Down for about 0.3 s should
                      ' take Y from 10 to about 7; the range 5 to 8 allows for timing slack.
                      M.cbJogEnab.Checked = True : M.rbJogCont.Checked = True : M.nudJogVel.Value = 600
                  End Sub)
        Raise(M.btnJogDn, "MouseDown")
        Threading.Thread.Sleep(300)
        Raise(M.btnJogDn, "MouseUp")
        ' Raise waits for the MouseUp handler to finish, so the jog must already have stopped
        ' here.
        Assert.False(UC.IsMoving())
        Assert.InRange(UC.GetYpos(), 5, 8) ' 10 units/s for about 0.3 s
        ' Puts step mode back so later tests do not start in continuous jog.
        Plugin.Ui(Sub() M.rbJogStep.Checked = True)
    End Sub

    <Fact>
    Public Sub GoToX1Y2EndsThere()
        MoveTo(5, 5)
        GoTo_("1", "2", 2000)
        ' Choosing Go To shows the Go To panel and hides the jog buttons.
        Assert.True(Plugin.Ui(Function() M.pnlGoTo.Visible AndAlso Not M.pnlJogBtn.Visible))
        ' The move is finished only once thrMyProc is back to Nothing and the machine stands at
        ' (1, 2).
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(1, 2)))
    End Sub

    <Fact>
    Public Sub GoToZeroMovesTheTickedAxes()
        MoveTo(4, 3)
        ' Go To Zero ignores the typed 9 and sends the ticked X to 0. Y is unticked, so it stays
        ' at 3.
        GoTo_("9", Nothing, zero:=True)
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(0, 3)))
    End Sub

    <Fact>
    Public Sub GoToWithSafeLiftAndNoReturnEndsAtALowerZTarget()
        MoveTo(2, 2)
        Plugin.Ui(Sub()
                      M.rbGoTo.Checked = True : M.nudGoTOVel.Value = 0
                      M.cbGoToX.Checked = True : M.cbGoToY.Checked = False : M.cbGoToZ.Checked = True
                      M.tbGoToX.Text = "4" : M.tbGoTOZ.Text = "-3"
                      M.cbZSafeLift.Checked = True : M.cbZSafeReturn.Checked = False
                      M.btnGoTo.PerformClick()
                  End Sub)
        ' X and Z are ticked and Y is not, so the end is (4, 2) with Z at -3. Without a safe
        ' return, Z stays at the lower target.
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(4, 2) AndAlso Math.Abs(UC.GetZpos() + 3) < 0.001))
        ' Unticks Z again, leaving the box as the other tests expect it.
        Plugin.Ui(Sub() M.cbGoToZ.Checked = False)
    End Sub

    <Fact>
    Public Sub GoToSecondClickStopsTheMove()
        MoveTo(0, 0)
        ' At feed 300 the move runs 5 units per second, so after 0.5 s X is near 2.5. The range
        ' 0.5 to 10 allows for slack in the sleeps.
        GoTo_("100", Nothing, 300)
        Threading.Thread.Sleep(500)
        ' A click while the Go To move runs stops it instead of starting another.
        Click(M.btnGoTo)
        Threading.Thread.Sleep(200)
        Assert.False(UC.IsMoving())
        Assert.InRange(UC.GetXpos(), 0.5, 10)
        Assert.Null(Plugin.Ui(Function() M.thrMyProc))
    End Sub

    <Fact>
    Public Sub GoToRefusesBadInputAndReset()
        MoveTo(3, 3)
        ' "1x" is not a number, so the move is refused with a dialog. The longer settle gives that
        ' dialog time to be seen.
        Assert.Contains(Plugin.SeenDuring(Sub() GoTo_("1x", "2"), 600), Function(s) s.Contains("The X target is blank or not a valid number"))
        ' Both axes unticked means there is nothing to move.
        Assert.Contains(Plugin.SeenDuring(Sub() GoTo_(Nothing, Nothing)), Function(s) s.Contains("no axis is set for moving"))
        Click(M.btnEStop)
        Dim seen = Plugin.SeenDuring(Sub() GoTo_("1", "1"), 600)
        ' Clicked again before the assertions, so a failing assertion does not leave the host in
        ' reset.
        Click(M.btnEStop)
        Assert.Contains(seen, Function(s) s.Contains("UCCNC in reset"))
        ' Every attempt was refused, so the machine is still at (3, 3).
        Assert.True(At(3, 3) AndAlso Plugin.WaitFor(Function() M.thrMyProc Is Nothing))
    End Sub

    <Fact>
    Public Sub WorkOffsetButtonsSelectAndFollowTheHost()
        Click(M.btnG55)
        Assert.Equal(55, UC.Getactualmodalcode(12))
        ' The chosen work offset button turns LightGreen and the others turn Gray.
        Assert.True(Plugin.Ui(Function() M.btnG55.BackColor = Color.LightGreen AndAlso M.btnG54.BackColor = Color.Gray))
        UC.Callbutton(121) ' G57 chosen in the host
        ' A choice made in the host is picked up by the form later, so it is polled instead of
        ' read once.
        Assert.True(Plugin.WaitFor(Function() M.btnG57.BackColor = Color.LightGreen AndAlso M.btnG55.BackColor = Color.Gray))
        ' Ends on G54 so later tests work in the same coordinates as before.
        Click(M.btnG54)
        Assert.Equal(54, UC.Getactualmodalcode(12))
    End Sub

    <Fact>
    Public Sub ZeroXMakesTheDroReadZero()
        MoveTo(7, 8)
        ' Answering No makes the zeroing absolute, not relative.
        Plugin.Answers("Is DRO being set relative") = "No"
        Click(M.btnXZero)
        ' The machine does not move: only the reading becomes 0.
        Assert.True(At(0, 8))
        Assert.NotEqual(RalteNia_Form.Offset.None, Plugin.Ui(Function() M.CurOffset))
        ' Sets the readings back to the true position, (7, 8).
        SetDro(7, 8)
    End Sub

    <Fact>
    Public Sub DroLabelTakesATypedValueAndRefusesAnInvalidOne()
        MoveTo(1, 1)
        Plugin.Answers("Is DRO being set relative") = "No"
        For Each typed In {"abc", "Infinity", "5.5"}
            ' The handler types into the first editable text box of the input dialog and presses
            ' its accept button. It returns False for any other dialog, leaving that one to the
            ' default answers.
            Plugin.DialogHandler = Function(f)
                                       Dim tb = Plugin.Descendants(f).OfType(Of TextBox)().FirstOrDefault(Function(b) Not b.ReadOnly)
                                       If tb Is Nothing Then Return False
                                       tb.Text = typed
                                       CType(f.AcceptButton, Button).PerformClick()
                                       Return True
                                   End Function
            ' Posted, because the label's click opens a modal dialog. The settle of 800 ms lets
            ' the refusal message be recorded.
            Dim seen = Plugin.SeenDuring(Sub() Raise(M.LabelXAxis, "Click", True), 800)
            ' "abc" and "Infinity" are refused with a message. Only "5.5" changes the reading.
            If typed <> "5.5" Then Assert.Contains(seen, Function(s) s.Contains("is not a valid number, so the X value was not changed"))
        Next
        ' Cleared so later dialogs go back to Answers and the default buttons.
        Plugin.DialogHandler = Nothing
        Assert.True(At(5.5, 1))
        SetDro(1, 1)
    End Sub

    <Fact>
    Public Sub EStopButtonAndEscPutTheHostInResetAndFlash()
        Click(M.btnEStop)
        Assert.True(UC.GetLED(25))
        ' While in reset the button flashes between DarkSalmon and Yellow, so either colour
        ' passes.
        Assert.True(Plugin.WaitFor(Function() M.btnEStop.BackColor = Color.DarkSalmon OrElse M.btnEStop.BackColor = Color.Yellow))
        Dim key = GetType(RalteNia_Form).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' ProcessCmdKey is protected, so it is invoked by reflection with an empty Message and
        ' Escape. That takes the host out of reset and brings the button back to LightGreen.
        Plugin.Ui(Sub() key.Invoke(M, {New Message(), Keys.Escape}))
        Assert.False(UC.GetLED(25))
        Assert.True(Plugin.WaitFor(Function() M.btnEStop.BackColor = Color.LightGreen))
    End Sub

    <Fact>
    Public Sub SpindleToCameraAndBackMoveByTheOffset()
        MoveTo(20, 20)
        ' Answering No to this prompt keeps the test on the plain move path.
        Plugin.Answers("Is current DRO position") = "No"
        ' From (20, 20) the camera offset (10, -5) gives 20 - 10 = 10 and 20 - (-5) = 25, so the
        ' machine should end at (10, 25).
        OffsetSetup(10, -5, RalteNia_Form.Offset.None)
        ' Posted, because the click can open a prompt.
        Plugin.UiPost(Sub() M.btnSpindle2Cam.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(10, 25)))
        ' After the move, CurOffset is Camera and the Spindle-to-Camera button is disabled.
        Assert.False(Plugin.Ui(Function() M.CurOffset <> RalteNia_Form.Offset.Camera OrElse M.btnSpindle2Cam.Enabled))
        Plugin.UiPost(Sub() M.btnCam2Spindle.PerformClick())
        ' The way back adds the offset again, returning to (20, 20) on the Spindle side.
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(20, 20) AndAlso M.CurOffset = RalteNia_Form.Offset.Spindle))
    End Sub

    <Fact>
    Public Sub OffsetMoveNeedsAnOffsetAndCanKeepTheDroReading()
        MoveTo(20, 20)
        OffsetSetup(0, 0, RalteNia_Form.Offset.Spindle)
        ' With both offsets 0 the move is refused with a dialog.
        Assert.Contains(Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() M.btnSpindle2Cam.PerformClick())), Function(s) s.Contains("no camera offset"))
        ' With droByOffset ticked, the readings are shifted by the offset along with the move.
        OffsetSetup(10, 0, RalteNia_Form.Offset.Spindle, droByOffset:=True)
        Plugin.UiPost(Sub() M.btnSpindle2Cam.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso M.CurOffset = RalteNia_Form.Offset.Camera))
        Assert.True(At(20, 20)) ' the machine moved 10 in -X, the DROs kept their reading
        ' Clears the offsets and sets the reading to the true position after the 10 move in -X.
        OffsetSetup(0, 0, RalteNia_Form.Offset.Camera)
        SetDro(10, 20)
    End Sub

    <Fact>
    Public Sub CircleFromThreePointsGivesCentreAndRadiusAndMovesThere()
        Plugin.Ui(Sub() M.RecordCircleFromPointsToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of CircleForm)()
        ' Restart empties any points left from another test.
        Click(f.btnRestart)
        ' (8, 4), (3, 9) and (-2, 4) are all 5 from (3, 4). The second (3, 9) repeats a point, so
        ' it is not counted.
        For Each p In {(8.0, 4.0), (3.0, 9.0), (3.0, 9.0), (-2.0, 4.0)}
            MoveTo(p.Item1, p.Item2)
            Click(f.btnSample)
        Next
        Assert.Equal("3", Plugin.Ui(Function() f.lblPointCount.Text)) ' the repeat was dropped
        Assert.Equal("X: 3.0000 Y: 4.0000 R: 5.0000", Plugin.Ui(Function() f.lblCenter.Text & " " & f.lblCurRad.Text))
        Click(f.btnMoveCntr)
        Assert.True(Plugin.WaitFor(Function() At(3, 4)))
        ' Removes a sample, so the next sample makes three points again.
        Click(f.btnDelPt)
        MoveTo(13, -1) ' on the line through the first two points: no circle fits
        Click(f.btnSample)
        ' With no circle through the three points, the centre shows N/A and both buttons that need
        ' a centre are disabled.
        Assert.Equal("N/A", Plugin.Ui(Function() f.lblCenter.Text))
        Assert.False(Plugin.Ui(Function() f.btnSaveCircle.Enabled OrElse f.btnMoveCntr.Enabled))
        Plugin.Ui(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub CircleWizardFitsMorePointsFromTheOriginAndZeroesTheCentre()
        Plugin.Ui(Sub() M.RecordCircleFromPointsToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of CircleForm)()
        Click(f.btnRestart)
        ' (0, 0), (5, 5), (10, 0) and (5, -5) all lie 5 from (5, 0).
        For Each p In {(0.0, 0.0), (5.0, 5.0), (10.0, 0.0), (5.0, -5.0)}
            MoveTo(p.Item1, p.Item2)
            Click(f.btnSample)
            ' After only the second point there is no centre yet.
            If p.Item2 = 5 Then Assert.False(Plugin.Ui(Function() f.btnMoveCntr.Enabled OrElse f.lblCenter.Text <> "N/A"))
        Next
        Assert.Equal("X: 5.0000 Y: 0.0000 R: 5.0000", Plugin.Ui(Function() f.lblCenter.Text & " " & f.lblCurRad.Text))
        ' Saving an arc stays disabled for this set of points.
        Assert.False(Plugin.Ui(Function() f.btnSaveArc.Enabled))
        ' Moves to the centre and zeroes there, so the readings become (0, 0) with the machine at
        ' (5, 0).
        Click(f.btnMoveToCenterZero)
        Assert.True(Plugin.WaitFor(Function() At(0, 0)))
        Plugin.Ui(Sub() f.Close())
        ' Sets the readings back to the machine's true (5, 0).
        SetDro(5, 0)
    End Sub

    <Fact>
    Public Sub G68FromTwoPointsOnALineRotatesByItsAngle()
        Plugin.Ui(Sub() M.SetG68ToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of frmG68)()
        Plugin.Ui(Sub() f.rbSingleX.Checked = True)
        ' The second point is 10 along a 30° line from (1, 1), so the rotation is 30° about the
        ' first point.
        For Each p In {(1.0, 1.0), (1 + 10 * Math.Cos(Math.PI / 6), 1 + 10 * Math.Sin(Math.PI / 6))}
            MoveTo(p.Item1, p.Item2)
            Click(f.btnSample)
        Next
        ' Posted, since setting G68 opens a message dialog.
        Dim seen = Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() f.btnSetG68.PerformClick()), 600)
        Assert.Contains(seen, Function(s) s.Contains("rotated by 30.00 degrees"))
        Dim x, y, a As Double
        UC.GetRotate(x, y, a)
        Assert.Equal({1.0, 1.0, 30.0}, {x, y, a})
        ' The X axis label turns Red while a rotation is active.
        Assert.True(Plugin.WaitFor(Function() M.LabelXAxis.ForeColor = Color.Red))
        Click(f.btnClearG68)
        ' Clearing puts the rotation's modal group back to 69.
        Assert.Equal(69, UC.Getactualmodalcode(17))
        Plugin.Ui(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub G68FromTwoEdgesRotatesAboutTheirCrossingAndTheMenuClearsIt()
        Plugin.Ui(Sub() M.SetG68ToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of frmG68)()
        Plugin.Ui(Sub() f.rbDoubleEdgesY.Checked = True)
        ' X edge along y = x - 10, +Y edge through (5, 15) at 135°: they cross at (15, 5); the angle is 135 - 90.
        For Each p In {(12.0, 2.0), (22.0, 12.0), (5.0, 15.0), (0.0, 20.0)}
            MoveTo(p.Item1, p.Item2)
            Click(f.btnSample)
        Next
        Assert.Equal("X: 15.0000 Y: 5.0000", Plugin.Ui(Function() f.lblCenter.Text))
        Plugin.UiPost(Sub() f.btnSetG68.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.LabelXAxis.ForeColor = Color.Red))
        Dim x, y, a As Double
        UC.GetRotate(x, y, a)
        ' The crossing is computed, so the angle is compared to 3 decimal places instead of
        ' exactly.
        Assert.Equal(45, a, 3)
        Plugin.Ui(Sub() M.ClearG68ToolStripMenuItem.PerformClick())
        Assert.Equal(69, UC.Getactualmodalcode(17))
        ' Clearing from the menu turns the label back to Black.
        Assert.True(Plugin.WaitFor(Function() M.LabelXAxis.ForeColor = Color.Black))
        Plugin.Ui(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub CameraOffsetWizardSetsTheOffsets()
        ' Starting at (0, 0) makes the recorded offsets equal the move made in the wizard.
        MoveTo(0, 0)
        Plugin.UiPost(Sub()
                          M.ShowTabWindow(M.tab_Offset)
                          M.btnSetCamOffset.PerformClick()
                      End Sub)
        Dim f = OpenForm(Of CamOffsetForm)()
        ' The camera can take a while to start, so this waits up to 30 s for the capture.
        Assert.True(Plugin.WaitFor(Function() M._captureInProgress, 30000))
        Click(f.btnNext)
        MoveTo(25.5, -3)
        ' After the move, two pages take the offset as (25.5, -3) from (0, 0).
        Click(f.btnNext, 2)
        Assert.Equal({25.5D, -3D}, Plugin.Ui(Function() {M.nudXCamOffset.Value, M.nudYCamOffset.Value}))
        Click(f.btnNext)
        Assert.True(Plugin.Ui(Function() f.IsDisposed))
        ' Clears the offsets and stops the camera so later tests see no offset.
        OffsetSetup(0, 0, RalteNia_Form.Offset.None)
        Click(M.btnStopCamera)
    End Sub

    <Fact>
    Public Sub CameraAlignmentWizardShowsTheCameraAndSaves()
        Plugin.UiPost(Sub() M.AlighnCameraImageToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of CamSetupForm)()
        Assert.True(Plugin.WaitFor(Function() M._captureInProgress, 30000))
        Click(f.btnNext, 3)
        Assert.True(Plugin.Ui(Function() M.cbCrosshairs.Checked AndAlso M.rb_CompOutput.Checked))
        ' The 640 x 480 matches the image the fixture writes into the camera folder.
        Assert.Contains("resolution of 640 x 480", Plugin.Ui(Function() f.msgTextBox.Text))
        Click(f.btnNext)
        Assert.True(Plugin.Ui(Function() f.IsDisposed))
        Click(M.btnStopCamera)
    End Sub

    <Fact>
    Public Sub PidWizardSeedsGainsAndStepsThroughTheAxes()
        ' The gains are kept so the wizard's changes can be undone at the end.
        Dim keep = Plugin.Ui(Function() {M.nudKP.Value, M.nudKD.Value, M.nudKPangvel.Value, M.nudKDangvel.Value, M.nudVelUpdateRate.Value})
        Plugin.Ui(Sub()
                      ' KP and KD are zeroed first, so the wizard's seeded values can be told
                      ' apart from the old ones.
                      M.nudKP.Value = 0 : M.nudKD.Value = 0
                      M.CalibratePIDToolStripMenuItem.PerformClick()
                  End Sub)
        Dim f = OpenForm(Of CalibrateForm)()
        ' The wizard turns on contour detection.
        Assert.True(Plugin.Ui(Function() M.cbContourDetect.Checked))
        Click(f.btnNext, 2)
        ' Two pages in, KP is seeded to 2 and KD to 0 with only X's PID on. Two more pages set KD
        ' to 0.75 and move the PID to Y.
        Assert.Equal({2D, 0D}, Plugin.Ui(Function() {M.nudKP.Value, M.nudKD.Value}))
        Assert.True(Plugin.Ui(Function() M.cbXPIDenab.Checked AndAlso Not M.cbYPIDenab.Checked))
        Click(f.btnNext, 2)
        Assert.Equal(0.75D, Plugin.Ui(Function() M.nudKD.Value))
        Assert.True(Plugin.Ui(Function() Not M.cbXPIDenab.Checked AndAlso M.cbYPIDenab.Checked))
        Plugin.Ui(Sub()
                      ' Cancels the wizard and puts back every value it touched.
                      f.btnCancel.PerformClick()
                      M.cbContourDetect.Checked = False
                      M.nudKP.Value = keep(0) : M.nudKD.Value = keep(1) : M.nudKPangvel.Value = keep(2)
                      M.nudKDangvel.Value = keep(3) : M.nudVelUpdateRate.Value = keep(4)
                  End Sub)
    End Sub
End Class
