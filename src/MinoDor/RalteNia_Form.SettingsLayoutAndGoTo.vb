Imports System.Threading
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Collections.Generic

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    ' Attaches tooltip text to the main menu-strip menus.

    Private Sub AddMenuToolTips()

        mSettingsMenu.ToolTipText = "Open the settings windows: Image Detection, Offset && Velocity and General Settings."
        SpecialOperationsToolStripMenuItem.ToolTipText = "Extra operations: G68 rotation, recording a circle, camera alignment and axis calibration."

        SetG68RotationToolStripMenuItem.ToolTipText = "Set or clear a G68 coordinate rotation."
        SetG68ToolStripMenuItem.ToolTipText = "Open the window for setting a G68 rotation."
        ClearG68ToolStripMenuItem.ToolTipText = "Clear any active G68 rotation (sends G69)."

        RecordCircleFromPointsToolStripMenuItem.ToolTipText = "Open the window for recording an arc or circle from points."
        ConfigurationHelpToolStripMenuItem.ToolTipText = "Help on configuring MinoDor."
        AlighnCameraImageToolStripMenuItem.ToolTipText = "Open the window for aligning the camera image with the machine axes."
        CalibratePIDToolStripMenuItem.ToolTipText = "Open the window for calibrating the axis velocity and PID settings."

        EdgeTraceColorToolStripMenuItem.ToolTipText = "Set the detection options for edge tracing with color: mask on, HSV color on, line detection on, composite view."
        EdgeTraceGrayScaleToolStripMenuItem.ToolTipText = "Set the detection options for edge tracing in gray scale: mask on, HSV color off, line detection on, composite view."

    End Sub

    ' For every captioned Label without a tooltip, use the tooltip of the nearest
    ' control on the same row that has one.

    Private Sub MirrorCaptionToolTips()
        ' The pop-out pages must be back in the tree for the walk, or their captions would be
        ' skipped.
        Using TabsInTree()
            MirrorCaptions(Me)
        End Using
    End Sub

    Private Sub MirrorCaptions(ByVal root As Control)
        For Each ctl As Control In root.Controls
            Dim caption = TryCast(ctl, Label)
            ' Only a captioned Label with no tooltip of its own qualifies; names in
            ' NoMirrorCaptions opt out, and a tooltip already set is never overwritten.
            If caption IsNot Nothing _
           AndAlso caption.Text.Trim() <> "" _
           AndAlso caption.Parent IsNot Nothing _
           AndAlso ttMain.GetToolTip(caption) = "" _
           AndAlso Not NoMirrorCaptions.Contains(caption.Name) Then
                Dim best As Control = Nothing
                Dim bestDist As Integer = Integer.MaxValue
                For Each target As Control In caption.Parent.Controls
                    If target IsNot caption _
                   AndAlso (TypeOf target Is NumericUpDown OrElse TypeOf target Is TextBox OrElse _
                            TypeOf target Is ComboBox OrElse TypeOf target Is CheckBox OrElse _
                            TypeOf target Is RadioButton OrElse TypeOf target Is Button OrElse _
                            TypeOf target Is TrackBar) Then
                        ' A control without a tooltip has nothing to lend, so it is not a
                        ' candidate even when it is nearest.
                        If ttMain.GetToolTip(target) <> "" Then
                            ' The vertical gap between the centres weighs double.
                            Dim vertical As Integer = Math.Abs((caption.Top + caption.Height \ 2) - _
                                                               (target.Top + target.Height \ 2))
                            ' Centres more than 12 px apart vertically are on another row and
                            ' never match.
                            If vertical <= 12 Then
                                ' Horizontal clearance from the label to the control; 0 overlap.
                                Dim horizontal As Integer
                                If target.Left >= caption.Right Then
                                    horizontal = target.Left - caption.Right
                                ElseIf target.Right <= caption.Left Then
                                    horizontal = caption.Left - target.Right
                                Else
                                    horizontal = 0
                                End If
                                ' Example: a label ending at x=100, a text box starting at x=110
                                ' and centres 4 px apart give 10 + 4*2 = 18.
                                Dim dist As Integer = horizontal + vertical * 2
                                ' Strict less-than keeps the first control found on a tie.
                                If dist < bestDist Then
                                    bestDist = dist
                                    best = target
                                End If
                            End If
                        End If
                    End If
                Next
                ' Nothing is copied beyond a weighted distance of 140, so a lone caption keeps no
                ' tooltip rather than a far one.
                If best IsNot Nothing AndAlso bestDist <= 140 Then
                    ttMain.SetToolTip(caption, ttMain.GetToolTip(best))
                End If
            End If

            ' NumericUpDown is not searched, because its children are its own inner edit parts,
            ' not separate captions.
            If ctl.HasChildren AndAlso Not (TypeOf ctl Is NumericUpDown) Then
                MirrorCaptions(ctl)
            End If
        Next
    End Sub

    ' Builds the collapsible sections on the Offset & Velocity tab.
    ' Each group box is wrapped in a CollapsibleSection and moved out of the
    ' now-hidden FlowLayoutPanel grid into two vertical sub-columns: the spindle
    ' offset moves and the offset value calibration stacked in one column, the
    ' axis PID mode and gains and the enable axis PIDs stacked in the other.

    Private Sub BuildOffsetVelocitySections()
        ' Each section's caption comes from its Text property; blank the designer
        ' Text of every group box that is about to become a section.
        gbSpindleOffset.Text = ""
        ' A section shows its caption itself; leaving the group-box text would print the title
        ' twice.
        gbOffsetCal.Text = ""
        gbPIDGain.Text = ""
        gbPIDEnable.Text = ""

        Dim secSpindleOffset As New CollapsibleSection("secSpindleOffset", "Spindle Offset Moves", True)
        Dim secOffsetCal As New CollapsibleSection("secOffsetCal", "Offset Value Calibration", True)
        Dim secPidGain As New CollapsibleSection("secPidGain", "Axis PID Mode && Gains", True)
        Dim secPidEnable As New CollapsibleSection("secPidEnable", "Enable Axis PIDs", True)

        secSpindleOffset.Body.Controls.Add(gbSpindleOffset)
        secOffsetCal.Body.Controls.Add(gbOffsetCal)
        secPidGain.Body.Controls.Add(gbPIDGain)
        secPidEnable.Body.Controls.Add(gbPIDEnable)

        ' The old grid is hidden.
        flpOffset.Visible = False

        ' Two vertical sub-columns side by side: the sections stack top down.
        Dim leftColumn As New FlowLayoutPanel() With {.Name = "flpOffsetLeft", .AutoSize = True, _
         .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.TopDown, _
         .WrapContents = False, .Margin = New Padding(0, 0, 14, 0)}
        Dim rightColumn As New FlowLayoutPanel() With {.Name = "flpOffsetRight", .AutoSize = True, _
         .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.TopDown, _
         .WrapContents = False, .Margin = Padding.Empty}

        leftColumn.Controls.AddRange(New Control() {secSpindleOffset, secOffsetCal})
        rightColumn.Controls.AddRange(New Control() {secPidGain, secPidEnable})

        ' The sections of each column share the widest section's width.
        CollapsibleSection.MatchWidths(secSpindleOffset, secOffsetCal)
        CollapsibleSection.MatchWidths(secPidGain, secPidEnable)

        Dim columns As New FlowLayoutPanel() With {.Name = "flpOffsetVelocity", .AutoSize = True, _
         .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.LeftToRight, _
         .WrapContents = False, .Location = New Point(6, 6)}
        columns.Controls.AddRange(New Control() {leftColumn, rightColumn})

        tab_Offset.Controls.Add(columns)

        ' The Velocity sub-tab leaves the tab strip.
        tabSubTabs.TabPages.Remove(tab_Velocity)

        ' Expanding or collapsing a section changes the tab's extent, so its pop-out window is
        ' refitted each time.
        For Each secMain As CollapsibleSection In {secSpindleOffset, secOffsetCal, secPidGain, secPidEnable}
            AddHandler secMain.ExpandedChanged, _
              Sub(s As Object, e As EventArgs)
                  RefitTabWindow(tab_Offset)
              End Sub
        Next
    End Sub

    ' Builds the collapsible sections for the three former sub-tabs of the General
    ' tab: Misc. Settings, DXF reccord settings and Defaults. Each group
    ' box is wrapped in a CollapsibleSection and moved out of the grid into two
    ' vertical sub-columns. The live Info labels get their own plain section.

    Private Sub BuildGeneralSettingsSections()
        ' Blank the designer group-box text of every group box about to become a section.
        gbOverlay.Text = ""
        gbDetectionColors.Text = ""
        gbDefaults.Text = ""

        Dim secInterface As New CollapsibleSection("secInterface", "Interface", True)
        Dim secSafety As New CollapsibleSection("secSafety", "Safety && Jogging", True)
        Dim secStartup As New CollapsibleSection("secStartup", "Startup && Updates", True)
        Dim secInfo As New CollapsibleSection("secInfo", "Live Info", False)
        Dim secOverlay As New CollapsibleSection("secOverlay", "Video Overlay", False)
        Dim secColors As New CollapsibleSection("secColors", "Detection Colors", False)
        Dim secDxf As New CollapsibleSection("secDxf", "DXF Recording", True)
        Dim secDefaults As New CollapsibleSection("secDefaults", "Defaults && Backup", False)

        ' Gather the DXF recording controls into one plain panel.
        secDxf.Body.Controls.Add(CollapsibleSection.WrapAbsolute("pnlDxfSettings", _
                                                                 tab_DXFsettings.Controls.Cast(Of Control)().ToArray(), 0))

        ' The live Info labels, stacked in one plain panel.
        secInfo.Body.Controls.Add(StackInfoLabels())

        ' The DXF sub-tab and the merged live-info tab leave the tab strip, their
        ' controls now living in the sections above.
        tabSubTabs.TabPages.Remove(tab_DXFsettings)
        ' These pages are removed after their controls have been taken into sections.
        tabSubTabs.TabPages.Remove(tab_Info)

        ' Settings into sections
        secInterface.Body.Controls.AddRange(New Control() {cbToolTipsEnable, cbErrMsgEnable, cbGrpMinimize, btnConfigForm})
        secSafety.Body.Controls.AddRange(New Control() {cbDisableUCJog, cbSoftLimtCheck})
        secStartup.Body.Controls.AddRange(New Control() {cbAutoSaveSettings, cbCheckVersionLoad})
        secOverlay.Body.Controls.Add(gbOverlay)
        secColors.Body.Controls.Add(gbDetectionColors)
        secDefaults.Body.Controls.Add(gbDefaults)

        ' Two vertical sub-columns side by side.
        Dim leftColumn As New FlowLayoutPanel() With {.Name = "flpGeneralLeft", .AutoSize = True, _
         .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.TopDown, _
         .WrapContents = False, .Margin = New Padding(0, 0, 14, 0)}
        Dim rightColumn As New FlowLayoutPanel() With {.Name = "flpGeneralRight", .AutoSize = True, _
         .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.TopDown, _
         .WrapContents = False, .Margin = Padding.Empty}

        leftColumn.Controls.AddRange(New Control() {secInterface, secSafety, secStartup, secInfo})
        rightColumn.Controls.AddRange(New Control() {secOverlay, secColors, secDxf, secDefaults})

        ' The sections of each column share the widest section's width.
        CollapsibleSection.MatchWidths(secInterface, secSafety, secStartup, secInfo)
        CollapsibleSection.MatchWidths(secOverlay, secColors, secDxf, secDefaults)

        Dim columns As New FlowLayoutPanel() With {.Name = "flpGeneralSettings", .AutoSize = True, _
         .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.LeftToRight, _
         .WrapContents = False, .Location = New Point(6, 6)}
        columns.Controls.AddRange(New Control() {leftColumn, rightColumn})

        tab_MiscSetting.Controls.Add(columns)

        ' A section's expanded state changes its control extent; refit the window
        For Each secMain As CollapsibleSection In {secInterface, secSafety, secStartup, secInfo, _
                                                   secOverlay, secColors, secDxf, secDefaults}
            AddHandler secMain.ExpandedChanged, _
              Sub(s As Object, e As EventArgs)
                  RefitTabWindow(tab_MiscSetting)
              End Sub
        Next
    End Sub

    ' Stacks the live Info labels top-down at a fixed row pitch inside one plain
    ' panel and returns it.

    Private Function StackInfoLabels() As Panel
        Dim labels As Control() = New Control() {errorXLabel, errorYLabel, ErrAngleLabel, _
                                                 Label_pidX, Label_pidY, Label_velAngle, Label_velMag}
        ' Seven labels at a 26 px pitch from y=2 sit at 2, 28, 54, 80, 106, 132 and 158.
        Dim y As Integer = 2
        For Each lbl As Control In labels
            lbl.Location = New Point(2, y)
            y += 26
        Next
        Return CollapsibleSection.WrapAbsolute("pnlInfoOnly", labels, 260)
    End Function

    ' Moves a sub-tab out of the tab strip into its own pop-out window and
    ' adds a menu item opening it. The Settings menu is inserted first on the
    ' menu strip, with the font of the Special Operations menu.

    Private Sub PopOutTab(ByVal page As TabPage, ByVal windowTitle As String, ByVal buttonText As String)
        ' The host is created on the first pop-out only and uses the tab strip's font for its
        ' windows.
        If mTabHost Is Nothing Then mTabHost = New TabWindowHost(Me, tabSubTabs.Font)
        mTabHost.PopOut(page, windowTitle)

        If mSettingsMenu Is Nothing Then
            mSettingsMenu = New ToolStripMenuItem("Settings") _
                    With {.Name = "SettingsToolStripMenuItem", .Font = SpecialOperationsToolStripMenuItem.Font}
            ' Index 0 puts Settings first on the menu strip; it is created once and shared by
            ' every pop-out.
            msMain.Items.Insert(0, mSettingsMenu)
        End If
        Dim item As ToolStripItem = mSettingsMenu.DropDownItems.Add(buttonText)
        ' Menu text doubles the ampersand so it shows literally instead of marking a mnemonic; the
        ' window title passes a single one.
        item.ToolTipText = "Opens the " & page.Text & " settings in their own window."
        AddHandler item.Click, Sub(s As Object, e As EventArgs) ShowTabWindow(page)
    End Sub

    ' Run-once bootstrap: swaps the former General, Detect and Offset sub-tabs for the
    ' pop-out settings windows and fills in any tooltips missing from the caption
    ' mirror.

    Friend Sub BuildSettingsLayout()

        AddDetectToolbar()
        RetireSubTabStrip()

        ' General settings into sections, its three former sub-tabs removed
        BuildGeneralSettingsSections()

        ' Offset & Velocity into sections, its Velocity sub-tab removed
        BuildOffsetVelocitySections()

        ' Pop the settings sub-tabs out into their own windows with menu items.
        PopOutTab(tab_Detect, "MinoDor: Image Detection", "Image Detection...")
        PopOutTab(tab_Offset, "MinoDor: Offset & Velocity", "Offset && Velocity...")
        PopOutTab(tab_MiscSetting, "MinoDor: General Settings", "General Settings...")

        ' Fill in the tooltips the label mirror leaves missing
        AddMissingToolTips()
    End Sub

    ' Shows a settings pop-out window.

    Friend Sub ShowTabWindow(ByVal page As TabPage)
        ' Before any page is popped out there is no host and this does nothing.
        If mTabHost IsNot Nothing Then mTabHost.ShowTab(page)
    End Sub

    ' Refits a settings window after a section is toggled or rows are added or removed.

    Friend Sub RefitTabWindow(ByVal page As TabPage)
        ' Without a host there is no window to resize, so a toggle before pop-out is ignored.
        If mTabHost IsNot Nothing Then mTabHost.Refit(page)
    End Sub

    ' Puts the pop-out settings windows back into the form's control tree for the
    ' duration of the returned scope, so the serialiser sees each sub-tab on its tab
    ' page. Where no window exists an inert scope is used instead.

    Friend Function TabsInTree() As IDisposable
        ' The inert scope lets callers always write Using TabsInTree(), whether or not any window
        ' exists yet.
        If mTabHost Is Nothing Then Return New NoScope
        Return mTabHost.TabsInTree()
    End Function

    ' Reads the main settings XML via the serialiser, lifting the pop-out tab pages
    ' into the control tree for the walk. Returns the serialiser; the caller deals
    ' with the result.

    Friend Function DeserialiseMainSettings(ByVal xmlPath As String) As FormSerialisor
        ' Returning from inside Using still disposes the scope, so the pages go back to their
        ' windows before the caller sees the result.
        Using TabsInTree()
            Dim deSerialiser As FormSerialisor = SettingsFiles.NewQuietSerialiser()
            deSerialiser.DeSerialise2(Me, xmlPath)
            SettingsFiles.LogLoad(xmlPath, deSerialiser)
            Return deSerialiser
        End Using
    End Function


    ' Writes the main settings XML via the serialiser, lifting the pop-out tab pages
    ' into the control tree for the walk.

    Friend Sub SerialiseMainSettings(ByVal xmlPath As String)
        Using TabsInTree()
            Dim serialiser As New FormSerialisor
            serialiser.Serialise(Me, xmlPath)
        End Using
    End Sub

    ' Adds the Restore from backup... button to the Defaults section, just below the
    ' Save as defaults button. The button is built and placed in code.

    Private Sub AddRestoreBackupButton()
        ' Placed 8 px below Save as defaults with the same left edge and size, so the two line up.
        btnRestoreBackup = New Button() With {.Name = "btnRestoreBackup", .FlatStyle = FlatStyle.Flat, _
         .Location = New Point(btnSaveAsDefaults.Left, btnSaveAsDefaults.Bottom + 8), _
         .Size = btnSaveAsDefaults.Size, .Text = "Restore from backup...", .UseVisualStyleBackColor = True}
        ' Matches the button style of the defaults group box.
        btnRestoreBackup.FlatAppearance.MouseDownBackColor = btnDefaultMM.FlatAppearance.MouseDownBackColor
        btnRestoreBackup.FlatAppearance.MouseOverBackColor = btnDefaultMM.FlatAppearance.MouseOverBackColor
        gbDefaults.Controls.Add(btnRestoreBackup)

        AddHandler btnRestoreBackup.Click, AddressOf btnRestoreBackup_Click
    End Sub

    ' Offers the settings backups of the main and viewer settings files. A picked
    ' backup is loaded and written over the live settings file.

    Private Sub btnRestoreBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim mainPath As String = Paths.pathXMLSettings & MAIN_SETTINGS_FILE
            Dim viewerPath As String = Paths.pathXMLSettings & VIEWER_SETTINGS_FILE
            Dim items As New List(Of BackupItem)
            SettingsBackupPicker.AddBackupItems(items, mainPath, "main", "Main window settings")
            SettingsBackupPicker.AddBackupItems(items, viewerPath, "viewer", "Viewer settings")
            Dim chosen As BackupItem = SettingsBackupPicker.PickBackup(Me, _
             "MinoDor: restore settings from backup", items)
            If chosen Is Nothing Then Return

            If RalteNiaMsgBox.Show(Me, "Restore " & chosen.Text & "?" & vbCrLf & vbCrLf & _
             "The current settings are backed up first, so this can be undone by restoring the newer backup.", _
             "Restore settings", MessageBoxButtons.YesNo) <> System.Windows.Forms.DialogResult.Yes Then Return
            ' Any tag other than "viewer" restores over the main settings file.
            RestoreBackup(chosen, If(chosen.Tag = "viewer", viewerPath, mainPath))
        Catch ex As Exception
            SettingsFiles.LogEvent("RESTORE FAILED: " & ex.ToString())
            RalteNiaMsgBox.Show(Me, "Could not restore the backup: " & ex.Message)
        End Try
    End Sub

    ' Reloads the in memory state from a picked backup and writes the backup over the
    ' live settings file.

    Private Sub RestoreBackup(ByVal item As BackupItem, ByVal livePath As String)
        ' The backup is loaded into memory before the live file is touched; if loading throws, the
        ' live file is left as it was.
        If item.Tag = "viewer" Then
            ' Viewer settings can only be restored while the viewer form exists.
            If ViewForm Is Nothing Then Throw New InvalidOperationException("The viewer window isn't available.")
            ViewForm.DeserialiseViewerSettings(item.Path)
            SettingsFiles.mViewerSettingsLoadFailed = False
        Else
            DeserialiseMainSettings(item.Path)
            ' The main restore also reapplies overlay colours from the same file and refreshes the
            ' detect view.
            RestoreOverlayColorsFromXml(item.Path)
            UpdateDetectView()
            SettingsFiles.mMainSettingsLoadFailed = False
        End If
        ' File.Copy overwrites the live file with the picked backup.
        SettingsFiles.SaveSafely(livePath, Sub(p) File.Copy(item.Path, p, True), True, True)
        SettingsFiles.LogEvent("restored " & livePath & " from " & item.Path)
        RalteNiaMsgBox.Show(Me, "Restored " & item.Text & ".")
    End Sub

    ''' <summary>
    ''' The same button starts the move, or stops it when a move thread already exists: UC.Stop() is
    ''' sent and the thread reference dropped.
    ''' </summary>
    Private Sub btnGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoTo.Click
        If Not cbGoToX.Checked AndAlso Not cbGoToY.Checked AndAlso Not cbGoToZ.Checked Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Appears no axis is set for moving, no move To make!")
            End Using
        Else
            Try
                If thrMyProc Is Nothing Then
                    abortflag = False
                    thrMyProc = New Thread(AddressOf GoToThread)
                    ' The worker copies the UI culture, so Double.TryParse and CStr read and write
                    ' decimals the same way as the form shows them.
                    thrMyProc.CurrentCulture = Thread.CurrentThread.CurrentCulture
                    thrMyProc.Start()
                Else
                    UC.Stop()
                    ' In the shown thread code abortflag is read only in the opening check, before
                    ' the first move.
                    abortflag = True
                    thrMyProc = Nothing
                End If
            Catch ex As Exception
                RalteNiaMsgBox.Show(Me, "Didn't work....")
            End Try
        End If
    End Sub

    Private Sub btnGoToZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoToZero.Click
        If Not cbGoToX.Checked AndAlso Not cbGoToY.Checked AndAlso Not cbGoToZ.Checked Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Appears no axis is set for moving, no move To make!")
            End Using
        Else
            Try
                If thrMyProc Is Nothing Then
                    abortflag = False
                    thrMyProc = New Thread(AddressOf GoToZeroThread)
                    thrMyProc.CurrentCulture = Thread.CurrentThread.CurrentCulture
                    thrMyProc.Start()
                Else
                    UC.Stop()
                    abortflag = True
                    thrMyProc = Nothing
                End If
            Catch ex As Exception
                RalteNiaMsgBox.Show(Me, "Didn't work....")
            End Try
        End If
    End Sub

    ' Moves to the typed coordinates of the checked axes, with optional safe Z lift
    ' and return.

    Public Sub GoToThread()
        Dim targetX As Double, targetY As Double, targetZ As Double
        Dim startZ As Double, velocity As Double
        Dim gcode As String, badAxis As String

        ' Any of these LEDs, or a pending abort, ends the thread before a single code is sent.
        If UC.GetLED(25) Or UC.GetLED(36) Or UC.GetLED(217) Or abortflag Then
            Try
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "Aborting offset move, UCCNC in reset!")
                End Using
                UC.AddStatusmessage("Aborting offset!")
            Catch ex As Exception
            End Try
            FinishMoveThread()
            Exit Sub
        End If

        UC.GetXpos()
        UC.GetYpos()
        startZ = UC.GetZpos()

        badAxis = Nothing
        ' Only the first invalid checked axis is reported, and nothing moves if any checked axis
        ' fails to parse.
        If cbGoToX.Checked AndAlso Not Double.TryParse(tbGoToX.Text, targetX) Then
            badAxis = "X"
        ElseIf cbGoToY.Checked AndAlso Not Double.TryParse(tbGoToY.Text, targetY) Then
            badAxis = "Y"
        ElseIf cbGoToZ.Checked AndAlso Not Double.TryParse(tbGoTOZ.Text, targetZ) Then
            badAxis = "Z"
        End If
        If badAxis IsNot Nothing Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "The " & badAxis & " target is blank or not a valid number, no move made!")
            End Using
            UC.AddStatusmessage("Go To cancelled: invalid " & badAxis & " target")
            FinishMoveThread()
            Exit Sub
        End If

        ' The feed rate is set on its own first; a velocity of 0 selects G0 rapids for the later
        ' moves instead of G1.
        velocity = Convert.ToDouble(nudGoTOVel.Value)
        gcode = "F" & CStr(velocity)
        UC.Codesync(gcode)
        ' Every step waits for the move to end; a false result stops the rest of the sequence.
        If Not WaitForMoveEnd() Then Exit Sub

        If cbZSafeLift.Checked AndAlso Not GoToSafeZ() Then Exit Sub

        ' A Z target above the current height is reached before the XY move, so the XY travel
        ' happens at the higher Z; a lower Z target is reached only in the final Z step.
        If cbGoToZ.Checked AndAlso targetZ > UC.GetZpos() Then
            If velocity <> 0 Then
                gcode = "G1 "
            Else
                gcode = "G0 "
            End If
            gcode = gcode & " Z" & Globals.fn(targetZ, 4)
            UC.Codesync(gcode)
            If Not WaitForMoveEnd() Then Exit Sub
        End If

        If velocity <> 0 Then
            gcode = "G1 "
        Else
            gcode = "G0 "
        End If
        ' Unchecked axes are left out of the line, so they do not move even though their targets
        ' stay 0.
        If cbGoToX.Checked Then
            gcode = gcode & " X" & Globals.fn(targetX, 4)
        End If
        If cbGoToY.Checked Then
            gcode = gcode & " Y" & Globals.fn(targetY, 4)
        End If
        UC.Codesync(gcode)
        If Not WaitForMoveEnd() Then Exit Sub

        ' The final Z move runs when lift and return are both checked, when both are unchecked,
        ' or when a Z target is still below the current height.
        If (cbZSafeLift.Checked AndAlso cbZSafeReturn.Checked) Or (Not cbZSafeLift.Checked AndAlso Not cbZSafeReturn.Checked) _
           Or (cbGoToZ.Checked AndAlso targetZ < UC.GetZpos()) Then
            If velocity <> 0 Then
                If cbGoToZ.Checked Then
                    ' With a non-zero velocity the final Z move is sent as G31 at that feed;
                    ' without a Z target it goes back to the Z read at the start.
                    gcode = "G31 z" & Globals.fn(targetZ, 4) & " F" & Globals.fn(velocity, 4)
                Else
                    gcode = "G31 z" & Globals.fn(startZ, 4) & " F" & Globals.fn(velocity, 4)
                End If
            ElseIf cbGoToZ.Checked Then
                gcode = "G0 z" & Globals.fn(targetZ, 4)
            Else
                gcode = "G0 z" & Globals.fn(startZ, 4)
            End If
            UC.Codesync(gcode)
            If Not WaitForMoveEnd() Then Exit Sub
        End If

        FinishMoveThread()
    End Sub

    ' Moves the checked axes to zero, with optional safe Z lift and return.

    Public Sub GoToZeroThread()
        ' Same sequence as GoToThread, except every checked target is 0, so no text is parsed.
        Dim velocity As Double, targetX As Double, targetY As Double, targetZ As Double
        Dim startZ As Double
        Dim gcode As String

        If UC.GetLED(25) Or UC.GetLED(36) Or UC.GetLED(217) Or abortflag Then
            Try
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "Aborting offset move, UCCNC in reset!")
                End Using
                UC.AddStatusmessage("Aborting offset!")
            Catch ex As Exception
            End Try
            FinishMoveThread()
            Exit Sub
        End If

        UC.GetXpos()
        UC.GetYpos()
        startZ = UC.GetZpos()

        Try
            If cbGoToX.Checked Then
                targetX = 0
            End If
            If cbGoToY.Checked Then
                targetY = 0
            End If
            If cbGoToZ.Checked Then
                targetZ = 0
            End If
            velocity = Convert.ToDouble(nudGoTOVel.Value)
        Catch ex As Exception
        End Try

        gcode = "F" & CStr(velocity)
        UC.Codesync(gcode)
        If Not WaitForMoveEnd() Then Exit Sub

        If cbZSafeLift.Checked AndAlso Not GoToSafeZ() Then Exit Sub

        ' Zero is reached before the XY move only when the current Z is below 0.
        If cbGoToZ.Checked AndAlso targetZ > UC.GetZpos() Then
            If velocity <> 0 Then
                gcode = "G1 "
            Else
                gcode = "G0 "
            End If
            gcode = gcode & " Z" & Globals.fn(targetZ, 4)
            UC.Codesync(gcode)
            If Not WaitForMoveEnd() Then Exit Sub
        End If

        If velocity <> 0 Then
            gcode = "G1 "
        Else
            gcode = "G0 "
        End If
        If cbGoToX.Checked Then
            gcode = gcode & " X" & Globals.fn(targetX, 4)
        End If
        If cbGoToY.Checked Then
            gcode = gcode & " Y" & Globals.fn(targetY, 4)
        End If
        UC.Codesync(gcode)
        If Not WaitForMoveEnd() Then Exit Sub

        If (cbZSafeLift.Checked AndAlso cbZSafeReturn.Checked) Or (Not cbZSafeLift.Checked AndAlso Not cbZSafeReturn.Checked) _
           Or (cbGoToZ.Checked AndAlso targetZ < UC.GetZpos()) Then
            If velocity <> 0 Then
                If cbGoToZ.Checked Then
                    gcode = "G31 z" & Globals.fn(targetZ, 4) & " F" & Globals.fn(velocity, 4)
                Else
                    gcode = "G31 z" & Globals.fn(startZ, 4) & " F" & Globals.fn(velocity, 4)
                End If
            ElseIf cbGoToZ.Checked Then
                gcode = "G0 z" & Globals.fn(targetZ, 4)
            Else
                gcode = "G0 z" & Globals.fn(startZ, 4)
            End If
            UC.Codesync(gcode)
            If Not WaitForMoveEnd() Then Exit Sub
        End If

        FinishMoveThread()
    End Sub

    Private Sub cbZLift_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbZLift.CheckedChanged
        ' The return option is usable only while the lift option is checked.
        If cbZLift.Checked Then
            cbZreturn.Enabled = True
        Else
            cbZreturn.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Continuous mode jogs while the button is held and MouseUp sends speed 0; step mode sends one
    ''' relative move on MouseDown and ignores MouseUp.
    ''' </summary>
    Private Sub btnJogUp_MouseDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogUp.MouseDown
        If rbJogCont.Checked Then
            ' Axis 0 is X, 1 is Y and 2 is Z here, each with its own velocity percentage helper;
            ' the Boolean is True for down, left and Z down.
            UC100.JogOnSpeed(1, False, yvelPCT(Convert.ToDouble(nudJogVel.Value)))
        End If
        If rbJogStep.Checked Then
            UC100.AddLinearMoveRel(1, Convert.ToDouble(nudJogStep.Value), 1, yvelPCT(Convert.ToDouble(nudJogVel.Value)), False)
        End If
    End Sub

    ''' <summary>
    ''' Sends speed 0 on the same axis and direction as MouseDown to end the continuous jog.
    ''' </summary>
    Private Sub btnJogUp_MouseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogUp.MouseUp
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(1, False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Despite the Click names, these handlers are wired to MouseDown and MouseUp.
    ''' </summary>
    Private Sub btnJogLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogLeft.MouseDown
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(0, True, xvelPCT(Convert.ToDouble(nudJogVel.Value)))
        End If
        If rbJogStep.Checked Then
            UC100.AddLinearMoveRel(0, Convert.ToDouble(nudJogStep.Value), 1, xvelPCT(Convert.ToDouble(nudJogVel.Value)), True)
        End If
    End Sub

    Private Sub btnJogLeft_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogLeft.MouseUp
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(0, True, 0)
        End If
    End Sub

    Private Sub btnJogRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogRight.MouseDown
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(0, False, xvelPCT(Convert.ToDouble(nudJogVel.Value)))
        End If
        If rbJogStep.Checked Then
            UC100.AddLinearMoveRel(0, Convert.ToDouble(nudJogStep.Value), 1, xvelPCT(Convert.ToDouble(nudJogVel.Value)), False)
        End If
    End Sub

    Private Sub btnJogRight_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogRight.MouseUp
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(0, False, 0)
        End If
    End Sub

    Private Sub btnJogDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogDn.MouseDown
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(1, True, yvelPCT(Convert.ToDouble(nudJogVel.Value)))
        End If
        If rbJogStep.Checked Then
            UC100.AddLinearMoveRel(1, Convert.ToDouble(nudJogStep.Value), 1, yvelPCT(Convert.ToDouble(nudJogVel.Value)), True)
        End If
    End Sub

    Private Sub btnJogDn_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJogDn.MouseUp
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(1, True, 0)
        End If
    End Sub

    Private Sub btnjogZup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnjogZup.MouseDown
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(2, False, zvelPCT(Convert.ToDouble(nudJogVel.Value)))
        End If
        If rbJogStep.Checked Then
            UC100.AddLinearMoveRel(2, Convert.ToDouble(nudJogStep.Value), 1, zvelPCT(Convert.ToDouble(nudJogVel.Value)), False)
        End If
    End Sub

    Private Sub btnjogZup_Click2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnjogZup.MouseUp
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(2, False, 0)
        End If
    End Sub

    Private Sub btnjogZdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnjogZdown.MouseDown
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(2, True, zvelPCT(Convert.ToDouble(nudJogVel.Value)))
        End If
        If rbJogStep.Checked Then
            UC100.AddLinearMoveRel(2, Convert.ToDouble(nudJogStep.Value), 1, zvelPCT(Convert.ToDouble(nudJogVel.Value)), True)
        End If
    End Sub

    Private Sub btnjogZdown_Click2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnjogZdown.MouseUp
        If rbJogCont.Checked Then
            UC100.JogOnSpeed(2, True, 0)
        End If
    End Sub
End Class

End Namespace
