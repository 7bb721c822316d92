Imports System.CodeDom
Imports System.Threading
Imports System.Threading.Thread
Imports System.Runtime.CompilerServices
Imports Emgu.CV
Imports Emgu.CV.Structure
Imports Emgu.CV.Util
Imports Emgu.CV.GPU
Imports Emgu.CV.UI
Imports Emgu.CV.CvEnum
Imports Emgu.CV.VideoSurveillance
Imports net.sf.emgu.cv
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Media

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form

#Region "Record DXF Point/Point Circle/Arc"
    'record floating dxf point if record point is checked
    Public Sub RecPointHere(Optional ByVal circSize As Single = 1 / 16) ' this sub place a new dxf point and circle at the current point

        ' The point, circle and optional cross all go on the layer named in comboxLayer, and all
        ' take their Z from ZData rather than the controller. circSize is the circle radius, so
        ' the default 1/16 = 0.0625 gives a circle 0.125 across. Entities are added one at a time,
        ' so a failure after the first AddEntity leaves the earlier ones in the drawing.
        Try


            If cbRecordDXF.Checked Then ' record only if record is checked

                'get the current location from the control class and log the z value
                nowX = UC.GetXpos
                nowY = UC.GetYpos
                nowZ = ZData
                'now record the point in the current layer to the dxf document
                Dim newpoint As New netDxf.Entities.Point(New netDxf.Vector3(nowX, nowY, nowZ))
                newpoint.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                Dim newCircle As New netDxf.Entities.Circle(New netDxf.Vector3(nowX, nowY, nowZ), circSize)

                newCircle.Layer = dxfdoc.GetLayer(comboxLayer.Text)


                dxfdoc.AddEntity(newpoint) ' add the point
                dxfdoc.AddEntity(newCircle) ' add the circle
                If cbRecPtCross.Checked Then ' record cross if enabled
                    ' Each cross arm reaches 1.1 times the radius from the center, so it sticks
                    ' out past the circle. With 0.0625, the lines run from -0.06875 to +0.06875
                    ' around the point.
                    Dim newLine1 As New netDxf.Entities.Line(New netDxf.Vector3(nowX - (circSize * 1.1), nowY, nowZ), New netDxf.Vector3(nowX + (circSize * 1.1), nowY, nowZ))
                    Dim newline2 As New netDxf.Entities.Line(New netDxf.Vector3(nowX, nowY - (circSize * 1.1), nowZ), New netDxf.Vector3(nowX, nowY + (circSize * 1.1), nowZ))
                    newLine1.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                    newline2.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                    dxfdoc.AddEntity(newLine1)
                    dxfdoc.AddEntity(newline2)
                End If
                ' This counts only when recording is on; with cbRecordDXF unchecked the whole sub
                ' does nothing.
                numrecpts += 1
                UC.AddStatusmessage("Manual Point Recorded")
                lblDXFinfo.Text = "DXF Info:  DXF point recorded"
            End If 'if recordcheck box is set
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteniaMsgBox.Show(Me, "Error recording DXF point!")
            End Using
        End Try

    End Sub 'RecPointHere


    ' this sub adds a circle from the viewer at the selected center and diameter
    Friend Sub RecCircleHere(ByVal Center As PointF, ByVal radius As Double) ' this sub place a new dxf point and circle at the current point

        ' This works like RecPointHere, except the center and radius come from the caller instead
        ' of the machine position. Z still comes from ZData.
        Try


            If cbRecordDXF.Checked Then ' record only if record is checked

                'get the current location from the control class and log the z value

                nowX = Center.X
                nowY = Center.Y
                nowZ = ZData
                'now record the point in the current layer to the dxf document
                Dim newpoint As New netDxf.Entities.Point(New netDxf.Vector3(nowX, nowY, nowZ))
                newpoint.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                Dim newCircle As New netDxf.Entities.Circle(New netDxf.Vector3(nowX, nowY, nowZ), radius)

                newCircle.Layer = dxfdoc.GetLayer(comboxLayer.Text)


                dxfdoc.AddEntity(newpoint) ' add the point
                dxfdoc.AddEntity(newCircle) ' add the circle

                numrecpts = numrecpts + 1
                UC.AddStatusmessage("Circle Recorded")
                lblDXFinfo.Text = "DXF Info:  DXF circle recorded"
            End If 'if recordcheck box is set
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteniaMsgBox.Show(Me, "Error recording DXF circle!")
            End Using
        End Try

    End Sub 'RecCircle

    ' this sub adds an arc from the viewer at the selected center  , diameter, start and end point
    Friend Sub RecArcHere(ByVal Center As PointF, ByVal radius As Double, ByVal StartPt As PointF, ByVal midpt As PointF, ByVal EndPt As PointF) ' this sub place a new dxf point and arc at the current point

        ' The three points fix the direction of the arc. The midpoint is what tells the short arc
        ' from the long one between the same start and end.
        Try


            If cbRecordDXF.Checked Then ' record only if record is checked

                'get the current location from the control class and log the z value

                nowX = Center.X
                nowY = Center.Y
                nowZ = ZData
                ' lastX/lastY are left at the arc end point, not at the center.
                lastX = EndPt.X
                lastY = EndPt.Y
                'now record the point in the current layer to the dxf document
                Dim newpoint As New netDxf.Entities.Point(New netDxf.Vector3(nowX, nowY, nowZ))
                newpoint.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                Dim newArc As netDxf.Entities.Arc = Nothing

                ' Angles are converted from radians to degrees because the netDxf Arc constructor
                ' takes degrees.
                Dim startAngle As Double = (Geometry.Points.AngleBetPts(Center, StartPt) * (180 / Math.PI))
                Dim EndAngle As Double = (Geometry.Points.AngleBetPts(Center, EndPt) * (180 / Math.PI))
                Dim midangle As Double = (Geometry.Points.AngleBetPts(Center, midpt) * (180 / Math.PI))

                ' unwrap
                If midangle - startAngle > 180 Then 'unwrap above start
                    midangle -= 360
                End If
                If midangle - startAngle < -180 Then 'unwrap below start
                    midangle += 360
                End If
                If EndAngle - midangle > 180 Then 'unwrap above mid
                    EndAngle -= 360
                End If
                If EndAngle - midangle < -180 Then 'unwrap below mid
                    EndAngle += 360
                End If
                Dim startSweep As Double = Math.Abs(EndAngle - startAngle)


                ' DXF arcs always run counterclockwise from start angle to end angle. When the
                ' sweep flag is set, the two angles are swapped so the arc covers the same span.
                If Geometry.Arcs.getSweepFlagFromThreePoints(StartPt, midpt, EndPt) Then 'clockwise

                    Dim tmp As Double = startAngle
                    startAngle = EndAngle
                    EndAngle = tmp

                End If 'sweepflag

                newArc = New netDxf.Entities.Arc(New netDxf.Vector3(nowX, nowY, nowZ), radius, startAngle, EndAngle)
                newArc.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                Dim newlw As New netDxf.Entities.Polyline

                newlw = newArc.ToPolyline(360) 'creates a polyline with 360 segments


                dxfdoc.AddEntity(newpoint) ' add the point
                dxfdoc.AddEntity(newArc) ' add the Arc

                UC.AddStatusmessage("Arc Recorded")
                lblDXFinfo.Text = "DXF Info:  DXF arc recorded"
            End If 'if recordcheck box is set
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteniaMsgBox.Show(Me, "Error recording DXF arc!")
            End Using
        End Try

    End Sub 'recordarc

#End Region

#Region "Auto Settings"
    ''' <summary>
    ''' The detector exclusivity handlers listen to Click, not to Checked being set from code. That
    ''' is why circle and contour are switched off explicitly here.
    ''' </summary>
    Private Sub EdgeTraceColorToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EdgeTraceColorToolStripMenuItem.Click
        ' this sub preconfigures the Hue saturation values radio buttons and other items in the viewer for Line detection and color segmentation mode
        CheckBoxMasked.Checked = True
        cbHsvCheckBox.Checked = True
        cbLineDetect.Checked = True

        cbCircleDetect.Checked = False
        cbContourDetect.Checked = False

        rb_CompOutput.Checked = True
    End Sub


    ''' <summary>
    ''' This is the same preset as the color one, with HSV turned off so the grayscale path is used.
    ''' </summary>
    Private Sub EdgeTraceGrayScaleToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EdgeTraceGrayScaleToolStripMenuItem.Click
        ' this sub preconfigures the Hue saturation values radio buttons and other items in the viewer for Line detection and grayscale mode
        CheckBoxMasked.Checked = True
        cbHsvCheckBox.Checked = False
        cbLineDetect.Checked = True

        cbCircleDetect.Checked = False
        cbContourDetect.Checked = False

        rb_CompOutput.Checked = True
    End Sub


    ''' <summary>
    ''' Clears all detectors and the mask, so every newly created tool window opens with detection
    ''' and masking off.
    ''' </summary>
    Private Sub AllDetectorsOff()
        cbContourDetect.Checked = False
        cbCircleDetect.Checked = False
        cbLineDetect.Checked = False
        CheckBoxMasked.Checked = False
    End Sub

    ''' <summary>
    ''' window is ByRef so the caller's field receives the new form. An existing, undisposed window
    ''' is restored and focused instead of opening a second copy; a disposed one is replaced.
    ''' Detectors are turned off only when a new window is built, and new windows are kept TopMost.
    ''' </summary>
    Private Sub ShowToolWindow(Of T As Form)(ByRef window As T, create As Func(Of T))
        If window IsNot Nothing AndAlso Not window.IsDisposed Then
            If window.WindowState = FormWindowState.Minimized Then
                window.WindowState = FormWindowState.Normal
            End If
            window.Activate()
        Else
            AllDetectorsOff()
            window = create()
            window.TopMost = True
            window.Show()
        End If
    End Sub

    Private Sub RecordCircleFromPointsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RecordCircleFromPointsToolStripMenuItem.Click
        ShowToolWindow(CircleForm, Function() New CircleForm(Me))
    End Sub

    Private Sub CalibratePIDToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CalibratePIDToolStripMenuItem.Click
        ShowToolWindow(CalForm, Function() New CalibrateForm(Me))
    End Sub

    Private Sub AlighnCameraImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AlighnCameraImageToolStripMenuItem.Click
        ShowToolWindow(CamForm, Function() New CamSetupForm(Me))
    End Sub

    Private Sub SetG68ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SetG68ToolStripMenuItem.Click
        ShowToolWindow(RotateForm, Function() New frmG68(Me))
    End Sub

    ''' <summary>
    ''' Clearing the rotation needs no window; G69 goes straight to the controller through Codesync.
    ''' </summary>
    Private Sub ClearG68ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClearG68ToolStripMenuItem.Click
        UC.Codesync("G69")
    End Sub

#End Region


#Region "Jog Stuff"

    ''' <summary>
    ''' Shared by all three radio handlers. Step mode shows the step size and continuous mode shows
    ''' the velocity. GoTo hides the jog buttons and leaves the step and velocity controls as they
    ''' were.
    ''' </summary>
    Public Sub rbJogStepSelected()
        'hides and shows the correct buttons based on the radio button selection

        If rbJogCont.Checked Then
            pnlJogBtn.Visible = True
            pnlGoTo.Visible = False

            nudJogStep.Visible = False
            nudJogVel.Visible = True

            lblStepSize.Visible = False
            lblJogVel.Visible = True
        ElseIf rbJogStep.Checked Then
            pnlJogBtn.Visible = True
            pnlGoTo.Visible = False

            nudJogStep.Visible = True
            nudJogVel.Visible = False

            lblStepSize.Visible = True
            lblJogVel.Visible = False

        ElseIf rbGoTo.Checked Then
            pnlJogBtn.Visible = False
            pnlGoTo.Visible = True
            pnlGoTo.BringToFront()
        End If ' if jog cont
    End Sub 'rbJogStepSelected

    ''' <summary>
    ''' CheckedChanged fires both for the button being cleared and the one being set, so this runs
    ''' twice per switch. rbJogStepSelected reads the current state, so the order does not matter.
    ''' </summary>
    Private Sub rbJogStep_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbJogStep.CheckedChanged
        rbJogStepSelected()
    End Sub

    Private Sub rbJogcont_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbJogCont.CheckedChanged
        rbJogStepSelected()
    End Sub

    Private Sub rbGoTo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbGoTo.CheckedChanged
        rbJogStepSelected()
    End Sub
    Private Sub cbJogEnab_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbJogEnab.CheckedChanged
        ' enables or disables the jog functions based on the checkbox function
        jogenabchangecheck()
    End Sub 'jogenab check

    ''' <summary>
    ''' Turns the XY and Z jog buttons and the continuous/step choice on or off together with
    ''' cbJogEnab.
    ''' </summary>
    Public Sub jogenabchangecheck()
        If cbJogEnab.Checked Then
            rbJogCont.Enabled = True
            rbJogStep.Enabled = True

            btnJogDn.Enabled = True
            btnJogUp.Enabled = True
            btnJogRight.Enabled = True
            btnJogLeft.Enabled = True

            btnjogZup.Enabled = True
            btnjogZdown.Enabled = True
        Else


            rbJogCont.Enabled = False
            rbJogStep.Enabled = False

            btnJogDn.Enabled = False
            btnJogUp.Enabled = False
            btnJogRight.Enabled = False
            btnJogLeft.Enabled = False

            btnjogZup.Enabled = False
            btnjogZdown.Enabled = False

        End If
    End Sub 'jogenabchangecheck

    ''' <summary>
    ''' Each offset handler calls this and then lights its own button, so exactly one shows green
    ''' after a click. The highlight follows the last click here and is not read back from the
    ''' controller.
    ''' </summary>
    Public Sub workcoordbuttonOff()
        btnG54.BackColor = Color.Gray
        btnG55.BackColor = Color.Gray
        btnG56.BackColor = Color.Gray
        btnG57.BackColor = Color.Gray
        btnG58.BackColor = Color.Gray
        btnG59.BackColor = Color.Gray
    End Sub 'workcoordinatebuttonoff

    Private Sub btnG54_Click(sender As System.Object, e As System.EventArgs) Handles btnG54.Click
        UC.Callbutton(118)
        workcoordbuttonOff()
        btnG54.BackColor = Color.LightGreen
    End Sub 'g54

    Private Sub btnG55_Click(sender As System.Object, e As System.EventArgs) Handles btnG55.Click
        UC.Callbutton(119)
        workcoordbuttonOff()
        btnG55.BackColor = Color.LightGreen
    End Sub 'g55

    Private Sub btnG56_Click(sender As System.Object, e As System.EventArgs) Handles btnG56.Click
        UC.Callbutton(120)
        workcoordbuttonOff()
        btnG56.BackColor = Color.LightGreen

    End Sub 'g56

    Private Sub btnG57_Click(sender As System.Object, e As System.EventArgs) Handles btnG57.Click
        UC.Callbutton(121)
        workcoordbuttonOff()
        btnG57.BackColor = Color.LightGreen
    End Sub 'g57

    Private Sub btnG58_Click(sender As System.Object, e As System.EventArgs) Handles btnG58.Click
        UC.Callbutton(122)
        workcoordbuttonOff()
        btnG58.BackColor = Color.LightGreen
    End Sub 'g58

    Private Sub btnG59_Click(sender As System.Object, e As System.EventArgs) Handles btnG59.Click
        UC.Callbutton(123)
        workcoordbuttonOff()
        btnG59.BackColor = Color.LightGreen
    End Sub 'g59


#End Region


#Region "Main Window Control"

#Region "Slide panels code"
    Private WithEvents tmrLeftPanelSlide As New System.Windows.Forms.Timer With {.Interval = 10}
    Private WithEvents tmrRightPanelSlide As New System.Windows.Forms.Timer With {.Interval = 10}

    Private Sub btnLeftPanelHide_Click(sender As System.Object, e As System.EventArgs) Handles btnLeftPanelHide.Click
        ' StartLeftPanelSlide flips mLeftPanelExpanded before this line, so the value saved is the
        ' new state.
        StartLeftPanelSlide(Not mLeftPanelExpanded)
        My.Settings.LeftPanelExpanded = mLeftPanelExpanded
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Applies the state at once, with no animation. Collapsing clears the size locks first,
    ''' because a MinimumSize width would stop Width from reaching 0, and turns AutoScroll off,
    ''' because Mono's scroll bars throw at width 0. Expanding only sets the flag
    ''' and the label; width and visibility are left as they are.
    ''' </summary>
    Private Sub SetLeftPanelState(ByVal expand As Boolean)
        ' The full width is taken from the panel while it is still nonzero and then reused,
        ' because a collapsed panel is 0 wide.
        If mLeftPanelFullWidth = 0 Then
            mLeftPanelFullWidth = pnlCamera.Width
        End If

        mLeftPanelExpanded = expand
        SetSideButtonLabel(btnLeftPanelHide, "Camera Panel", expand)

        If expand = False Then
            pnlCamera.MinimumSize = Nothing
            pnlCamera.MaximumSize = Nothing
            pnlCamera.AutoScroll = False
            pnlCamera.Width = 0
            pnlCamera.Visible = False
        End If
    End Sub
    Private Sub StartLeftPanelSlide(ByVal expand As Boolean)
        If mLeftPanelFullWidth = 0 Then
            mLeftPanelFullWidth = pnlCamera.Width
        End If

        mLeftPanelExpanded = expand
        SetSideButtonLabel(btnLeftPanelHide, "Camera Panel", expand)
        mLeftPanelTargetWidth = If(expand, mLeftPanelFullWidth, 0)

        ' The panel is made visible before the timer starts so an expanding slide can be seen.
        ' Hiding happens only in the tick, once the width reaches 0.
        pnlCamera.Visible = True

        ' For a Size, Nothing is Size.Empty, which removes the width locks so the timer can change
        ' Width. AutoScroll stays off while the panel slides (Mono's scroll bars throw at width 0).
        pnlCamera.MinimumSize = Nothing
        pnlCamera.MaximumSize = Nothing
        pnlCamera.AutoScroll = False

        tmrLeftPanelSlide.Start()
    End Sub

    Private Sub tmrLeftPanelSlide_Tick(sender As Object, e As EventArgs) Handles tmrLeftPanelSlide.Tick
        ' Moves 8 pixels per tick and clamps at the target, so it lands exactly on it and the
        ' equality check below stops the timer. Example: a full width of 250 takes 32 ticks, 31 of
        ' 8 pixels and a last one of 2.
        If pnlCamera.Width < mLeftPanelTargetWidth Then
            pnlCamera.Width = Math.Min(pnlCamera.Width + 8, mLeftPanelTargetWidth)
        ElseIf pnlCamera.Width > mLeftPanelTargetWidth Then
            pnlCamera.Width = Math.Max(pnlCamera.Width - 8, mLeftPanelTargetWidth)
        End If

        If pnlCamera.Width = mLeftPanelTargetWidth Then
            tmrLeftPanelSlide.Stop()

            If mLeftPanelTargetWidth = 0 Then
                pnlCamera.Visible = False
                Return
            End If

            ' Locks the width at full size once the panel is open. A height of 0 in MinimumSize
            ' and MaximumSize leaves the height unconstrained.
            pnlCamera.MinimumSize = New Size(mLeftPanelFullWidth, 0)
            pnlCamera.MaximumSize = New Size(mLeftPanelFullWidth, 0)
            pnlCamera.AutoScroll = True
        End If
    End Sub

    Private Sub btnHideRightPanel_Click(sender As System.Object, e As System.EventArgs) Handles btnHideRightPanel.Click
        StartRightPanelSlide(Not mRightPanelExpanded)
        My.Settings.RightPanelExpanded = mRightPanelExpanded
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Same rules as SetLeftPanelState, applied to the DRO/jog panel.
    ''' </summary>
    Private Sub SetRightPanelState(ByVal expand As Boolean)
        If mRightPanelFullWidth = 0 Then
            mRightPanelFullWidth = pnlRightSide.Width
        End If

        mRightPanelExpanded = expand
        SetSideButtonLabel(btnHideRightPanel, "DRO / Jog Panel", expand)

        If expand = False Then
            pnlRightSide.MinimumSize = Nothing
            pnlRightSide.MaximumSize = Nothing
            pnlRightSide.AutoScroll = False
            pnlRightSide.Width = 0
            pnlRightSide.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Mirror of StartLeftPanelSlide; the tick below uses the same 8 pixel step.
    ''' </summary>
    Private Sub StartRightPanelSlide(ByVal expand As Boolean)
        If mRightPanelFullWidth = 0 Then
            mRightPanelFullWidth = pnlRightSide.Width
        End If

        mRightPanelExpanded = expand
        SetSideButtonLabel(btnHideRightPanel, "DRO / Jog Panel", expand)
        mRightPanelTargetWidth = If(expand, mRightPanelFullWidth, 0)

        pnlRightSide.Visible = True

        pnlRightSide.MinimumSize = Nothing
        pnlRightSide.MaximumSize = Nothing
        pnlRightSide.AutoScroll = False

        tmrRightPanelSlide.Start()
    End Sub

    Private Sub tmrRightPanelSlide_Tick(sender As Object, e As EventArgs) Handles tmrRightPanelSlide.Tick
        If pnlRightSide.Width < mRightPanelTargetWidth Then
            pnlRightSide.Width = Math.Min(pnlRightSide.Width + 8, mRightPanelTargetWidth)
        ElseIf pnlRightSide.Width > mRightPanelTargetWidth Then
            pnlRightSide.Width = Math.Max(pnlRightSide.Width - 8, mRightPanelTargetWidth)
        End If

        If pnlRightSide.Width = mRightPanelTargetWidth Then
            tmrRightPanelSlide.Stop()

            If mRightPanelTargetWidth = 0 Then
                pnlRightSide.Visible = False
                Return
            End If

            pnlRightSide.MinimumSize = New Size(mRightPanelFullWidth, 0)
            pnlRightSide.MaximumSize = New Size(mRightPanelFullWidth, 0)
            pnlRightSide.AutoScroll = True
        End If
    End Sub

#End Region

#Region "Minor Buttons and other control in main window"

    ''' <summary>
    ''' cbAutoCloseShape only matters when auto-stop is on, so it is greyed out otherwise.
    ''' </summary>
    Private Sub cbAutostop_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbAutostop.CheckedChanged
        'disables the autostop target check unless the auto=stop is enabled
        If cbAutostop.Checked Then
            cbAutoCloseShape.Enabled = True
        Else 'autostop is off
            cbAutoCloseShape.Enabled = False
        End If 'autostop on 
    End Sub 'cbAutoStop

    Private Sub cbDisableUCJog_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbDisableUCJog.CheckedChanged
        ' enables or disables the UC-100 board jog function
        If cbDisableUCJog.Checked Then
            UC.Disablejog(True)
        Else
            UC.Disablejog(False)

        End If 'disablejog checkbox
    End Sub


    ' enabled or disables tooltips
    Private Sub cbToolTipsEnable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbToolTipsEnable.CheckedChanged
        ' ViewForm may not exist yet, in which case only the main window's tooltips change.
        ttMain.Active = cbToolTipsEnable.Checked

        'also disable tooltips in the viewer if it is open
        If ViewForm IsNot Nothing Then
            ViewForm.SetToolTipsEnabled(cbToolTipsEnable.Checked)
        End If
    End Sub

    ' the following are two subs from various parts of the code for showing the viewer
    Public Sub btnViewer_Click(sender As System.Object, e As System.EventArgs) Handles btnViewer.Click
        ' Hides or shows the existing viewer, or builds a new one when PluginMain.ViewForm is
        ' Nothing.
        Try

            If Not PluginMain.ViewForm Is Nothing Then
                If PluginMain.ViewForm.Visible Then ' if visible
                    ' save the locations and sizes
                    If PluginMain.ViewForm.Size.Width > 0 AndAlso PluginMain.ViewForm.Size.Height > 0 Then
                        My.Settings.ViewFormSize = PluginMain.ViewForm.Size
                        My.Settings.ViewFormLocation = PluginMain.ViewForm.Location
                        My.Settings.ViewFormShowing = False
                        My.Settings.Save()
                    End If
                    ' if so then hide it, disable the timer, and release the magnet handle.
                    ' ShowInTaskbar goes first: changing it recreates the window (under Mono
                    ' shown again).
                    PluginMain.ViewForm.ShowInTaskbar = False
                    PluginMain.ViewForm.Hide()
                    ' The update timer is stopped while the viewer is hidden and restarted on
                    ' show.
                    PluginMain.ViewForm.updateTimer.Enabled = False
                    btnViewer.Text = "Show Viewer"
                    ' The magnet handle is released on hide and assigned again after Show, so it
                    ' stays paired with the visible window.
                    PluginMain.ViewForm.m_MagnetWinForms.ReleaseHandle()
                    ' otherwise check if it is onscreen and bring to front
                Else
                    ' If IsOnScreen rejects the saved location, the viewer is moved to the main
                    ' form's location so it cannot reopen out of sight.
                    If Not Globals.IsOnScreen(PluginMain.ViewForm.Location, PluginMain.ViewForm.Size, 0.2) Then
                        PluginMain.ViewForm.Location = PluginMain.MyForm.Location
                    End If
                    PluginMain.ViewForm.Visible = True
                    PluginMain.ViewForm.ShowInTaskbar = True
                    PluginMain.ViewForm.Size = My.Settings.ViewFormSize

                    PluginMain.ViewForm.Show()
                    PluginMain.ViewForm.updateTimer.Enabled = True
                    PluginMain.ViewForm.WindowState = FormWindowState.Normal
                    PluginMain.ViewForm.BringToFront()
                    My.Settings.ViewFormShowing = True
                    My.Settings.Save()
                    btnViewer.Text = "Hide Viewer"
                    PluginMain.ViewForm.m_MagnetWinForms.AssignHandle(PluginMain.ViewForm.Handle)
                End If 'if view is visible

                ' if the viewer is not valid then recreate it.
            Else
                PluginMain.ViewForm = New frmViewer(PluginMain)
                ' Both ViewForm and PluginMain.ViewForm point at the new form, since code here
                ' uses either name.
                ViewForm = PluginMain.ViewForm
                ViewForm.Location = My.Settings.ViewFormLocation
                ViewForm.Size = My.Settings.ViewFormSize
                My.Settings.ViewFormShowing = True
                My.Settings.Save()
                ViewForm.Show()
                ViewForm.Text = "MinoDor Viewer"
                PluginMain.ViewForm.m_MagnetWinForms.AssignHandle(PluginMain.ViewForm.Handle)


            End If  'if view exists
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteniaMsgBox.Show(Me, "Could not show or hide the viewer: " & ex.Message)
            End Using
        End Try

    End Sub

    Private Sub btnSetCamOffset_Click(sender As System.Object, e As System.EventArgs) Handles btnSetCamOffset.Click
        ShowToolWindow(OffsetForm, Function() New CamOffsetForm(Me))
    End Sub

    Private Sub btnEStop_Click(sender As System.Object, e As System.EventArgs) Handles btnEStop.Click
        UC.Callbutton(144)
    End Sub 'estop

    ' button for Flip Horizonatally on main window
    Private Sub flipHorizontalButton_Click(sender As System.Object, e As System.EventArgs) Handles btnFlipH.Click
        ' _capture is Nothing until a camera is opened, and then the click is ignored.
        If Not _capture Is Nothing Then
            _capture.FlipHorizontal = Not _capture.FlipHorizontal
        End If
    End Sub ' flip horizontal


    ' button for flip vertically on main window
    Private Sub flipVerticalButton_Click(sender As System.Object, e As System.EventArgs) Handles btnFlipV.Click
        If Not _capture Is Nothing Then
            _capture.FlipVertical = Not _capture.FlipVertical
        End If
    End Sub 'flip vert

    ' button for save settings on main window
    Private Sub btnSaveSettings_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveSettings.Click
        formsave(False)
    End Sub

    'this button breaks/joins a conttinuous line of points
    Private Sub brklinebtn_Click(sender As System.Object, e As System.EventArgs)
        ' simple 2 state flag
        If BreakLine Then
            BreakLine = False
            btnDXFJoinBreak.Text = "Line will Join {F11}"
        Else
            BreakLine = True
            btnDXFJoinBreak.Text = "Line will Break {F11}"

        End If 'breakline
    End Sub 'breaklin

    ' the following subs force a single detector to be checked in the viewer
    Private Sub contourCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbContourDetect.Click
        ' These handlers run on Click, so only user clicks force a single detector; setting
        ' Checked from code, as the presets do, does not trigger them. Unchecking a detector
        ' leaves the others alone.
        If cbContourDetect.Checked Then
            cbLineDetect.Checked = False
            cbCircleDetect.Checked = False

        End If 'enable contour detection, turn off others
    End Sub 'contourcheckbox changed

    ' the following subs force a single detector to be checked in the viewer
    Private Sub linesCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbLineDetect.Click, cbIntersections.Click
        ' Also wired to cbIntersections.Click. A click there clears contour and circle only when
        ' line detection is already on.
        If cbLineDetect.Checked Then
            cbContourDetect.Checked = False
            cbCircleDetect.Checked = False
        End If 'enablelinedetection, turn off others
    End Sub 'linecheckbox changed

    ' the following subs force a single detector to be checked in the viewer
    Private Sub circlesCheckBox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbCircleDetect.Click
        If cbCircleDetect.Checked Then
            cbContourDetect.Checked = False
            cbLineDetect.Checked = False
        End If 'enable circle detectionm turn off others
    End Sub
#End Region

#End Region

#Region "Vision and Velocity control button"
    ''' <summary>
    ''' A fault is any fault LED, the soft limit LED (only when cbSoftLimtCheck is on), or no active
    ''' form in this application. ActiveForm is Nothing whenever another application has focus, so
    ''' switching away counts as a fault. On a fault, abortflag is set and thrMyProc cleared before
    ''' returning True.
    ''' </summary>
    Public Function FaultCheck() As Boolean
        'this fuction returns a true if any known fault is detected on the machine

        Dim MotionFault As Boolean = False
        If (UC.GetLED(25) Or UC.GetLED(36) Or UC.GetLED(217)) Then
            MotionFault = True
        End If

        If (UC.GetLED(26) Or
            (UC.GetLED(268) AndAlso cbSoftLimtCheck.Checked = True)) = True Then
            MotionFault = True
        End If
        ' ActiveForm is read inside a Try because a form closing during the check can throw. The
        ' exception is ignored and the other checks still count.
        Try
            If System.Windows.Forms.Form.ActiveForm Is Nothing Then
                MotionFault = True
            End If
        Catch ex As Exception
            'this try catch is in case a window closes while performing the check
        End Try
        If MotionFault Then
            abortflag = True
            thrMyProc = Nothing
        End If 'fault

        Return MotionFault

    End Function 'fautlcheck

    ''' <summary>
    ''' The same button starts and stops tracking. Starting needs no fault, a usable DXF layer and a
    ''' running camera; otherwise it ends with a message.
    ''' </summary>
    Friend Sub btnRunStop_Click(sender As System.Object, e As System.EventArgs) Handles btnRunStop.Click

        If FaultCheck() Then
            Exit Sub
        End If

        'this sub is the handler for the run/stop velocity control and camera
        If cbAutoStopTarget.Checked Then
            targetInTol = False
            targetCount = 0
        End If

        ' The layer is checked before starting so recorded points have a layer to go into.
        If Not EnsureActiveLayer() Then
            Using New Centered_MessageBox(Me)
                RalteniaMsgBox.Show(Me, "Could not create or select a DXF layer. Please add a layer with the Add Layer button.")
            End Using
            Exit Sub
        End If

        Try
            ' PIDs are rebuilt only while idle, so a stop press does not reset the controllers,
            ' and each start begins from freshly reset ones.
            If timerPIDUpdate.Enabled = False Then
                ConfigurePIDs()
            End If

            ' if moving stop and stop the camera
            If timerPIDUpdate.Enabled Then ' this is true if a move is undeway
                StopVelocityControl()

                ' if camera is already in progress and we are starting
            ElseIf _captureInProgress = True Then 'this is true if the capture is already going obn
                If cbAutostop.Checked Then
                    ' first pass
                    If numrecptstemp = 0 Then
                        BreakLine = True
                        startrecX = UC.GetXpos
                        startrecY = UC.GetYpos
                        startangle = speedalpha

                        'second or later pass
                    Else
                        Dim msgresult As String = RalteniaMsgBox.InputBox(
                            "Is this a continuation of boundry?  Enter Y to continue existing, Enter N to restart and setting current location as new start point",
                            "Reset Start Point for Auto-stop?",
                            "Y", -1, -1)
                        If msgresult = "Y" Or msgresult = "y" Then 'yes
                            BreakLine = False ' no need to start new line

                        Else

                            startrecX = UC.GetXpos
                            startrecY = UC.GetYpos
                            startangle = speedalpha
                            BreakLine = True
                            numrecptstemp = 0


                        End If 'reset new points

                    End If 'if first time
                End If 'auto stop

                ' Timer.Interval rejects values below 1; the catch below turns that into a
                ' message.
                timerPIDUpdate.Interval = CInt(nudVelUpdateRate.Value)
                timerPIDUpdate.Start()

                btnRunStop.BackColor = Color.LawnGreen
                btnRunStop.BackgroundImage = CType(My.Resources.ResourceManager.GetObject("joggingman_go"), Image)
                If Not ViewForm Is Nothing Then
                    ViewForm.velocityTestButton.BackColor = Color.LawnGreen
                    ViewForm.velocityTestButton.BackgroundImage = CType(My.Resources.ResourceManager.GetObject("joggingman_go"), Image)
                End If

                ' Gains and PID mode are locked while tracking runs and released again in
                ' StopVelocityControl, so they cannot change under a running loop.
                gbPIDGain.Enabled = False
                gbPIDEnable.Enabled = False
            Else
                Using New Centered_MessageBox(Me)
                    RalteniaMsgBox.Show(Me, "Camera must be running to enable velocity control to plugin!")
                End Using
            End If
        Catch ex As Exception
            RalteniaMsgBox.Show(ex.Message)

        End Try ' try live this


    End Sub 'velocity test button 1


    ''' <summary>
    ''' The timer is stopped first so no tick can issue a new jog after the axes are zeroed. Axes 0
    ''' and 1 each get JogOff and a zero-speed jog. ViewForm may be Nothing here.
    ''' </summary>
    Friend Sub StopVelocityControl()

        timerPIDUpdate.Stop()
        'zeroing out both at once
        UC100.JogOff(0)
        UC100.JogOff(1)
        UC100.JogOnSpeed(0, True, 0)
        UC100.JogOnSpeed(1, True, 0)


        btnRunStop.BackColor = Color.PaleVioletRed
        btnRunStop.BackgroundImage = CType(My.Resources.ResourceManager.GetObject("joggingman_stop"), Image)
        If Not ViewForm Is Nothing Then
            ViewForm.velocityTestButton.BackColor = Color.PaleVioletRed
            ViewForm.velocityTestButton.BackgroundImage = CType(My.Resources.ResourceManager.GetObject("joggingman_stop"), Image)

        End If

        gbPIDGain.Enabled = True
        gbPIDEnable.Enabled = True
        lblTimeTickInfo.Text = "Info:"

    End Sub

#End Region

#Region "PID Configuration"
    ''' <summary>
    ''' Only the controllers for the selected mode are built; the others keep their last instances.
    ''' The main pair is limited to ±1000 and is also built for centering mode. The centering pair
    ''' is limited to ±nudCenterPctLim. Every new controller is reset before use.
    ''' </summary>
    Private Sub ConfigurePIDs()
        If rbPID.Checked OrElse rbPIDcenter.Checked Then
            xPID = New PID(CDbl(nudKP.Value), CDbl(nudKI.Value), CDbl(nudKD.Value), 0, 1000, -1000)
            yPID = New PID(CDbl(nudKP.Value), CDbl(nudKI.Value), CDbl(nudKD.Value), 0, 1000, -1000)
            xPID.ResetController()
            yPID.ResetController()
        End If
        If rbPIDcenter.Checked Then
            Dim Maxpctcent As Double = CDbl(nudCenterPctLim.Value)
            xPIDcenter = New PID(CDbl(nudKPcent.Value), CDbl(nudKIcent.Value), CDbl(nudKDcent.Value), 0, Maxpctcent, -Maxpctcent)
            yPIDcenter = New PID(CDbl(nudKPcent.Value), CDbl(nudKIcent.Value), CDbl(nudKDcent.Value), 0, Maxpctcent, -Maxpctcent)
            xPIDcenter.ResetController()
            yPIDcenter.ResetController()
        End If
        If rbAngVel.Checked Then

            Dim kpvelrate As Double = CDbl(nudKPangvel.Value)
            Dim kivelrate As Double = CDbl(nudKIangvel.Value)
            Dim kdvelrate As Double = CDbl(nudKDangvel.Value)

            xPIDAngVel = New PID(kpvelrate, kivelrate, kdvelrate, 0, 1000, -1000)
            yPIDAngVel = New PID(kpvelrate, kivelrate, kdvelrate, 0, 1000, -1000)

            xPIDAngVel.ResetController()
            yPIDAngVel.ResetController()
        End If
    End Sub

#End Region

End Class
End Namespace
