' Moves the machine between its camera and spindle positions, runs the PID-driven velocity jog
' loop, and records the travelled path as DXF lines and CSV points. A button click checks the
' offsets and starts a worker thread. The thread sends G-code through UC.codesync and polls
' WaitForMoveEnd after each step, and any step can end the move. The thread ends by setting
' CurOffset and refreshing the two offset buttons. On each timer tick, PID outputs become jog
' percentages through sendVelocity, and samplePoint then decides whether RecordPoint adds a line
' and whether the trace has closed.
Imports Plugininterface
Imports System.Threading
Imports netDxf
Imports netDxf.Entities

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    'Required by the Windows Form Designer

    Sub offsetButtonEnable()

        ' This is called from the offset worker threads as well as the UI thread, so it re-enters
        ' itself on the UI thread before touching the buttons.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf offsetButtonEnable))
            Return
        End If

        ' The button that would move toward the already active tool is disabled, and both are
        ' enabled while CurOffset is still unknown.
        If CurOffset = Offset.Camera Then
            btnCam2Spindle.Enabled = True
            btnSpindle2Cam.Enabled = False
        ElseIf CurOffset = Offset.Spindle Then
            btnCam2Spindle.Enabled = False
            btnSpindle2Cam.Enabled = True
        Else
            btnCam2Spindle.Enabled = True
            btnSpindle2Cam.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Starts the spindle-to-camera worker, or cancels the running worker if thrMyProc is already
    ''' set, so a second click while a move runs acts as a stop.
    ''' </summary>
    Private Sub btnSpindle2Cam_Click(sender As System.Object, e As System.EventArgs) Handles btnSpindle2Cam.Click
        ' With both offsets at zero the target would equal the current position, so the click
        ' returns without starting a thread.
        If nudXCamOffset.Value = 0 And nudYCamOffset.Value = 0 Then
            Using New Centered_MessageBox(Me)
                Dim rs = RalteNiaMsgBox.Show(Me, "Appears no camera offset is set, no move To make!")
            End Using
            Return
        End If


        ' CurOffset must be known before moving: Yes means the DROs are at the camera, No means at
        ' the spindle, and Cancel aborts without changing state.
        If CurOffset = Offset.None Then
            Dim rs As Windows.Forms.DialogResult
            Using New Centered_MessageBox(Me)
                rs = RalteNiaMsgBox.Show(Me, "Is current DRO position set relative to Camera or Spindle?  Click Yes for at camera, No for at spindle, Cancel to abort", "Are DROs set relative to the camera position, or the spindle possition?", MessageBoxButtons.YesNoCancel)

            End Using


            If rs = Windows.Forms.DialogResult.Cancel Then Return
            If rs = Windows.Forms.DialogResult.Yes Then CurOffset = Offset.Camera
            If rs = Windows.Forms.DialogResult.No Then CurOffset = Offset.Spindle


            offsetButtonEnable()
        End If
        ' A second move in the same direction would shift by the offset again, so the user must
        ' confirm it.
        If CurOffset = Offset.Camera Then
            If RalteNiaMsgBox.Show("Camera is already active offset, continue?", "Proceed with offset?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Return
        End If
        Try


            ' Only one worker may own thrMyProc; IsStopRequested in that worker compares against
            ' this field.
            If thrMyProc Is Nothing Then
                abortflag = False

                thrMyProc = New System.Threading.Thread(AddressOf MySpindle2CamThread)
                ' The worker copies the UI thread's culture, so numbers turned into G-code text
                ' are formatted the same way on both threads.
                thrMyProc.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
                thrMyProc.Start()

            Else

                ' Clearing thrMyProc and setting abortflag makes the running worker's next
                ' IsStopRequested check return True, so it stops at its next wait.
                UC.Stop()
                abortflag = True
                thrMyProc = Nothing
            End If
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
            RalteNiaMsgBox.Show(Me, "Error performing move")
            End Using
        End Try
    End Sub

#Region "offset"
    ''' <summary>
    ''' Mirror of btnSpindle2Cam_Click, but it starts MyCam2SpindleThread and asks for confirmation
    ''' when the spindle is already the active offset.
    ''' </summary>
    Private Sub btnCam2Spindle_Click(sender As System.Object, e As System.EventArgs) Handles btnCam2Spindle.Click
        If nudXCamOffset.Value = 0 And nudYCamOffset.Value = 0 Then
            Using New Centered_MessageBox(Me)
            RalteNiaMsgBox.Show(Me, "Appears no camera offset Is Set, no move To make!")
            End Using
            Return
        End If


        If CurOffset = Offset.None Then

            Dim rs = RalteNiaMsgBox.Show(Me, "Is current DRO position set relative to Camera or Spindle?  Click Yes for at camera, No for at spindle, Cancel to abort", "Are DROs set relative to the camera position, or the spindle possition?", MessageBoxButtons.YesNoCancel)

            If rs = Windows.Forms.DialogResult.Cancel Then Return
            If rs = Windows.Forms.DialogResult.Yes Then CurOffset = Offset.Camera
            If rs = Windows.Forms.DialogResult.No Then CurOffset = Offset.Spindle


            offsetButtonEnable()
        End If
        If CurOffset = Offset.Spindle Then
            If RalteNiaMsgBox.Show("Spindle Is already active offset, continue?", "Proceed with offset?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Return
        End If
        Try


            If thrMyProc Is Nothing Then
                abortflag = False

                thrMyProc = New System.Threading.Thread(AddressOf MyCam2SpindleThread)
                thrMyProc.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
                thrMyProc.Start()

            Else
                UC.Stop()
                abortflag = True

                thrMyProc = Nothing
            End If
        Catch ex As Exception

            Using New Centered_MessageBox(Me)

            RalteNiaMsgBox.Show(Me, "Error performing move")
            End Using

        End Try

    End Sub
    ''' <summary>
    ''' Worker thread that shifts X and Y by plus the camera offset, optionally lifting Z first and
    ''' restoring it after. It then marks the spindle as active.
    ''' </summary>
    Sub MyCam2SpindleThread()
        ' The move is refused if any of the three checked LEDs is lit or abortflag is already set;
        ' the worker releases thrMyProc before returning.
        If UC.GetLED(25) Or UC.GetLED(36) Or UC.GetLED(217) Or abortflag Then
            Try
                Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Aborting offset move, UCCNC in reset!")
                End Using
                UC.AddStatusmessage("Aborting offset!")
                FinishMoveThread()
                Return
            Catch ex As Exception

            End Try
        End If


        ' The starting X, Y and Z are captured once, before any motion, and are reused later to
        ' return Z and to rewrite the DROs.
        Dim spindleX, spindleY, nowZ As Double
        spindleX = UC.GetXpos
        spindleY = UC.GetYpos
        nowZ = UC.GetZpos


        Dim tarX, tarY, liftspeed As Double
        Dim Codestr As String
        ' Example: X at 100 with an X offset of 25 gives tarX 125; MySpindle2CamThread would give
        ' 75.
        tarX = spindleX + nudXCamOffset.Value
        tarY = spindleY + nudYCamOffset.Value
        liftspeed = nudZLiftspeed.Value


        ' The feed value is sent on its own first, and the worker waits for it to finish like any
        ' other step.
        Codestr = "F" & liftspeed
        UC.codesync(Codestr)

        If Not WaitForMoveEnd() Then
            Return
        End If

        ' The lift happens before the XY move, and a failed or aborted lift ends the worker.
        If cbZLift.Checked Then
            If Not GoToSafeZ() Then Return
        End If


        ' A nonzero lift speed is also used as the XY feed with G1; zero falls back to a G0 rapid
        ' move.
        If liftspeed <> 0 Then
            Codestr = "G1 X" & fn(tarX, 4) & " Y" & fn(tarY, 4) & " F" & fn(liftspeed, 4)
        Else
            Codestr = "G0 x" & fn(tarX, 4) & " Y" & fn(tarY, 4)
        End If

        UC.codesync(Codestr)
        If Not WaitForMoveEnd() Then
            Return
        End If

        ' Z is sent back to the height read before the lift, using the same G1/G0 choice as the XY
        ' move.
        If cbZreturn.Checked Then
            If liftspeed <> 0 Then
            Codestr = "G1 z" & fn(nowZ, 4) & " F" & fn(liftspeed, 4)
            Else
                Codestr = "G0 z" & fn(nowZ, 4)
            End If
        UC.codesync(Codestr)

            If Not WaitForMoveEnd() Then
                Return
            End If
        End If


        ' CurOffset is only updated after every move has completed; an abort at any earlier step
        ' leaves it unchanged.
        CurOffset = Offset.Spindle
        offsetButtonEnable()

        ' Writing the pre-move X and Y back into the DROs keeps the displayed coordinates at the
        ' starting values after the machine has shifted by the offset.
        If cbOffsetDROonMove.Checked Then
            UC.setfield(True, spindleX, DRO_X_POS)
            UC.validatefield(True, DRO_X_POS)

            UC.setfield(True, spindleY, DRO_Y_POS)
            UC.validatefield(True, DRO_Y_POS)
        End If


        FinishMoveThread()
    End Sub

    ''' <summary>
    ''' Same sequence as MyCam2SpindleThread, but the offset is subtracted and the camera becomes
    ''' the active offset at the end.
    ''' </summary>
    Sub MySpindle2CamThread()
        If UC.GetLED(25) Or UC.GetLED(36) Or UC.GetLED(217) Or abortflag Then
            Try
                Using New Centered_MessageBox(Me)

                RalteNiaMsgBox.Show(Me, "Aborting offset move, UCCNC in reset!")
                End Using
                UC.AddStatusmessage("Aborting offset!")
                FinishMoveThread()
                Return
            Catch ex As Exception

            End Try
        End If


        Dim spindleX, spindleY, nowZ As Double
        spindleX = UC.GetXpos
        spindleY = UC.GetYpos
        nowZ = UC.GetZpos


        Dim tarX, tarY, liftspeed As Double
        Dim Codestr As String
        ' Example: X at 100 with an X offset of 25 gives tarX 75.
        tarX = spindleX - nudXCamOffset.Value
        tarY = spindleY - nudYCamOffset.Value
        liftspeed = nudZLiftspeed.Value


        Codestr = "F" & liftspeed
        UC.codesync(Codestr)

        If Not WaitForMoveEnd() Then
            Return
        End If

        If cbZLift.Checked Then
            If Not GoToSafeZ() Then Return
        End If
        If liftspeed <> 0 Then
            Codestr = "G1 X" & fn(tarX, 4) & " Y" & fn(tarY, 4) & " F" & fn(liftspeed, 4)
        Else
            Codestr = "G0 x" & fn(tarX, 4) & " Y" & fn(tarY, 4)
        End If

        UC.codesync(Codestr)
        If Not WaitForMoveEnd() Then
            Return
        End If

        If cbZreturn.Checked Then
            If liftspeed <> 0 Then

                Codestr = "G1 z" & fn(nowZ, 4) & " F" & fn(liftspeed, 4)
            Else
                Codestr = "G0 z" & fn(nowZ, 4)
            End If

            UC.codesync(Codestr)

            If Not WaitForMoveEnd() Then
                Return
            End If
        End If


        CurOffset = Offset.Camera
        offsetButtonEnable()

        If cbOffsetDROonMove.Checked Then
            UC.setfield(True, spindleX, DRO_X_POS)
            UC.validatefield(True, DRO_X_POS)

            UC.setfield(True, spindleY, DRO_Y_POS)
            UC.validatefield(True, DRO_Y_POS)
        End If


        FinishMoveThread()
    End Sub

    ''' <summary>
    ''' Sends m216 and waits for it like a move, returning False if the wait ends in an abort.
    ''' </summary>
    Function GoToSafeZ() As Boolean
    UC.codesync("m216")

        Return WaitForMoveEnd()
    End Function

    Private Function IsStopRequested() As Boolean
        ' A worker counts as stopped once abortflag is set or once thrMyProc no longer refers to
        ' it, as after a cancel click clears the field.
        Return abortflag OrElse Not Object.ReferenceEquals(thrMyProc, System.Threading.Thread.CurrentThread)
    End Function

    ''' <summary>
    ''' Returns True when motion ends normally; otherwise it posts a status message, releases
    ''' thrMyProc, and returns False so the caller exits.
    ''' </summary>
    Private Function WaitForMoveEnd() As Boolean
        ' Polls every 5 ms, leaving the loop early on a stop request even if the machine is still
        ' moving.
        While IsMoving() AndAlso Not IsStopRequested()
            Thread.Sleep(5)
        End While

        ' The same three LEDs checked at thread start are checked again here, so motion that ended
        ' in one of those states also counts as an abort.
        If IsStopRequested() OrElse UC.GetLED(25) OrElse UC.GetLED(36) OrElse UC.GetLED(217) Then
            UC.AddStatusmessage("Aborting offset!")
            FinishMoveThread()
            Return False
        End If

        Return True
    End Function

    Private Sub FinishMoveThread()
        ' The field is cleared only by its owning thread, so a worker that was already replaced
        ' cannot erase a newer worker's reference.
        If Object.ReferenceEquals(thrMyProc, System.Threading.Thread.CurrentThread) Then
            thrMyProc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The UC.IsMoving query runs on a short-lived helper thread that is joined at once; the result
    ''' comes back through the shared IsMovingFlag field.
    ''' </summary>
    Private Function IsMoving() As Boolean
        Dim thrAuxIsMoving As New System.Threading.Thread(New Threading.ThreadStart(AddressOf CheckIsMoving))
        thrAuxIsMoving.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
        thrAuxIsMoving.Start()
        thrAuxIsMoving.Join()
        Return IsMovingFlag
    End Function

    Private Sub CheckIsMoving()
        IsMovingFlag = UC.IsMoving()
    End Sub
#End Region


#Region "PID and velocity control file"


    ''' <summary>
    ''' Each tick measures the time since the previous tick with sw1, builds X and Y outputs for the
    ''' checked mode, sends them as velocities, and samples the position for recording.
    ''' </summary>
    Private Sub PID_Timer_Tick(sender As System.Object, e As System.EventArgs) Handles timerPIDUpdate.Tick

        Try

            ' sw1 is restarted only at the end of a successful tick, so deltat spans the whole gap
            ' between two successful ticks.
            sw1.Stop()
            Dim deltat As TimeSpan = sw1.Elapsed


            Dim xoutPID, youtPID, xoutPIDangvel, youtPIDangvel As Double
            If rbPID.Checked Then

                If cbXPIDenab.Checked = True Then
                    xoutPID = xPID.PID_iterate(TargetXPos, CurrentXPos, deltat)
                    ' Each PID result is divided by 100 before use, so sendVelocity receives a
                    ' fraction that it multiplies by the velocity limit.
                    xoutPID /= 100
                End If
                If cbYPIDenab.Checked = True Then
                    youtPID = yPID.PID_iterate(TargetYPos, CurrentYPos, deltat)
                    youtPID /= 100
                End If
            End If

            ' The center mode adds a second PID per axis toward TargetXCenter and TargetYCenter,
            ' and that term is summed with the position term.
            If rbPIDcenter.Checked Then

                If cbXPIDenab.Checked = True Then
                    xoutPID = xPID.PID_iterate(TargetXPos, CurrentXPos, deltat)
                    xoutPID /= 100
                End If
                If cbYPIDenab.Checked = True Then
                    youtPID = yPID.PID_iterate(TargetYPos, CurrentYPos, deltat)
                    youtPID /= 100
                End If

                If cbXPIDcentenab.Checked = True Then
                    xoutPIDangvel = xPIDcenter.PID_iterate(TargetXCenter, CurrentXPos, deltat)
                    xoutPIDangvel /= 100
                End If
                If cbYPIDcentenab.Checked = True Then
                    youtPIDangvel = yPIDcenter.PID_iterate(TargetYCenter, CurrentYPos, deltat)
                    youtPIDangvel /= 100
                End If
            End If


            ' Here the base term is no PID output: it is speedmagnitude resolved along speedalpha
            ' in degrees. Example: magnitude 0.5 at 90 degrees gives X 0 and Y 0.5. The
            ' angular-velocity PID adds a correction on top.
            If rbAngVel.Checked Then

                If cbXPIDenab.Checked = True Then
                    xoutPID = speedmagnitude * Math.Cos(speedalpha * Math.PI / 180)
                    xoutPIDangvel = xPIDAngVel.PID_iterate(TargetXAngVel, CurrentXPos, deltat)
                    xoutPIDangvel /= 100
                End If
                If cbYPIDenab.Checked = True Then
                    youtPID = speedmagnitude * Math.Sin(speedalpha * Math.PI / 180)
                    youtPIDangvel = yPIDAngVel.PID_iterate(TargetYAngVel, CurrentYPos, deltat)
                    youtPIDangvel /= 100
                End If
            End If
            Label_pidX.Text = "X PID= " & fn(xoutPID, 4) & " + " & fn(xoutPIDangvel, 4)
            Label_pidY.Text = "Y PID= " & fn(youtPID, 4) & " + " & fn(youtPIDangvel, 4)

            ' Each axis command is the sum of its base term and its correction term.
            sendVelocity(xoutPID + xoutPIDangvel, youtPID + youtPIDangvel, deltat.TotalSeconds)
            samplePoint()

            sw1.Reset()
            sw1.Start()
        Catch ex As Exception
            Try
                ' Any failure in a tick stops velocity control, and a failure while stopping is
                ' ignored, before the message is shown.
                Me.StopVelocityControl()
            Catch ex2 As Exception

            End Try

            RalteNiaMsgBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scales the fractional commands by VelLimit_NumericUpDown and limits the combined speed to
    ''' that value. It then jogs X and Y at a signed percentage of each axis maximum.
    ''' </summary>
    Private Sub sendVelocity(ByVal xvel As Double, ByVal yvel As Double, ByVal deltaTime As Double)
        Dim Vel As Double

        Dim xveloriginal = xvel
        Dim yveloriginal = yvel

        Dim V0 As Double 'max machine total possible implitude for vel commands 0 min
        V0 = VelLimit_NumericUpDown.Value

        ' Example with V0 1000: inputs 0.9 and 1.2 give 900 and 1200, a total of 1500, so k is
        ' 0.667 and the result is 600 and 800.
        xvel = xvel * V0
        yvel = yvel * V0


        Vel = Math.Sqrt(xvel ^ 2 + yvel ^ 2)

        If Vel > V0 Then 'set velocity limit
            Dim k As Double
            k = V0 / Vel
            xvel = xvel * k
            yvel = yvel * k
            Vel = Math.Sqrt(xvel ^ 2 + yvel ^ 2)
        End If

        'these set the jogs 
        Dim xdirection As Boolean
        Dim ydirection As Boolean

        ' A positive velocity maps to direction False; zero or negative maps to True.
        If xvel > 0 Then
            xdirection = False
        Else
            xdirection = True
        End If


        If yvel > 0 Then
            ydirection = False
        Else
            ydirection = True
        End If



        ' The axis maxima are read once and cached; a zero maximum keeps VelToJogPct from dividing
        ' by zero.
        EnsureMaxVelocities()

        'set jogs in percent
        Dim xjogpct As Double
        ' Example: 600 against an X maximum of 3000 gives 20 percent. Only the magnitude is passed
        ' to the jog call, because the sign is already in xdirection.
        xjogpct = VelToJogPct(xvel, xmaxVel)

        Dim yjogpct As Double
        yjogpct = VelToJogPct(yvel, ymaxVel)



        UC100.JogOnSpeed(0, xdirection, Math.Abs(xjogpct))
        UC100.JogOnSpeed(1, ydirection, Math.Abs(yjogpct))

        ' The clamped, scaled velocities are kept in Xvelactual and Yvelactual for use outside
        ' this method.
        Xvelactual = xvel
        Yvelactual = yvel

    End Sub

    ''' <summary>
    ''' Each cached maximum is fetched only while it is still zero, from fields 9, 24 and 39
    ''' respectively.
    ''' </summary>
    Private Sub EnsureMaxVelocities()
        If xmaxVel = 0 Then
            xmaxVel = UC.getfielddouble(True, 9)
        End If
        If ymaxVel = 0 Then
            ymaxVel = UC.getfielddouble(True, 24)
        End If
        If zmaxVel = 0 Then
            zmaxVel = UC.getfielddouble(True, 39)
        End If
    End Sub

    Private Function VelToJogPct(ByVal vel As Double, ByVal maxVel As Double) As Double
        If maxVel > 0 Then
            Return vel / maxVel * 100
        Else
            Return 0.0
        End If
    End Function

    Private Function xvelPCT(ByVal xvel As Double) As Double
        EnsureMaxVelocities()
        Return VelToJogPct(xvel, xmaxVel)
    End Function

    Private Function yvelPCT(ByVal yvel As Double) As Double
        EnsureMaxVelocities()
        Return VelToJogPct(yvel, ymaxVel)
    End Function

    Private Function zvelPCT(ByVal zvel As Double) As Double
        EnsureMaxVelocities()
        Return VelToJogPct(zvel, zmaxVel)
    End Function


    'Autostop Function 


    Private Sub samplePoint()
        ' samplePoint records a point once the machine has moved at least SampDist from the last
        ' sample. With autostop enabled, it also detects that the trace has come back to its
        ' start.
        Dim SampDist As Double = SampleDIst_NumericUpDown.Value

        Dim nowX As Double = UC.GetXpos
        Dim nowY As Double = UC.GetYpos
        Dim stopDist As Double = 0
        Dim angoffest As Double = 0


        Dim newdist As Double = Math.Sqrt((nowX - lastX) ^ 2 + ((nowY - lastY) ^ 2))

        ' lastX and lastY are overwritten here with this method's own reading, after RecordPoint
        ' has set them from its own position query.
        If newdist >= SampDist Then
            RecordPoint()
            lastX = nowX
            lastY = nowY
            BreakLine = False
            btnDXFJoinBreak.Text = "Line will Join {F11}"
        End If

        If cbAutostop.Checked Then


            stopDist = Math.Sqrt((nowX - startrecX) ^ 2 + ((nowY - startrecY) ^ 2))
            ' The heading difference compares absolute angles, so headings of +30 and -30 degrees
            ' count as a match.
            angoffest = Math.Abs(Math.Abs(speedalpha) - Math.Abs(startangle))

            ' More than three lines since the last break are required, so the trace cannot close
            ' while it is still next to the start point. The closing radius is 1.5 samples; for
            ' example, SampDist 2 gives a radius of 3.
            If numrecptstemp > 3 Then
                If stopDist <= SampDist * 1.5 Then
                    If angoffest < 5 Then
                        btnRunStop.PerformClick()
                        Try
                            If cbAutoCloseShape.Checked Then
                                ' The closing line runs from the current X and Y back to the
                                ' start, at the Z last stored by RecordPoint in the nowZ field.
                                recline = New Line(New Vector3(nowX, nowY, nowZ), New Vector3(startrecX, startrecY, nowZ))
                                EnsureActiveLayer()
                                recline.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                                dxfdoc.AddEntity(recline)
                                numrecpts = numrecpts + 1
                                lblDXFinfo.Text = "DXF Info: " & numrecpts & " DXF line elements recorded"
                            End If
                        Catch ex As Exception

                        End Try
                        ' After closing, the next recorded point starts a new chain instead of
                        ' joining this shape, and the count toward the next autostop restarts at
                        ' zero.
                        BreakLine = True
                        btnDXFJoinBreak.Text = "Line will Break {F11}"
                        numrecptstemp = 0
                    End If
                End If
            End If

        End If
        If lblTimeTickInfo.Visible = True Then
            lblTimeTickInfo.Text = "Info: CurX=" & fn2(nowX) & ", CurY=" & fn2(nowY) & ", Act. Step Dist=" & fn2(newdist) & ", startX= " & fn2(startrecX) & ", startY= " & fn2(startrecY) & ", Dist from start= " & fn2(stopDist) & ", DeltaAng= " & fn2(angoffest) & ", numrecpttemp=" & numrecptstemp
        End If


    End Sub

#End Region


#Region "declare control objects"

    'object to save current mouse mills position
#End Region

#Region "DXF recording functions"
    ''' <summary>
    ''' Adds a DXF line from the last recorded point to the current one and, optionally, a CSV
    ''' point. While BreakLine is set, the current point starts a new chain without any line.
    ''' </summary>
    Public Sub RecordPoint()
        'check folders for file write
        Try
            ' Any failure to create plugpath is ignored, so recording goes ahead even if the
            ' folder is missing.
            If Not System.IO.Directory.Exists(plugpath) Then
                System.IO.Directory.CreateDirectory(plugpath)
            End If
        Catch ex As Exception
        End Try

        Try

            nowX = UC.GetXpos
            nowY = UC.GetYpos
            ' Z comes from ZData and is not read from a machine position, unlike X and Y.
            nowZ = ZData


            If BreakLine = False Then

                'add current point as Cad line
                If cbRecordDXF.Checked = True Then
                    ' The first point only seeds the last position, because a line needs two
                    ' points. The early return also skips the CSV write and leaves BreakLine
                    ' unchanged.
                    If numrecpts = 0 Then
                        numrecpts = 1
                        numrecptstemp = 1
                        lastX = nowX
                        lastY = nowY
                        lastZ = nowZ
                        Return
                    Else
                        ' Each new line starts exactly where the previous one ended, so
                        ' consecutive samples form a connected polyline on the layer named in
                        ' comboxLayer.
                        recline = New Line(New Vector3(lastX, lastY, lastZ), New Vector3(nowX, nowY, nowZ))
                        EnsureActiveLayer()
                        recline.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                        dxfdoc.AddEntity(recline)
                        UC.AddStatusmessage(numrecpts & " DXF Point Recorded")
                        numrecpts = numrecpts + 1
                        numrecptstemp = numrecptstemp + 1
                        lblDXFinfo.Text = "DXF Info: " & numrecpts & " DXF line elements recorded"
                    End If
                End If
                If cbRecordCSV.Checked = True Then
                    csvperim(nowX, nowY, nowZ)
                End If


            Else
                ' After a break, the counters reset to 1 as if this were a seeding point, so the
                ' next sample draws from here and nothing bridges the gap.
                numrecpts = 1
                numrecptstemp = 1
            End If

            'disable break line after 1st point
            lastX = nowX
            ' Every path that reaches this point, including a break, moves the last position to
            ' the current point and clears BreakLine.
            lastY = nowY
            lastZ = nowZ
            BreakLine = False
            btnDXFJoinBreak.Text = "Line will Join (F11)"

        Catch ex As Exception
            UC.AddStatusmessage("DXF record failed: " & ex.Message)
        End Try

    End Sub
#End Region

#Region "Start velociy control functions reference only"

#End Region


#Region "Start DXF stuff"

#End Region

#Region "RalteNia3 External functions"


#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose runs in Finally, so it still runs if disposing the components container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
