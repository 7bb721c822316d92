' Runs a step-by-step PID calibration assistant. A step counter picks which case of doNextStep
' runs. Each case switches tabs, detector options and per-axis PID enables on the main form, puts
' starter values into gains that are zero, and shows that step's instructions. Load resets the
' counter to 1, and Next and Previous move it one step and rerun doNextStep. Going past the last
' instruction step presses the main form's save button and closes the window.
Imports Emgu.CV
Imports Emgu.CV.UI
Imports Emgu.CV.Structure
Imports Emgu.CV.CvEnum
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.ServiceModel.Channels
Imports System.Threading.Thread
Imports System.Environment
Namespace MinoDor
''' <summary>
''' Walks the operator through calibration by writing straight to the main form's controls. This
''' form keeps no gain values of its own, so every change is live on RalteNia_Form.
''' </summary>
Public Class CalibrateForm
    Public UC As Plugininterface.Entry
    Dim PluginMain As UCCNCplugin
    ''' <summary>
    ''' The main form that every step reads and writes, stored by the constructor.
    ''' </summary>
    Dim MF As RalteNia_Form
    Dim pointlist As New List(Of PointF)
    Dim lastpoint As New PointF(0, 0)
    Dim CenterPt As PointF
    Dim radius As Single = 0
    Dim diameter As Single = 0
    ''' <summary>
    ''' Steps 1 to 7 are instruction steps, and any higher value reaches Case Else in doNextStep.
    ''' </summary>
    Dim CurStep As Integer = 1

    Private Sub AddToolTips(ByVal mainForm As RalteNia_Form)
        ' Tool tip behaviour is tied to the main form through SubFormToolTips before this form's
        ' own button tips are set.
        SubFormToolTips.Follow(ttMain, Me, mainForm)
        Me.ttMain.SetToolTip(Me.btnPrev, "Go back to the previous step.")
        Me.ttMain.SetToolTip(Me.btnNext, "Go on to the next step.")
        Me.ttMain.SetToolTip(Me.btnCancel, "Close this window and stop the calibration assistant.")
    End Sub

    ''' <summary>
    ''' Takes UC and PluginMain from the main form before InitializeComponent builds the controls.
    ''' Tool tips are added from the parameter, so they do not depend on MF, which is stored last.
    ''' </summary>
    Public Sub New(ByVal ucamform As RalteNia_Form)
        UC = ucamform.UC
        PluginMain = ucamform.PluginMain
        InitializeComponent()
        AddToolTips(ucamform)
        MF = ucamform
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    ''' <summary>
    ''' Each load restarts the assistant at step 1, wherever a previous session stopped.
    ''' </summary>
    Private Sub CalibrateForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        CurStep = 1
        doNextStep()
    End Sub

    ''' <summary>
    ''' Rebuilds the current step in full, so reaching a step with Next or with Previous applies the
    ''' same settings. Each case clears the message box before writing its own text.
    ''' </summary>
    Sub doNextStep()
        Select Case CurStep
            Case 1  'contour detection
                ' Step 1 turns on contour detection alone and turns masking off, so only the dot's
                ' outline and center target drive the view.
                MF.ShowTabWindow(MF.tab_Detect)
                MF.cbContourDetect.Checked = True
                MF.cbLineDetect.Checked = False
                MF.cbCircleDetect.Checked = False
                MF.CheckBoxMasked.Checked = False
                msgTextBox.Clear()
                msgTextBox.Text = "Place a dark DOT on a piece of paper and place on machine table.  Bring it into focused view so its center is detected and shown as a central target point." & vbCrLf & vbCrLf & _
                 "Make adjustments to H/S/V sliders And other detector adjustments as needed to get a reliable detection of the outline And target point." & vbCrLf & vbCrLf & _
                 "Click Next When ready To move On, Cancel To Exit assistance"
            Case 2
                MF.ShowTabWindow(MF.tab_Offset)
                ' A zero update rate is replaced with 100 msec, about ten updates a second, and
                ' any nonzero rate the operator already set is kept.
                If MF.nudVelUpdateRate.Value = 0 Then MF.nudVelUpdateRate.Value = 100
                msgTextBox.Clear()
                msgTextBox.Text = "Select the type of PID (proportional/integral/differential control to use via the radio buttons. The recommended type Is the PID with Centering PID.  For that one you will enter calibration for two sets of PID controllers.  One controller follows the 'edge' of the part when tracing, And the other controller tries to keep the edge centered. The PID only and Angle/Velocity types are availble as options to try as well.  Set the update rate, suggested starting value of 100 msec (10 update/second)." & vbCrLf & vbCrLf & _
                "After Selecting the PID control to use, Click Next When ready To move On, Cancel To Exit assistance"
            Case 3  'Calibrate X axis only Kp
                ' Only the X axis PID and centering PID are enabled, so each gain is tuned on one
                ' axis at a time.
                MF.cbXPIDcentenab.Checked = True
                MF.cbXPIDenab.Checked = True
                MF.cbYPIDcentenab.Checked = False
                MF.cbYPIDenab.Checked = False
                ' Starter gains are written only where the value is zero, so returning here with
                ' Previous keeps gains already tuned. For example, Kp 0 with the centering radio
                ' selected and centering Kp 0 gives both a value of 2. Kp 3.5 leaves both
                ' untouched, even if centering Kp is 0.
                If MF.nudKP.Value = 0 Then
                    MF.nudKP.Value = 2
                    If MF.rbPIDcenter.Checked And MF.nudKPcent.Value = 0 Then MF.nudKPcent.Value = 2
                End If
                If MF.nudKPangvel.Value = 0 Then MF.nudKPangvel.Value = 2
                ' Any one nonzero Ki value brings up the prompt. Answering Yes zeroes all three,
                ' and answering No leaves them as they are.
                If (MF.nudKI.Value <> 0 Or MF.nudKIangvel.Value <> 0 Or MF.nudKIcent.Value <> 0) Then
                    If RalteNiaMsgBox.Show(Me, "Ki values are not zero, and it is recommended to start with no Ki values.  Set to zero for you?", "Ki value not zero", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        MF.nudKI.Value = 0
                        MF.nudKIangvel.Value = 0
                        MF.nudKIcent.Value = 0
                    End If
                End If
                msgTextBox.Clear()
                msgTextBox.Text = "Start to adjust just Kp (suggest values of between 2 to 5 as start point). Jog off of the 'dot' as far as you can in the X direction while keeping it in view with its detected center.  Enter trial values for the PID values, enter a velocity then enable the machine axis control using the 'Run' button." & vbCrLf & vbCrLf & _
                    "Start with only one axis enabled, And let the machine try to home in on the dot. The machine should come to a stop over the dot without oscilating back And forth. If oscillating, click 'Run' button again to disable axis control, make additional adjustments to the PID values, jog away and re-enable run." & vbCrLf & vbCrLf & _
                    "Repeat until you are happy with the performance in one axis with just Kp value entered.  Find the largest value of Kp that allows the machine to stop on the dot without oscillating, then reduce it by 25-50%." & vbCrLf & vbCrLf & _
                    "Click Next When ready To move On, Cancel To Exit assistance"
            Case 4  'Calibrate X axis only Kd
                MF.cbXPIDcentenab.Checked = True
                MF.cbXPIDenab.Checked = True
                MF.cbYPIDcentenab.Checked = False
                MF.cbYPIDenab.Checked = False
                ' Kd uses the same zero-only seeding as Kp, with 0.75 for Kd and centering Kd,
                ' while the angle/velocity Kd starts at 2.
                If MF.nudKD.Value = 0 Then
                    MF.nudKD.Value = 0.75D
                    If MF.rbPIDcenter.Checked And MF.nudKDcent.Value = 0 Then MF.nudKDcent.Value = 0.75D
                End If
                If MF.nudKDangvel.Value = 0 Then MF.nudKDangvel.Value = 2
                msgTextBox.Clear()
                msgTextBox.Text = "Now, start to adjust just Kd (suggest values of between .25 to 1.5 as start point. Jog off of the 'dot' as far as you can in the X direction while keeping it in view with its detected center.  Enter trial values for the PID values, enter a velocity then enable the machine axis control using the 'Run' button." & vbCrLf & vbCrLf & _
                    "Start with only one axis enabled, And let the machine try to home in on the dot. The machine should come to a stop over the dot without oscilating back And forth. If oscillating, click 'Run' button again to disable axis control, make additional adjustments to the PID values, jog away and re-enable run." & vbCrLf & vbCrLf & _
                    "Repeat until you are happy with the performance in one axis with Kp & Kd values entered.  Find the largest value of Kd that allows the machine to stop on the dot without oscillating." & vbCrLf & vbCrLf & _
                    "Click Next When ready To move On, Cancel To Exit assistance"
            Case 5  'Calibrate Y axis
                ' X is switched off and Y on while the gains found for X stay in place, so Y is
                ' tested with the same values.
                MF.cbXPIDcentenab.Checked = False
                MF.cbXPIDenab.Checked = False
                MF.cbYPIDcentenab.Checked = True
                MF.cbYPIDenab.Checked = True
                msgTextBox.Clear()
                msgTextBox.Text = "The X-axis is now disabled, and the Y-axis is enabled.  Test Y with same settings as just set for X.  Jog off of the 'dot' as far as you can in the Y direction while keeping it in view with its detected center, then enable the machine axis control using the 'Run' button." & _
                    "Let the machine try to home in on the dot. The machine should come to a stop over the dot without oscilating back And forth. Click 'Run' button again to disable axis control, make additional adjustments to the PID values, jog away and re-enable run." & vbCrLf & vbCrLf & _
                    "Repeat until you are happy with the performance in the Y axis." & vbCrLf & vbCrLf & _
                    "Click Next When ready To move On, Cancel To Exit assistance"
            Case 6  'Calibrate X&Y axes together
                ' Both axes run together here with the gains left from the single-axis steps.
                MF.cbXPIDcentenab.Checked = True
                MF.cbXPIDenab.Checked = True
                MF.cbYPIDcentenab.Checked = True
                MF.cbYPIDenab.Checked = True
                msgTextBox.Clear()
                msgTextBox.Text = "Test both X & Y Axis together.  Both axes are now enabled. Jog off of the 'dot' as far as you can in the X & Y directions toward corners of screen, while keeping it in view with its detected center, then enable the machine axis control using the 'Run' button." & vbCrLf & vbCrLf & _
                    "Let the machine try to home in on the dot. The machine should come to a stop over the dot without oscilating back And forth. Click 'Run' button again to disable axis control, make additional adjustments to the PID values, jog away and re-enable run." & vbCrLf & vbCrLf & _
                    "Repeat until you are happy with the performance in the combined X & Y axis." & vbCrLf & vbCrLf & _
                    "Click Next When ready To move On, Cancel To Exit assistance"
            ' Step 7 changes no control and only shows closing text.
            Case 7  'done
                msgTextBox.Clear()
                msgTextBox.Text = "The velocity controllers for both X & Y should not be setup and useable! " & vbCrLf & vbCrLf & _
                    "You can manually adjust the PID values any time without using this calibration tutorial. Suggest to leave Ki value set to 0 initially, and if you would like to add it in later, use very small values (.001 to .005) to start." & vbCrLf & vbCrLf & _
                    "Click Next or Cancel to close this window."
            Case Else
                ' Reached when Next is pressed from step 7, which moves CurStep to 8. The settings
                ' are saved through the main form's own save button before this window closes.
                MF.btnSaveSettings.PerformClick()
                Me.Close()
        End Select
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' Step 1 is the floor, so Previous does nothing there. Stepping back reruns the earlier
        ' case and reapplies its axis enables.
        If CurStep > 1 Then
            CurStep -= 1
            doNextStep()
        End If
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' No upper bound check is needed, since any step past 7 falls into Case Else and closes
        ' the form.
        CurStep += 1
        doNextStep()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel only closes, without the save click that finishing through Next performs. Changes
        ' already made to the main form's controls stay on that form.
        Me.Close()
    End Sub
End Class
End Namespace
