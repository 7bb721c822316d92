' A step-by-step assistant measures the offset between spindle and camera by reading the machine
' position twice and subtracting. Loading the form resets the shared step counter to 1 and shows
' the first instruction. Each Next click raises the counter and calls doNextStep, which shows the
' instruction for that step and acts on it: recording positions, computing offsets, then writing
' them into the main form's offset controls and clicking its save button. Next only advances while
' the main form reports capture in progress, and any step past 4 closes the window.
Namespace MinoDor
Public Class CamOffsetForm

    Private Sub AddToolTips(ByVal mainForm As RalteNia_Form)

        'tooltips
        Call SubFormToolTips.Follow(ttMain, Me, mainForm)

        ttMain.SetToolTip(btnNext, "Go on to the next step. The camera must be running.")
        ttMain.SetToolTip(btnCancel, "Close this window and stop the camera offset assistant.")

    End Sub

    Public UC As Plugininterface.Entry

    Dim PluginMain As UCCNCplugin

    Private MF As RalteNia_Form

    Dim pointlist As New List(Of PointF)
    Dim lastpoint As New PointF(0, 0)
    Dim CenterPt As PointF
    Dim radius As Single = 0
    Dim diameter As Single = 0
    ''' <summary>
    ''' Start values are read at step 2, with the spindle over the mark; end values are read at step
    ''' 3, with the camera over the mark.
    ''' </summary>
    Dim xStart As Double
    Dim yStart As Double
    Dim zStart As Double

    Dim xEnd As Double
    Dim yEnd As Double
    Dim zEnd As Double

    Dim xOffset As Double
    Dim yOffset As Double

    ''' <summary>
    ''' AddToolTips runs before MF is assigned, so it has to work from its parameter rather than the
    ''' field.
    ''' </summary>
    Public Sub New(ucamform As RalteNia_Form)
        UC = ucamform.UC
        PluginMain = ucamform.PluginMain
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddToolTips(ucamform)

        MF = ucamform

    End Sub

    Dim CurStep As Int32 = 1

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' If capture is off, this clicks the main form's start button; the form still goes on to
        ' step 1 either way.
        If MF._captureInProgress = False Then
            RalteNiaMsgBox.Show("Camera must be running.  Attempting to start camera!")
            MF.btnStartCamera.PerformClick()
        End If

        CurStep = 1
        doNextStep()
    End Sub

    ''' <summary>
    ''' This shows the step already in CurStep and does not change it; callers set CurStep first.
    ''' </summary>
    Public Sub doNextStep()
        Select Case CurStep
            Case 1
                msgTextBox.Clear()
                msgTextBox.Text = "Jog spindle to center of mark.  You may need to use pendant, jog buttons, or arrow keys to jog." & vbCrLf & vbCrLf &
                    "Click Next when centered and ready to move on, Cancel To Exit assistance"
            Case 2
                xStart = UC.GetXpos
                yStart = UC.GetYpos
                zStart = UC.GetZpos
                msgTextBox.Clear()
                msgTextBox.Text = "Jog the camera to center of mark.  You may need to use pendant,  jog buttons,  or arrow keys to jog." & vbCrLf & vbCrLf & vbCrLf & "Click Next when ready to move on, Cancel To Exit assistance"
            Case 3
                xEnd = UC.GetXpos
                yEnd = UC.GetYpos
                zEnd = UC.GetZpos
                ' For example, a spindle reading of X 10.0 and a camera reading of X 35.5 give
                ' xOffset 25.5 (camera minus spindle).
                xOffset = xEnd - xStart
                yOffset = yEnd - yStart
                msgTextBox.Clear()
                msgTextBox.Text = "The calculated offsets are X: " & xOffset & ", Y: " & yOffset & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "Click Next to apply the offset to the settings, Cancel To Exit without saving the offset"
            Case 4

                ' Doubles convert to Decimal here, and each must lie within the control's Minimum
                ' and Maximum or the assignment throws; the save that follows is done by clicking
                ' the main form's button.
                MF.nudXCamOffset.Value = xOffset
                MF.nudYCamOffset.Value = yOffset

                'messy messy
                MF.btnSaveSettings.PerformClick()
                msgTextBox.Text = "The offsets X: " & xOffset & ", Y: " & yOffset & " have been set and saved." & vbCrLf & vbCrLf & "Click Next or Cancel To Exit."
            ' Clicking Next once after the save message reaches step 5 and ends up here.
            Case Else
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Never goes below step 1; going back to step 2 reads the start position again.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CurStep > 1 Then

            CurStep -= 1
            doNextStep()
        End If
    End Sub

    ''' <summary>
    ''' The camera check runs on every click, so the step cannot advance while capture is stopped.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If MF._captureInProgress = False Then
            RalteNiaMsgBox.Show("Camera needts to be enabled to proceed!  Please select from pulldown menu and hit start")
        Else
            CurStep += 1
            doNextStep()
        End If


    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


End Class
End Namespace
