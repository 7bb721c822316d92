' Measures how far a workpiece is rotated by sampling machine X/Y positions, then sends G68 to
' rotate the coordinate system or G69 to cancel the rotation. The checked radio button chooses one
' of two sampling schemes. Each press of Sample stores the current position in newPoint and
' advances curStep. doNextStep then files that point into the slot for that step, updates the
' labels and prompt, and computes the angle and rotation point once enough points exist. Changing
' the scheme or restarting sets curStep back to 1 and disables the G68 button until a new result
' is ready.
Namespace MinoDor
Public Class frmG68
    Dim PluginMain As UCCNCplugin
    Dim MainForm As RalteNia_Form
    Public UC As Plugininterface.Entry

    ''' <summary>
    ''' Holds the latest sample only; doNextStep copies it, as a value since PointF is a structure,
    ''' into RotatePt, xPt, xPt2, yPt or yPt2 according to curStep.
    ''' </summary>
    Private newPoint As New PointF(
                                       0.0F, 0.0F)
    ''' <summary>
    ''' RotatePt is the first sample in the single-edge schemes and the line intersection in the
    ''' two-edge schemes; the xPt and yPt pairs hold the points sampled along each edge.
    ''' </summary>
    Private RotatePt, RotatePt2, xPt, xPt2, yPt, yPt2 As PointF
    ''' <summary>
    ''' Rotation in degrees; G68 is sent with this value and is skipped while it is zero.
    ''' </summary>
    Private rotAngle As Double = 0
    Private rotAngle2 As Double = 0
    ''' <summary>
    ''' Counts samples plus one: step 1 means nothing is sampled yet, so case n in doNextStep files
    ''' the (n-1)th sample. The single-edge schemes finish at step 3 and the two-edge schemes at
    ''' step 5.
    ''' </summary>
    Private curStep As Integer = 1

    Private Sub AddToolTips(ByVal mainForm As RalteNia_Form)
        SubFormToolTips.Follow(ttMain, Me, mainForm)
        ttMain.SetToolTip(rbSingleX, "One edge: sample the point to rotate about, then a second point along the +X axis. The rotation angle is the angle of that line.")
        ttMain.SetToolTip(rbSingleY, "One edge: sample the point to rotate about, then a second point along the +Y axis. The rotation angle is taken from that line.")
        ttMain.SetToolTip(rbDoubleEdgesX, "Two edges: sample two points along the X axis edge and two along the Y axis edge. The rotation point is where the two lines cross, and the angle comes from the X edge.")
        ttMain.SetToolTip(rbDoubleEdgesY, "Two edges: sample two points along the X axis edge and two along the Y axis edge. The rotation point is where the two lines cross, and the angle comes from the Y edge.")
        ttMain.SetToolTip(btnSample, "Record the current machine X/Y position as the point asked for in the prompt, then go to the next step.")
        ttMain.SetToolTip(btnRestart, "Start sampling again from the first point.")
        ttMain.SetToolTip(btnSetG68, "Send G68 to rotate the coordinate system by the calculated angle about the rotation point.")
        ttMain.SetToolTip(btnClearG68, "Send G69 to cancel any active G68 rotation.")
    End Sub

    Public Sub New(ByVal ucamform As RalteNia_Form)


        ' UC is needed by btnSample_Click and the G-code buttons, so it is copied from the host
        ' form before any event can run.
        UC = ucamform.UC
        PluginMain = ucamform.PluginMain
        ' This call is required by the designer.
        Call InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        AddToolTips(ucamform)
        MainForm = ucamform
        ' With no radio button checked yet this only shows the "select setup type" prompt.
        doNextStep()
        lblCenter.Text = "N/A"
        lblYpt.Text = "N/A"
        lblXpt.Text = "N/A"
        btnSetG68.Enabled = False
    End Sub

    Private Sub btnSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSample.Click
        newPoint.X = UC.GetXpos
        newPoint.Y = UC.GetYpos
        ' Incremented before doNextStep so the new step's case stores this sample. The count is
        ' never capped, so presses past the last step match no case and are ignored.
        curStep += 1
        doNextStep()
    End Sub

    Private Sub doNextStep()
        If Not (rbDoubleEdgesX.Checked = True Or rbSingleY.Checked = True Or rbSingleX.Checked = True Or
                rbDoubleEdgesY.Checked = True) Then
            lblPrompt.Text = "Please select setup type Above"
            Exit Sub
        End If

        Dim axisStr As String
        If rbSingleX.Checked = True Or rbSingleY.Checked = True Then

            Select Case curStep
                ' Extra samples after a single-edge result leave the points and angle unchanged.
                Case 4, 5

                Case 1
                    lblPrompt.Text = "Move to location to rotate about, and press 'Sample Point'"
                Case 2
                    RotatePt = newPoint
                    lblCenter.Text = "X: " & Fn(RotatePt.X, 4) & " Y: " & Fn(RotatePt.Y, 4)
                    If rbSingleX.Checked Then
                        axisStr = "+X axis"
                    Else
                        axisStr = "+Y axis"
                    End If
                    lblPrompt.Text =
                        "Move to location along the '" &
                        axisStr & "' to be defined by rotation and press 'Sample Point'"
                Case 3
                    If rbSingleX.Checked Then
                        xPt = newPoint
                        lblXpt.Text = "X: " & Fn(xPt.X, 4) & " Y: " & Fn(xPt.Y, 4)
                        ' 57.29577951308232 is 180/π, converting the radian result to degrees; for
                        ' example, 0.5 rad becomes about 28.65°.
                        rotAngle = Geometry.Points.AngleBetPts(RotatePt, xPt) * 57.29577951308232
                    Else
                        yPt = newPoint
                        lblYpt.Text = "X: " & Fn(yPt.X, 4) & " Y: " & Fn(yPt.Y, 4)
                        ' A square +Y edge lies at 90°, so 90 is subtracted; a measured 91.5°
                        ' gives a rotation of 1.5°.
                        rotAngle = Geometry.Points.AngleBetPts(RotatePt, yPt) * 57.29577951308232 - 90
                    End If
                    lblRotAngle.Text = "Rot Angle: " & Fn(rotAngle, 2)
                    btnSetG68.Enabled = True
            End Select
        End If

        If rbDoubleEdgesX.Checked Or rbDoubleEdgesY.Checked Then

            Select Case curStep
                Case 1
                    lblPrompt.Text = "Move to first location on X axis, and press 'Sample Point'"
                Case 2
                    xPt = newPoint
                    lblXpt.Text = "X: " & Fn(xPt.X, 4) & " Y: " & Fn(xPt.Y, 4)
                    lblPrompt.Text = "Move to second location along the X axis and press 'Sample Point'"
                Case 3
                    xPt2 = newPoint
                    lblXpt.Text = "X2: " & Fn(xPt2.X, 4) & " Y2: " & Fn(xPt2.Y, 4)
                    ' In the X-edge variant the angle is known after the second X point; the
                    ' Y-edge variant waits until step 5.
                    If rbDoubleEdgesX.Checked Then
                        rotAngle = Geometry.Points.AngleBetPts(xPt, xPt2) * 57.29577951308232
                        lblRotAngle.Text = "Rot Angle: " & Fn(rotAngle, 2)
                    End If
                    lblPrompt.Text = "Move to first location on Y axis, and press 'Sample Point'"
                Case 4
                    yPt = newPoint
                    lblYpt.Text = "X: " & Fn(yPt.X, 4) & " Y: " & Fn(yPt.Y, 4)
                    lblPrompt.Text = "Move to second location along the Y axis and press 'Sample Point'"
                Case 5
                    yPt2 = newPoint
                    lblYpt.Text = "X2: " & Fn(yPt2.X, 4) & " Y2: " & Fn(yPt2.Y, 4)
                    If rbDoubleEdgesY.Checked Then
                        rotAngle = Geometry.Points.AngleBetPts(yPt, yPt2) * 57.29577951308232 - 90
                        lblRotAngle.Text = "Rot Angle: " & Fn(rotAngle, 2)
                    End If

                    ' The rotation point is where the X-edge line and the Y-edge line cross. G68
                    ' is enabled only when an intersection is found and shown.
                    If Geometry.Intersections.FindIntersection(xPt, xPt2, yPt, yPt2, RotatePt) Then
                        lblCenter.Text = "X: " & Fn(RotatePt.X, 4) & " Y: " & Fn(RotatePt.Y, 4)
                        lblRotAngle.Text = "Rot Angle: " & Fn(rotAngle, 2)
                        btnSetG68.Enabled = True
                    Else
                        RalteNiaMsgBox.Show("No intersection found!")
                    End If

            End Select
        End If
    End Sub


    Private Sub btnRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnRestart.Click
        ' Only the step counter and the G68 button are reset; labels and rotAngle keep their old
        ' values until they are overwritten. Exceptions are swallowed.
        Try
            btnSetG68.Enabled = False
            curStep = 1
            Call doNextStep()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnClearG68_Click(sender As Object, e As EventArgs) Handles btnClearG68.Click
        Dim G_Code As String
        G_Code = "G69"
        UC.Codesync(G_Code)
    End Sub

    Private Sub btnSetG68click(sender As Object, e As EventArgs) Handles btnSetG68.Click
        ' A zero angle sends nothing and shows no message.
        If rotAngle <> 0 Then
            Try
                ' A and B carry the rotation centre and R the angle in degrees, each with four
                ' decimals.
                UC.Codesync("G68 A" & Fn(RotatePt.X, 4) & " B" & Fn(RotatePt.Y, 4) & " R" & Fn(rotAngle, 4))
                RalteNiaMsgBox.Show(Me,
                                " Cordinate system rotated by " & Fn(rotAngle, 2) &
                                " degrees, rotation point is at X:" & Format(RotatePt.X, "fixed") & " , Y:" &
                                Format(RotatePt.Y, "fixed") & "!")
            Catch ex As Exception
                RalteNiaMsgBox.Show("G68 error " & ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four radio buttons. Switching fires it for both the button turning
    ''' off and the one turning on, and each run leaves the same reset state.
    ''' </summary>
    Private Sub rbSingleX_CheckedChanged(sender As Object, e As EventArgs) Handles rbDoubleEdgesY.CheckedChanged, _
        rbSingleY.CheckedChanged, rbDoubleEdgesX.CheckedChanged, rbSingleX.CheckedChanged
        Try
            lblCenter.Text = "N/A"
            lblYpt.Text = "N/A"
            lblXpt.Text = "N/A"
            btnSetG68.Enabled = False
            curStep = 1
            Call doNextStep()
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
