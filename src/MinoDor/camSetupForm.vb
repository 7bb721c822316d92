' A step-by-step camera alignment assistant that shows one page of instructions at a time in a
' text box, driven by a step counter. The constructor takes the main camera form and keeps its
' plugin references. On load, the window tries to start the camera through the main form's start
' button, then shows step 1. Next and Prev change the counter and redraw the page through
' doNextStep, and Next will not advance while capture is off. Moving past step 4 clicks the main
' form's save button and closes this window.
Imports Emgu.CV
Imports Emgu.CV.Util
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure


Namespace MinoDor
Public Class CamSetupForm

	Private Sub AddToolTips(ByVal mainForm As RalteNia_Form)
		'then, cross-connect to other open windows:
		SubFormToolTips.Follow(Me.ttMain, Me, mainForm)
		ttMain.SetToolTip(Me.btnPrev, "Go back to the previous step.")
		ttMain.SetToolTip(Me.btnNext, "Go on to the next step. The camera must be running.")
		ttMain.SetToolTip(Me.btnCancel, "Close this window and stop the camera alignment assistant.")

	End Sub

	Dim PluginMain As UCCNCplugin
	Dim MF As RalteNia_Form
	Public UC As Plugininterface.Entry
	Dim pointlist As List(Of PointF) = New List(Of PointF)
	Dim lastpoint As PointF = New PointF(0, 0)
	Dim CenterPt As PointF
	Dim radius As Single = 0
	Dim diameter As Single = 0
	''' <summary>
	''' A 1-based page index; any value above 4 falls into Case Else, which saves and closes.
	''' </summary>
	Dim CurStep As Integer = 1

	''' <summary>
	''' UC and PluginMain come from the main form before InitializeComponent runs, and MF is stored
	''' only after the tooltips are added.
	''' </summary>
	Public Sub New(ByVal ucamform As RalteNia_Form)
		UC = ucamform.UC
		PluginMain = ucamform.PluginMain
		' This call is required by the designer.
		InitializeComponent()
		AddToolTips(ucamform)
		MF = ucamform
		' Add any initialization after the InitializeComponent() call.
	End Sub

	Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

		' Clicking the main form's start button does not confirm that the camera actually started,
		' so btnNext_Click checks capture again.
		If MF._captureInProgress = False Then
			RalteNiaMsgBox.Show("Camera must be running.  Attempting to start camera!")
			MF.btnStartCamera.PerformClick()
		End If
		CurStep = 1
		doNextStep()
	End Sub

	Sub doNextStep()
		' Each case replaces the whole text box content, so going back simply redraws an earlier
		' page.
		Select Case CurStep
			Case 1
				msgTextBox.Clear()
				msgTextBox.Text = "Lets get your camera setup and oriented.  This is an important step.  The camera must be setup 'square'  to your machine. I.E., when you move just the x axis, the camera view must move in +/- X only as well. If the camera is rotated, a move in X will result in the image moving in both X & Y.  This will not work! " & vbCrLf & vbCrLf & "Click Next When ready To move On, Cancel To Exit assistance"
			Case 2
				' Step 2 turns on the main form's crosshairs and selects its rb_CompOutput option,
				' so the user has a center mark to align against.
				MF.cbCrosshairs.Checked = True
				MF.rb_CompOutput.Checked = True
				msgTextBox.Clear()
				msgTextBox.Text = "There are two good ways to setup the camera alighnment.  " & vbCrLf & "1) If you have existing 'cut marks' in your spoil board in either X or Y axis directions, use these as a reference as these are machined square to your machine.  " & vbCrLf & vbCrLf & "2) Place a small dot/mark on a piece of paper, put in view of the cross hairs.  " & vbCrLf & vbCrLf & "Click Next When ready To move On, Cancel To Exit assistance"
			Case 3
				msgTextBox.Clear()
				msgTextBox.Text = "Rotate the camera, the top of the image must be towards +Y direction, the right side of the image must be towards +X direction. " & vbCrLf & vbCrLf & "Ensure that the image is correct with respect to directions, and if necessary use 'flip vertical' or 'flip horizontal' to achieve propper directions of image relative to axes. With the camera roughly showing the correct orientation, jog either X or Y axis back and forth (one at a time) along either your reference dot or the reference cut lines in the table.  " & vbCrLf & vbCrLf & "The center of the cross hairs should travel exactly along the cut line/mark or along the edge of the dot, and should not deviate off of it.  Make minute rotational adjustments to the camera until the cross hairs track exactly. " & vbCrLf & vbCrLf & "Click Next When ready To move On, Cancel To Exit assistance"
			Case 4
				' For example, a camFPS of 15 adds the slow-camera warning because it is below 20,
				' while 25 does not. Any exception while building the text is swallowed, and the
				' previous page's text stays on screen.
				Dim sb As Text.StringBuilder = New Text.StringBuilder()
				Try
					sb.Append("As a final check of the camera quality, you are currently recording at " & fn(MF.camFPS, 1) & " frames per second with a resolution of " & fn(MF._capture.Width, 0) & " x " & fn(MF._capture.Height, 0) & " pixels.  " & vbCrLf)
					If MF.camFPS < 20 Then
						sb.AppendLine("Your camera is a little slow on framerate, ideally you should be as close to 30 fps or higher as possible.  This camera may not work well for edge tracing and controlling the axes, but may be OK for manual use.  " & vbCrLf)
					End If
					sb.AppendLine(vbCrLf & "You're done.  Click Next or Cancel To Exit assistance")
					msgTextBox.Text = sb.ToString()
				Catch ex As Exception
				End Try
			Case Else
				' Reached when Next is clicked on step 4, which raises CurStep to 5.
				MF.btnSaveSettings.PerformClick() 'push the save button and close the form.
				Me.Close()
		End Select
	End Sub

	Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
		' Prev stops at step 1, so the counter never drops below the first page.
		If CurStep > 1 Then
			CurStep -= 1
			doNextStep()
		End If
	End Sub

	Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
		' Blocking here also keeps step 4 from reading MF._capture while the camera is stopped.
		If MF._captureInProgress = False Then
			RalteNiaMsgBox.Show("Camera needts to be enabled to proceed!  Please select from pulldown menu and hit start")
			Exit Sub
		End If
		CurStep += 1
		doNextStep()
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		' Cancel closes the window without clicking the main form's save button.
		Me.Close()
	End Sub

End Class
End Namespace
