Imports System.Reflection
Imports MinoDor
Imports Xunit

''' <summary>Machine moves and the wizards (issue 11), each run through the form's own handlers.</summary>
Public Class MachineTests
    Private Shared ReadOnly M As RalteNia_Form = Plugin.Main
    Private Shared ReadOnly UC As Plugininterface.Entry = Plugin.UC

    Private Shared Sub MoveTo(x As Double, y As Double, Optional z As Double = -1)
        UC.Codesync(FormattableString.Invariant($"G0 X{x} Y{y} Z{z}"))
    End Sub

    Private Shared Function At(x As Double, y As Double, Optional tol As Double = 0.001) As Boolean
        Return Not UC.IsMoving() AndAlso Math.Abs(UC.GetXpos() - x) < tol AndAlso Math.Abs(UC.GetYpos() - y) < tol
    End Function

    ''' <summary>What the mouse does to a control: OnMouseDown, OnMouseUp or OnClick, which raise its events.</summary>
    Private Shared Sub Raise(c As Control, what As String, Optional post As Boolean = False)
        Dim m = GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim a As Action = Sub() m.Invoke(c, {If(what = "Click", EventArgs.Empty, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
        If post Then Plugin.UiPost(a) Else Plugin.Ui(a)
    End Sub

    Private Shared Sub Next_(b As Button, times As Integer)
        For i = 1 To times
            Plugin.Ui(Sub() b.PerformClick())
        Next
    End Sub

    Private Shared Function OpenForm(Of T As Form)() As T
        Dim f As T = Nothing
        Plugin.WaitFor(Function()
                           f = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                           Return f IsNot Nothing AndAlso f.Visible
                       End Function)
        Return f
    End Function

    ''' <summary>Go To with the ticked axes and values at a feed (0 = G0); waits for the worker to end.</summary>
    Private Shared Sub GoTo_(x As String, y As String, Optional feed As Decimal = 0, Optional zero As Boolean = False)
        Plugin.Ui(Sub()
                      M.rbGoTo.Checked = True
                      M.cbGoToX.Checked = x IsNot Nothing : M.cbGoToY.Checked = y IsNot Nothing : M.cbGoToZ.Checked = False
                      M.tbGoToX.Text = x : M.tbGoToY.Text = y : M.nudGoTOVel.Value = feed
                      M.cbZSafeLift.Checked = False : M.cbZSafeReturn.Checked = False
                      If zero Then M.btnGoToZero.PerformClick() Else M.btnGoTo.PerformClick()
                  End Sub)
    End Sub

    <Fact>
    Public Sub JogStepPlusXMovesByTheStep()
        MoveTo(10, 10)
        Plugin.Ui(Sub()
                      M.cbJogEnab.Checked = True : M.rbJogStep.Checked = True
                      M.nudJogStep.Value = 2.5D : M.nudJogVel.Value = 1500
                  End Sub)
        Assert.True(Plugin.Ui(Function() M.btnJogRight.Enabled AndAlso M.nudJogStep.Visible AndAlso Not M.nudJogVel.Visible))
        Raise(M.btnJogRight, "MouseDown") : Raise(M.btnJogRight, "MouseUp")
        Assert.True(Plugin.WaitFor(Function() At(12.5, 10)))
    End Sub

    <Fact>
    Public Sub JogContinuousRunsWhileHeldAndStopsOnRelease()
        MoveTo(10, 10)
        Plugin.Ui(Sub()
                      M.cbJogEnab.Checked = True : M.rbJogCont.Checked = True : M.nudJogVel.Value = 600
                  End Sub)
        Raise(M.btnJogDn, "MouseDown")
        Threading.Thread.Sleep(300)
        Assert.True(UC.IsMoving())
        Raise(M.btnJogDn, "MouseUp")
        Dim y = UC.GetYpos()
        Assert.False(UC.IsMoving())
        Assert.InRange(y, 10 - 5, 10 - 2) ' 10 units/s for about 0.3 s
        Plugin.Ui(Sub() M.rbJogStep.Checked = True)
    End Sub

    <Fact>
    Public Sub GoToX1Y2EndsThere()
        MoveTo(5, 5)
        GoTo_("1", "2", 2000)
        Assert.True(Plugin.Ui(Function() M.pnlGoTo.Visible AndAlso Not M.pnlJogBtn.Visible))
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(1, 2)))
    End Sub

    <Fact>
    Public Sub GoToZeroMovesTheTickedAxesToZero()
        MoveTo(4, 3)
        GoTo_("9", Nothing, zero:=True)
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(0, 3)))
    End Sub

    <Fact>
    Public Sub GoToSecondClickStopsTheMove()
        MoveTo(0, 0)
        GoTo_("100", Nothing, 300)
        Threading.Thread.Sleep(500)
        Plugin.Ui(Sub() M.btnGoTo.PerformClick())
        Threading.Thread.Sleep(200)
        Assert.False(UC.IsMoving())
        Assert.InRange(UC.GetXpos(), 0.5, 10)
        Assert.Null(Plugin.Ui(Function() M.thrMyProc))
    End Sub

    <Fact>
    Public Sub GoToRefusesBadInputAndReset()
        MoveTo(3, 3)
        Dim seen = Plugin.SeenDuring(Sub() GoTo_("1x", "2"), 600)
        Assert.Contains(seen, Function(s) s.Contains("The X target is blank or not a valid number"))
        seen = Plugin.SeenDuring(Sub() GoTo_(Nothing, Nothing))
        Assert.Contains(seen, Function(s) s.Contains("no axis is set for moving"))
        Plugin.Ui(Sub() M.btnEStop.PerformClick())
        seen = Plugin.SeenDuring(Sub() GoTo_("1", "1"), 600)
        Plugin.Ui(Sub() M.btnEStop.PerformClick())
        Assert.Contains(seen, Function(s) s.Contains("UCCNC in reset"))
        Assert.True(At(3, 3))
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing))
    End Sub

    <Fact>
    Public Sub WorkOffsetButtonsSelectAndFollowTheHost()
        Plugin.Ui(Sub() M.btnG55.PerformClick())
        Assert.Equal(55, UC.Getactualmodalcode(12))
        Assert.Equal(Color.LightGreen, Plugin.Ui(Function() M.btnG55.BackColor))
        Assert.Equal(Color.Gray, Plugin.Ui(Function() M.btnG54.BackColor))
        UC.Callbutton(121) ' G57 chosen in the host
        Assert.True(Plugin.WaitFor(Function() M.btnG57.BackColor = Color.LightGreen AndAlso M.btnG55.BackColor = Color.Gray))
        Plugin.Ui(Sub() M.btnG54.PerformClick())
        Assert.Equal(54, UC.Getactualmodalcode(12))
    End Sub

    <Fact>
    Public Sub ZeroXMakesTheDroReadZero()
        MoveTo(7, 8)
        Plugin.Answers("Is DRO being set relative") = "No"
        Plugin.Ui(Sub() M.btnXZero.PerformClick())
        Assert.Equal(0, UC.GetXpos(), 6)
        Assert.Equal(8, UC.GetYpos(), 6)
        Assert.NotEqual(RalteNia_Form.Offset.None, Plugin.Ui(Function() M.CurOffset))
        UC.Setfield(True, 7, 2897) : UC.Validatefield(True, 2897)
    End Sub

    <Fact>
    Public Sub DroLabelTakesATypedValueAndRefusesAnInvalidOne()
        MoveTo(1, 1)
        Plugin.Answers("Is DRO being set relative") = "No"
        For Each typed In {"abc", "Infinity", "5.5"}
            Plugin.DialogHandler = Function(f)
                                       Dim tb = Plugin.Descendants(f).OfType(Of TextBox)().FirstOrDefault(Function(b) Not b.ReadOnly)
                                       If tb Is Nothing Then Return False
                                       tb.Text = typed
                                       CType(f.AcceptButton, Button).PerformClick()
                                       Return True
                                   End Function
            Dim seen = Plugin.SeenDuring(Sub() Raise(M.LabelXAxis, "Click", True), 800)
            If typed <> "5.5" Then Assert.Contains(seen, Function(s) s.Contains("is not a valid number, so the X value was not changed"))
        Next
        Plugin.DialogHandler = Nothing
        Assert.Equal(5.5, UC.GetXpos(), 6)
        UC.Setfield(True, 1, 2897) : UC.Validatefield(True, 2897)
    End Sub

    <Fact>
    Public Sub EStopButtonAndEscPutTheHostInResetAndFlash()
        Plugin.Ui(Sub() M.btnEStop.PerformClick())
        Assert.True(UC.GetLED(25))
        Assert.True(Plugin.WaitFor(Function() M.btnEStop.BackColor = Color.DarkSalmon OrElse M.btnEStop.BackColor = Color.Yellow))
        Dim key = GetType(RalteNia_Form).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance)
        Plugin.Ui(Sub() key.Invoke(M, {New Message(), Keys.Escape}))
        Assert.False(UC.GetLED(25))
        Assert.True(Plugin.WaitFor(Function() M.btnEStop.BackColor = Color.LightGreen))
    End Sub

    <Fact>
    Public Sub SpindleToCameraAndBackMoveByTheOffset()
        MoveTo(20, 20)
        Plugin.Answers("Is current DRO position") = "No"
        Plugin.Answers("already active offset") = "Yes"
        Plugin.Ui(Sub()
                      M.nudXCamOffset.Value = 10 : M.nudYCamOffset.Value = -5 : M.nudZLiftspeed.Value = 0
                      M.cbZLift.Checked = False : M.cbZreturn.Checked = False : M.cbOffsetDROonMove.Checked = False
                      M.CurOffset = RalteNia_Form.Offset.None : M.offsetButtonEnable()
                      M.ShowTabWindow(M.tab_Offset) ' "Offset & Velocity", where the move buttons are
                  End Sub)
        Plugin.UiPost(Sub() M.btnSpindle2Cam.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(10, 25)))
        Assert.Equal(RalteNia_Form.Offset.Camera, Plugin.Ui(Function() M.CurOffset))
        Assert.False(Plugin.Ui(Function() M.btnSpindle2Cam.Enabled))
        Plugin.UiPost(Sub() M.btnCam2Spindle.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso At(20, 20) AndAlso M.CurOffset = RalteNia_Form.Offset.Spindle))
    End Sub

    <Fact>
    Public Sub OffsetMoveWithChangeDrosKeepsTheReadingAndNeedsAnOffset()
        MoveTo(20, 20)
        Plugin.Ui(Sub()
                      M.nudXCamOffset.Value = 0 : M.nudYCamOffset.Value = 0
                      M.CurOffset = RalteNia_Form.Offset.Spindle : M.offsetButtonEnable()
                      M.ShowTabWindow(M.tab_Offset)
                  End Sub)
        Dim seen = Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() M.btnSpindle2Cam.PerformClick()))
        Assert.Contains(seen, Function(s) s.Contains("no camera offset"))
        Plugin.Ui(Sub()
                      M.nudXCamOffset.Value = 10 : M.nudYCamOffset.Value = 0 : M.nudZLiftspeed.Value = 0
                      M.cbZLift.Checked = False : M.cbZreturn.Checked = False : M.cbOffsetDROonMove.Checked = True
                  End Sub)
        Plugin.UiPost(Sub() M.btnSpindle2Cam.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.thrMyProc Is Nothing AndAlso M.CurOffset = RalteNia_Form.Offset.Camera))
        Assert.True(At(20, 20)) ' the DROs kept their reading, the machine moved 10 in -X
        Plugin.Ui(Sub()
                      M.cbOffsetDROonMove.Checked = False : M.nudXCamOffset.Value = 0
                  End Sub)
        UC.Setfield(True, 10, 2897) : UC.Validatefield(True, 2897)
    End Sub

    <Fact>
    Public Sub CircleFromThreePointsGivesCentreAndRadiusAndMovesThere()
        Plugin.Ui(Sub() M.RecordCircleFromPointsToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of CircleForm)()
        For Each p In {(8.0, 4.0), (3.0, 9.0), (3.0, 9.0), (-2.0, 4.0)}
            MoveTo(p.Item1, p.Item2)
            Plugin.Ui(Sub() f.btnSample.PerformClick())
        Next
        Assert.Equal("3", Plugin.Ui(Function() f.lblPointCount.Text)) ' the repeat was ignored
        Assert.Equal("X: 3.0000 Y: 4.0000", Plugin.Ui(Function() f.lblCenter.Text))
        Assert.Equal("R: 5.0000", Plugin.Ui(Function() f.lblCurRad.Text))
        Plugin.Ui(Sub() f.btnMoveCntr.PerformClick())
        Assert.True(Plugin.WaitFor(Function() At(3, 4)))
        Plugin.Ui(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub CircleWizardFitsMorePointsAndZeroesTheCentre()
        Plugin.Ui(Sub() M.RecordCircleFromPointsToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of CircleForm)()
        Plugin.Ui(Sub() f.btnRestart.PerformClick())
        For Each p In {(12.0, 1.0), (2.0, 11.0)}
            MoveTo(p.Item1, p.Item2)
            Plugin.Ui(Sub() f.btnSample.PerformClick())
        Next
        Assert.Equal("N/A", Plugin.Ui(Function() f.lblCenter.Text))
        Assert.False(Plugin.Ui(Function() f.btnMoveCntr.Enabled))
        For Each p In {(-8.0, 1.0), (2.0, -9.0)}
            MoveTo(p.Item1, p.Item2)
            Plugin.Ui(Sub() f.btnSample.PerformClick())
        Next
        Assert.Equal("X: 2.0000 Y: 1.0000", Plugin.Ui(Function() f.lblCenter.Text))
        Assert.Equal("R: 10.0000", Plugin.Ui(Function() f.lblCurRad.Text))
        Assert.False(Plugin.Ui(Function() f.btnSaveArc.Enabled))
        Plugin.Ui(Sub() f.btnMoveToCenterZero.PerformClick())
        Assert.True(Plugin.WaitFor(Function() At(0, 0)))
        Plugin.Ui(Sub() f.Close())
        UC.Setfield(True, 2, 2897) : UC.Validatefield(True, 2897)
        UC.Setfield(True, 1, 2898) : UC.Validatefield(True, 2898)
    End Sub

    <Fact>
    Public Sub G68FromTwoPointsOnALineRotatesByItsAngle()
        Plugin.Ui(Sub() M.SetG68ToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of frmG68)()
        Plugin.Ui(Sub() f.rbSingleX.Checked = True)
        MoveTo(1, 1)
        Plugin.Ui(Sub() f.btnSample.PerformClick())
        MoveTo(1 + 10 * Math.Cos(Math.PI / 6), 1 + 10 * Math.Sin(Math.PI / 6))
        Plugin.Ui(Sub() f.btnSample.PerformClick())
        Dim seen = Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() f.btnSetG68.PerformClick()), 600)
        Assert.Contains(seen, Function(s) s.Contains("rotated by 30.00 degrees"))
        Dim x, y, a As Double
        UC.GetRotate(x, y, a)
        Assert.Equal({1.0, 1.0, 30.0}, {x, y, a})
        Assert.True(Plugin.WaitFor(Function() M.LabelXAxis.ForeColor = Color.Red))
        Plugin.Ui(Sub() f.btnClearG68.PerformClick())
        Assert.Equal(69, UC.Getactualmodalcode(17))
        Plugin.Ui(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub G68FromTwoEdgesRotatesAboutTheirCrossing()
        Plugin.Ui(Sub() M.SetG68ToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of frmG68)()
        Plugin.Ui(Sub() f.rbDoubleEdgesY.Checked = True)
        ' X edge along y = x - 10 (45°); Y edge through (0, 20) at 135°: they cross at (15, 5); Y edge angle 135 - 90 = 45.
        For Each p In {(12.0, 2.0), (22.0, 12.0), (5.0, 15.0), (0.0, 20.0)}
            MoveTo(p.Item1, p.Item2)
            Plugin.Ui(Sub() f.btnSample.PerformClick())
        Next
        Assert.Equal("X: 15.0000 Y: 5.0000", Plugin.Ui(Function() f.lblCenter.Text))
        Plugin.UiPost(Sub() f.btnSetG68.PerformClick())
        Assert.True(Plugin.WaitFor(Function() M.LabelXAxis.ForeColor = Color.Red))
        Dim x, y, a As Double
        UC.GetRotate(x, y, a)
        Assert.Equal(45, a, 3)
        Plugin.Ui(Sub() M.ClearG68ToolStripMenuItem.PerformClick()) ' Clear G68 from the menu
        Assert.Equal(69, UC.Getactualmodalcode(17))
        Assert.True(Plugin.WaitFor(Function() M.LabelXAxis.ForeColor = Color.Black))
        Plugin.Ui(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub CameraOffsetWizardSetsTheOffsets()
        MoveTo(0, 0)
        Plugin.UiPost(Sub()
                          M.ShowTabWindow(M.tab_Offset)
                          M.btnSetCamOffset.PerformClick()
                      End Sub)
        Dim f = OpenForm(Of CamOffsetForm)()
        Assert.True(Plugin.WaitFor(Function() M._captureInProgress, 30000))
        Plugin.Ui(Sub() f.btnNext.PerformClick())
        MoveTo(25.5, -3)
        Plugin.Ui(Sub() f.btnNext.PerformClick())
        Assert.Contains("X: 25.5, Y: -3", Plugin.Ui(Function() f.msgTextBox.Text))
        Plugin.Ui(Sub() f.btnNext.PerformClick())
        Assert.Equal({25.5D, -3D}, Plugin.Ui(Function() {M.nudXCamOffset.Value, M.nudYCamOffset.Value}))
        Plugin.Ui(Sub() f.btnNext.PerformClick())
        Assert.True(Plugin.Ui(Function() f.IsDisposed OrElse Not f.Visible))
        Plugin.Ui(Sub()
                      M.nudXCamOffset.Value = 0 : M.nudYCamOffset.Value = 0
                      M.btnStopCamera.PerformClick()
                  End Sub)
    End Sub
    <Fact>
    Public Sub CameraAlignmentWizardShowsTheCameraAndSaves()
        Plugin.UiPost(Sub() M.AlighnCameraImageToolStripMenuItem.PerformClick())
        Dim f = OpenForm(Of CamSetupForm)()
        Assert.True(Plugin.WaitFor(Function() M._captureInProgress, 30000))
        Next_(f.btnNext, 3)
        Assert.True(Plugin.Ui(Function() M.cbCrosshairs.Checked AndAlso M.rb_CompOutput.Checked))
        Assert.Contains("resolution of 640 x 480", Plugin.Ui(Function() f.msgTextBox.Text))
        Plugin.Ui(Sub() f.btnNext.PerformClick())
        Assert.True(Plugin.Ui(Function() f.IsDisposed))
        Plugin.Ui(Sub() M.btnStopCamera.PerformClick())
    End Sub

    <Fact>
    Public Sub PidWizardSeedsGainsAndStepsThroughTheAxes()
        Dim keep = Plugin.Ui(Function() {M.nudKP.Value, M.nudKD.Value, M.nudKPangvel.Value, M.nudKDangvel.Value, M.nudVelUpdateRate.Value})
        Plugin.Ui(Sub()
                      M.nudKP.Value = 0 : M.nudKD.Value = 0
                      M.CalibratePIDToolStripMenuItem.PerformClick()
                  End Sub)
        Dim f = OpenForm(Of CalibrateForm)()
        Assert.True(Plugin.Ui(Function() M.cbContourDetect.Checked))
        Next_(f.btnNext, 2)
        Assert.Equal({2D, 0D}, Plugin.Ui(Function() {M.nudKP.Value, M.nudKD.Value}))
        Assert.True(Plugin.Ui(Function() M.cbXPIDenab.Checked AndAlso Not M.cbYPIDenab.Checked))
        Next_(f.btnNext, 2)
        Assert.Equal(0.75D, Plugin.Ui(Function() M.nudKD.Value))
        Assert.True(Plugin.Ui(Function() Not M.cbXPIDenab.Checked AndAlso M.cbYPIDenab.Checked))
        Plugin.Ui(Sub()
                      f.btnCancel.PerformClick()
                      M.cbContourDetect.Checked = False
                      M.nudKP.Value = keep(0) : M.nudKD.Value = keep(1) : M.nudKPangvel.Value = keep(2)
                      M.nudKDangvel.Value = keep(3) : M.nudVelUpdateRate.Value = keep(4)
                  End Sub)
    End Sub
End Class
