' Event handlers and helpers behind the main form's controls: they switch which PID gain inputs
' are shown, swap toggle-button icons, keep the layer combo box in step with ViewForm and the
' loaded dxfdoc, open the manual, load and save inch or metric defaults, and set or zero DRO axes
' through UC. Axis changes first go through EnsureOffsetChosen, which asks once whether zeroing is
' for the camera or the spindle and records the answer in CurOffset. Licensing starts in
' LoadUCLicInfo, which builds the client ID from two controller fields. ValidateKey then compares
' the typed key with one derived through Encrypt and passes a match to AuthorizeComputer, which
' stores it in the current user's registry. LicenseEnabDisab enables or locks the DXF and run
' controls from IsDemo and IsLicensed. Many handlers catch exceptions in empty Catch blocks, so a
' failure there ends that step silently.
Imports MagnetWindows
Imports Plugininterface
Imports System.Math
Imports netDxf
Imports System.IO.Ports
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Globalization
Imports System.Drawing.Drawing2D
Imports MinoDor
Imports System.Security.Cryptography
Imports System.IO
Imports MagnetWindows.Interfaces

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one of three gain sets, chosen by which radio button is checked: plain PID (rbPID),
    ''' PID with centerness (rbPIDcenter), or PID against angular velocity when neither is checked.
    ''' Every branch sets each control's Visible explicitly, so the result depends only on the
    ''' current radio state and not on what was shown before.
    ''' </summary>
    Private Sub rbPIDchanged_check()
        If rbPID.Checked Then
            nudKPangvel.Visible = False
            nudKIangvel.Visible = False
            nudKDangvel.Visible = False
            'PID control
            nudKP.Visible = True
            nudKI.Visible = True
            nudKD.Visible = True
            nudKPcent.Visible = False
            nudKIcent.Visible = False
            nudKDcent.Visible = False
            nudCenterPctLim.Visible = False

            ' The X and Y centerness boxes are unchecked as well as hidden, so a centerness
            ' setting left on from the other mode cannot stay active while its controls are out of
            ' sight.
            cbXPIDcentenab.Checked = False
            cbXPIDcentenab.Visible = False
            cbYPIDcentenab.Checked = False
            cbYPIDcentenab.Visible = False

            lblPidCenterHeader.Visible = True
            ' The last branch raises lblPidAngVelHeader in the same way, so whichever header is
            ' visible is drawn above overlapping siblings in z-order.
            lblPidCenterHeader.BringToFront()
            lblPidTargetHeader.Visible = True
            lblPidAngVelHeader.Visible = False
            lblPidOutputLimit.Visible = True

        ElseIf rbPIDcenter.Checked Then
            nudKPangvel.Visible = False
            nudKIangvel.Visible = False
            nudKDangvel.Visible = False
            'PID control
            nudKP.Visible = True
            nudKI.Visible = True
            nudKD.Visible = True
            'PID control with centerness
            nudKPcent.Visible = True
            nudKIcent.Visible = True
            nudKDcent.Visible = True
            nudCenterPctLim.Visible = True

            ' Entering centerness mode turns centerness on for both axes; the user can then clear
            ' either box.
            cbXPIDcentenab.Checked = True
            cbXPIDcentenab.Visible = True
            cbYPIDcentenab.Checked = True
            cbYPIDcentenab.Visible = True

            lblPidCenterHeader.Visible = True
            lblPidCenterHeader.BringToFront()
            lblPidTargetHeader.Visible = True
            lblPidAngVelHeader.Visible = False
            lblPidOutputLimit.Visible = True

        Else
            'PID vs AngVel
            nudKPangvel.Visible = True
            nudKIangvel.Visible = True
            nudKDangvel.Visible = True
            'PID control
            nudKP.Visible = False
            nudKI.Visible = False
            nudKD.Visible = False
            'PID control with centerness
            nudKPcent.Visible = False
            nudKIcent.Visible = False
            nudKDcent.Visible = False
            nudCenterPctLim.Visible = False

            cbXPIDcentenab.Checked = False
            cbXPIDcentenab.Visible = False
            cbYPIDcentenab.Checked = False
            cbYPIDcentenab.Visible = False

            lblPidCenterHeader.Visible = False
            lblPidTargetHeader.Visible = False
            lblPidAngVelHeader.Visible = True
            lblPidAngVelHeader.BringToFront()
            lblPidOutputLimit.Visible = False
        End If
    End Sub

#Region "Form control"
    ' HACK this may be the wrong way to handle changes of state of the TopMost checkbox.  But something fired on me when I briefly had the event handled elsewhere.
    Private Sub cbTopMost_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbTopMost.CheckedChanged
        ' TopMost follows the checkbox directly and the pin icon is swapped to match, so the
        ' button image reflects the current window state.
        TopMost = cbTopMost.Checked
        SetPinImage(cbTopMost.Checked)
    End Sub

    ''' <summary>
    ''' Loads pinned.png or unpinned.png from the icons subfolder and puts it on cbTopMost. Any
    ''' failure, such as a missing file, is swallowed and the previous image stays on the button.
    ''' </summary>
    Private Sub SetPinImage(pinned As Boolean)
        Try
            Dim pinImage As Image
            ' Image.FromFile keeps the file locked until the image is disposed. Copying it into a
            ' new Bitmap inside the Using releases the file at once. GetFullPath gives the path in
            ' the system's own form, as Mono hands the name to GDI+ unmapped.
            Using tempImage As Image = Image.FromFile(IO.Path.GetFullPath(Paths.imagefolder + "icons\" & If(pinned, "pinned.png", "unpinned.png")))
                pinImage = New Bitmap(tempImage)
            End Using
            ' The new image is assigned before the old one held in _pinImage is disposed, so the
            ' button never shows a disposed image; _pinImage then owns the bitmap until the next
            ' call.
            cbTopMost.BackgroundImage = pinImage
            If _pinImage IsNot Nothing Then
                _pinImage.Dispose()
            End If
            _pinImage = pinImage
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub cbRecordDXF_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbRecordDXF.CheckedChanged
        Try
            ' The old background is captured first and disposed only after the replacement is
            ' assigned. If Image.FromFile throws, the Catch skips the dispose and the old image
            ' stays on the button.
            Dim oldImage As Image = cbRecordDXF.BackgroundImage
            If cbRecordDXF.Checked = True Then
                cbRecordDXF.BackgroundImage = Image.FromFile(Paths.imagefolder & "DXFSaveON.png")
            Else
                cbRecordDXF.BackgroundImage = Image.FromFile(Paths.imagefolder & "DXFSaveOff.png")
            End If
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbRecordCSV_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbRecordCSV.CheckedChanged
        Try
            ' Same swap-then-dispose order as cbRecordDXF, using the CSV icons.
            Dim oldImage As Image = cbRecordCSV.BackgroundImage
            If cbRecordCSV.Checked = True Then
                cbRecordCSV.BackgroundImage = Image.FromFile(Paths.imagefolder & "CSVSaveON.png")
            Else
                cbRecordCSV.BackgroundImage = Image.FromFile(Paths.imagefolder & "CSVSaveOff.png")
            End If
            If oldImage IsNot Nothing Then oldImage.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnTopHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnTopHelp.Click
        OpenHelp()
    End Sub

    Private Sub btnActiveLayerColor_Click(sender As System.Object, e As System.EventArgs) Handles btnActiveLayerColor.Click
        ' The combo index is needed both to pick the DXF layer and to recolour the button, so
        ' nothing happens without a selection.
        If comboxLayer.SelectedIndex = -1 Then
            RalteNiaMsgBox.Show("Select a layer from pulldown first.")
            Exit Sub
        End If
        Using New Centered_MessageBox(Me)
            Dim DlgResult As DialogResult
            DlgResult = dlgColor.ShowDialog()
            If DlgResult = System.Windows.Forms.DialogResult.OK Then
                ' The layer is looked up by the combo box's index, which relies on the combo
                ' listing layers in the same order as dxfdoc.Layers; an out-of-range index or a
                ' Nothing dxfdoc is swallowed here.
                Dim CurColor As AciColor = New AciColor(dlgColor.Color.R, dlgColor.Color.G, dlgColor.Color.B)
                Try
                    dxfdoc.Layers.Item(comboxLayer.SelectedIndex).Color = CurColor
                Catch ex As Exception
                End Try

                If comboxLayer.SelectedIndex = -1 Then
                    RalteNiaMsgBox.Show("Select a layer first.")
                    Exit Sub
                End If

                ' RefreshLayers reloads the viewer lists and repaints btnActiveLayerColor with the
                ' layer's new colour.
                RefreshLayers()

            End If
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the layer and entity lists on ViewForm from dxfdoc and writes the saved index back
    ''' after reloadLayerList, so the same position stays selected. Any exception, such as a Nothing
    ''' ViewForm or a bad index, ends the refresh silently partway through.
    ''' </summary>
    Friend Sub RefreshLayers()
        Dim OrigSelected As Integer
        Try
            OrigSelected = comboxLayer.SelectedIndex
            ViewForm.richTBoxDXFInfo.Clear()
            ViewForm.reloadLayerList(dxfdoc)
            ' If this changes the index, comboxLayer_SelectedIndexChanged_1 runs and mirrors the
            ' selection into ViewForm's combo box.
            comboxLayer.SelectedIndex = OrigSelected
            ViewForm.reloadEntityList(dxfdoc)

            If dxfdoc IsNot Nothing Then
                btnActiveLayerColor.BackColor = dxfdoc.Layers.Item(comboxLayer.SelectedIndex).Color.ToColor
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors this combo's selection into ViewForm.frmview_comboxLayer and colours
    ''' btnActiveLayerColor after the selected layer. ViewForm.LockCombo is checked first: when the
    ''' flag is already set, another handler is mid-sync and this one skips the mirroring step.
    ''' </summary>
    Private Sub comboxLayer_SelectedIndexChanged_1(sender As System.Object, e As System.EventArgs) Handles comboxLayer.SelectedIndexChanged
        If Not ViewForm.LockCombo Then
            ViewForm.LockCombo = True
            Try
                ViewForm.frmview_comboxLayer.SelectedIndex = comboxLayer.SelectedIndex
                If dxfdoc IsNot Nothing Then
                    btnActiveLayerColor.BackColor = dxfdoc.Layers.Item(comboxLayer.SelectedIndex).Color.ToColor
                End If
            Catch ex As Exception
            End Try
        End If
        ' The flag is cleared whether or not this call was the one that set it.
        ViewForm.LockCombo = False

        Try
            ' This second step runs on every call. It updates the entity count in ViewForm's layer
            ' grid for the selected layer name, and is skipped when no document is loaded or no
            ' layer text is selected.
            If dxfdoc IsNot Nothing AndAlso comboxLayer.Text <> "" Then
                If ViewForm.dgvLayers.Rows.Count = 0 Then
                    ' Exit Try jumps past the rest of the Try block, so an empty grid leaves the
                    ' counts untouched without raising.
                    Exit Try
                End If
                ViewForm.dgvLayers_UpdateEntCount(comboxLayer.SelectedItem.ToString)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHELP_Click(sender As System.Object, e As System.EventArgs) Handles btnHELP.Click
        OpenHelp()
    End Sub
    ''' <summary>
    ''' Prefers the HTML manual in the plugin's Manual folder, falls back to the PDF in the plugin
    ''' folder, and otherwise tells the user where the HTML file belongs. Process.Start opens the
    ''' file with its associated program; if it throws, the exception message is shown.
    ''' </summary>
    Private Sub OpenHelp()
        Try
            Dim strFolder As String = Path.Combine(Paths.pathPluginDir, "Manual")
            Dim strFileToRun As String = Path.Combine(strFolder, "MinoDor-Manual.html")
            Dim OldManualName As String = Path.Combine(Paths.pathPluginDir, "MinoDor manual.pdf")

            If System.IO.File.Exists(strFileToRun) Then
                Process.Start(strFileToRun)
            ElseIf System.IO.File.Exists(OldManualName) Then
                Process.Start(OldManualName)
            Else
                RalteNiaMsgBox.Show(Me, "Manual 'MinoDor-Manual.html' not found. It is installed with the plugin, in the plugins\MinoDor\Manual folder.")
            End If
        Catch ex As Exception
            RalteNiaMsgBox.Show(Me, "The manual could not be opened: " & ex.Message)
        End Try
    End Sub

    Private Sub btnDefaultInch_Click(sender As System.Object, e As System.EventArgs) Handles btnDefaultInch.Click
        setInchDefaults()
    End Sub

    ''' <summary>
    ''' Loads the inch defaults into this form, restores overlay colours from the same file,
    ''' refreshes the detection view and records the units as "in", then asks the viewer to load its
    ''' own defaults. All of this runs inside one Try, so an exception in any step stops the later
    ''' ones and shows a generic load error.
    ''' </summary>
    Public Sub setInchDefaults()
        Try
            Me.GetNextControl(Me, True)
            ' ResolveDefaults turns the bare file name into a path, and File.Exists decides
            ' between loading and telling the user to create defaults first.
            Dim path As String = DefaultsFiles.ResolveDefaults("MinoDor-defaults-in.xml")
            If File.Exists(path) Then
                DeserialiseMainSettings(path)
                RestoreOverlayColorsFromXml(path)
                UpdateDetectView()
                PluginDefaultNames.DefaultsUnits = "in"
                ' When PluginMain.ViewForm is Nothing, only the main form's settings change.
                If PluginMain.ViewForm IsNot Nothing Then
                    PluginMain.ViewForm.setViewerDefaults()
                End If
            Else
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "No inch defaults are available yet. Set up the settings by hand, then use Save current settings as defaults.")
                End Using
            End If

        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error loading saved settings from XML file.")
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Metric twin of setInchDefaults, with the same steps in the same order, using the mm file and
    ''' setting DefaultsUnits to "mm".
    ''' </summary>
    Public Sub setMetricDefaults()
        Try
            Me.GetNextControl(Me, True)
            Dim path As String = DefaultsFiles.ResolveDefaults("MinoDor-defaults-mm.xml")
            If File.Exists(path) Then
                DeserialiseMainSettings(path)
                RestoreOverlayColorsFromXml(path)
                UpdateDetectView()
                PluginDefaultNames.DefaultsUnits = "mm"
                If PluginMain.ViewForm IsNot Nothing Then
                    PluginMain.ViewForm.setViewerDefaults()
                End If
            Else
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "No metric defaults are available yet. Set up the settings by hand, then use Save current settings as defaults.")
                End Using
            End If

        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error loading saved settings from XML file.")
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Asks the user how to start: with the inch or metric defaults, or from a settings XML they
    ''' pick; any other answer (Case Else) leaves the current settings as they are. Unlike the two
    ''' defaults paths, the import path loads main settings and overlay colours only, without
    ''' setting DefaultsUnits or touching the viewer.
    ''' </summary>
    Private Sub FirstRunSetup()
        Dim choice As DefaultsFiles.FirstRunChoice = DefaultsFiles.AskFirstRunChoice(Me, _
            "MinoDor", _
            "MinoDor-defaults-in.xml", _
            "MinoDor-defaults-mm.xml")
        Select Case choice
            Case DefaultsFiles.FirstRunChoice.Inch
                setInchDefaults()
            Case DefaultsFiles.FirstRunChoice.Metric
                setMetricDefaults()
            Case DefaultsFiles.FirstRunChoice.ImportFile
                ' Import errors are caught here and shown with the file name; cancelling the
                ' dialog does nothing.
                Using dlg As New OpenFileDialog With {.Filter = "XML Settings|*.xml", .Title = "MinoDor: load settings from file"}
                    If dlg.ShowDialog(Me) = DialogResult.OK Then
                        Try
                            DeserialiseMainSettings(dlg.FileName)
                            RestoreOverlayColorsFromXml(dlg.FileName)
                            UpdateDetectView()
                        Catch ex As Exception
                            RalteNiaMsgBox.Show(Me, "Could not load " & dlg.FileName & vbCrLf & ex.Message)
                        End Try
                    End If
                End Using
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Creates the save-as-defaults button in code, 8 pixels below btnDefaultMM and 6 pixels
    ''' taller. It starts 38 pixels further left and is 38 pixels wider, so both right edges line
    ''' up: a btnDefaultMM at Left 100 and Width 80 gives Left 62 and Width 118, ending at 180.
    ''' </summary>
    Private Sub AddSaveAsDefaultsButton()
        btnSaveAsDefaults = New Button() With { _
            .Name = "btnSaveAsDefaults", _
            .FlatStyle = FlatStyle.Flat, _
            .Location = New Point(btnDefaultMM.Left - 38, btnDefaultMM.Bottom + 8), _
            .Size = New Size(btnDefaultMM.Width + 38, btnDefaultMM.Height + 6), _
            .Text = "Save current as defaults...", _
            .UseVisualStyleBackColor = True _
        }
        ' Copies the flat hover and press colours so the new button reacts like btnDefaultMM.
        btnSaveAsDefaults.FlatAppearance.MouseDownBackColor = btnDefaultMM.FlatAppearance.MouseDownBackColor
        btnSaveAsDefaults.FlatAppearance.MouseOverBackColor = btnDefaultMM.FlatAppearance.MouseOverBackColor
        gbDefaults.Controls.Add(btnSaveAsDefaults)
        AddHandler btnSaveAsDefaults.Click, AddressOf btnSaveAsDefaults_Click
    End Sub

    ''' <summary>
    ''' Yes picks inch, No picks metric and Cancel aborts; one answer selects both the main and the
    ''' viewer file name, so the two saved files always share units.
    ''' </summary>
    Private Sub btnSaveAsDefaults_Click(sender As Object, e As EventArgs)
        Dim answer As DialogResult = RalteNiaMsgBox.Show(Me, "Save the current settings as the new defaults for INCH (Yes) or METRIC (No)?" & vbCrLf & vbCrLf & "Make sure the current values really are in the units you choose.", "Save as defaults", MessageBoxButtons.YesNoCancel)
        If answer = DialogResult.Cancel Then Return
        Dim mainFilename As String = If(answer = DialogResult.Yes, "MinoDor-defaults-in.xml", "MinoDor-defaults-mm.xml")
        Dim viewerFilename As String = If(answer = DialogResult.Yes, "MinoDorViewer-defaults-in.xml", "MinoDorViewer-defaults-mm.xml")
        Try
            ' SaveAsDefaults receives a callback that serialises the settings into the temporary
            ' path it supplies, together with PluginDefaultNames.MachineSpecificControls.
            DefaultsFiles.SaveAsDefaults(mainFilename, Sub(tmp) SerialiseMainSettings(tmp), PluginDefaultNames.MachineSpecificControls)
            ' Viewer defaults are saved only when ViewForm exists, and the confirmation names the
            ' viewer file only in that case. If the main save throws, the viewer save is skipped
            ' and the error is shown.
            If ViewForm IsNot Nothing Then DefaultsFiles.SaveAsDefaults(viewerFilename, Sub(tmp) ViewForm.SerialiseViewerSettings(tmp), PluginDefaultNames.MachineSpecificControls)
            RalteNiaMsgBox.Show(Me, "Defaults saved to " & Paths.pathXMLDefaults & vbCrLf & "(" & mainFilename & If(ViewForm IsNot Nothing, ", " & viewerFilename, "") & ")")
        Catch ex As Exception
            RalteNiaMsgBox.Show(Me, "Could not save the defaults: " & ex.Message)
        End Try
    End Sub

    Private Sub btnDefaultMM_Click(sender As System.Object, e As System.EventArgs) Handles btnDefaultMM.Click
        setMetricDefaults()
    End Sub

    Private Sub btnConfigForm_Click(sender As System.Object, e As System.EventArgs) Handles btnConfigForm.Click
        Using CnfgFrmInst As New ConfigForm(PluginMain)
            CnfgFrmInst.ShowDialog()
        End Using
    End Sub


    'start code to deal with Z axis handling
    Private Sub cbZeroPlaneZ_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbZeroPlaneZ.CheckedChanged
        ZeroPlaneZ()
    End Sub

    ''' <summary>
    ''' When the zero-plane box is checked, ZData is forced to 0 and the Z entry is locked;
    ''' otherwise ZData takes nudZValue's current value, converted from Decimal to Single at this
    ''' moment.
    ''' </summary>
    Private Sub ZeroPlaneZ()
        If cbZeroPlaneZ.Checked Then
            nudZValue.Enabled = False
            ZData = 0
        Else
            nudZValue.Enabled = True
            ZData = Convert.ToSingle(nudZValue.Value)
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the user cancels the camera-or-spindle question. Once CurOffset is
    ''' set, later calls skip the question, and offsetButtonEnable runs on every call that is not
    ''' cancelled.
    ''' </summary>
    Private Function EnsureOffsetChosen() As Boolean
        If CurOffset = Offset.None Then
            Dim answer As DialogResult = RalteNiaMsgBox.Show(Me, "Is DRO being set relative to Camera or Spindle?  Click Yes for zeroing at camera, No for zeroing at spindle, Cancel to abort", "Are you zeroing the axis for the camera position, or for the spindle possition?", MessageBoxButtons.YesNoCancel)
            If answer = DialogResult.Cancel Then
                Return False
            End If
            If answer = DialogResult.Yes Then
                CurOffset = Offset.Camera
            ElseIf answer = DialogResult.No Then
                CurOffset = Offset.Spindle
            End If
        End If
        offsetButtonEnable()
        Return True
    End Function

    ''' <summary>
    ''' Asks for an axis value, parses it, and writes it to DRO field fieldNum through UC.Setfield
    ''' followed by Validatefield. A blank reply counts as cancel; text that is not a finite number
    ''' is rejected with a message and the axis is left alone.
    ''' </summary>
    Private Sub SetAxisValue(axisName As String, fieldNum As Integer)
        If Not EnsureOffsetChosen() Then Return
        Dim reply As String = RalteNiaMsgBox.InputBox("Enter new " & axisName & " value", "Axis Value Change", "0.000", -1, -1)
        If String.IsNullOrWhiteSpace(reply) Then Return
        Dim value As Double
        ' Parsing uses the current culture with thousands separators allowed, so "1,234.5" gives
        ' 1234.5 under en-US, while "1,5" gives 1.5 in a culture that uses a decimal comma. The
        ' texts "NaN" and "Infinity" can parse, so they are rejected explicitly.
        If Not Double.TryParse(reply.Trim(), NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, value) OrElse Double.IsNaN(value) OrElse Double.IsInfinity(value) Then
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "'" & reply.Trim() & "' is not a valid number, so the " & axisName & " value was not changed.")
            End Using
            Return
        End If
        Try
            ' Setfield writes the value and Validatefield follows with the same field number;
            ' every axis write in this file uses this pair in this order.
            UC.Setfield(True, value, fieldNum)
            UC.Validatefield(True, fieldNum)
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Could not set the " & axisName & " value: " & ex.Message)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Zeroing asks the same offset question as setting a value, then writes 0.0 to the X DRO
    ''' field.
    ''' </summary>
    Private Sub btnXZero_Click(sender As System.Object, e As System.EventArgs) Handles btnXZero.Click
        If Not EnsureOffsetChosen() Then Exit Sub
        UC.Setfield(True, 0.0, DRO_X_POS)
        UC.Validatefield(True, DRO_X_POS)
    End Sub

    Private Sub btnYZero_Click(sender As System.Object, e As System.EventArgs) Handles btnYZero.Click
        If Not EnsureOffsetChosen() Then Exit Sub
        UC.Setfield(True, 0.0, DRO_Y_POS)
        UC.Validatefield(True, DRO_Y_POS)
    End Sub

    Private Sub btnZZero_Click(sender As System.Object, e As System.EventArgs) Handles btnZZero.Click
        If Not EnsureOffsetChosen() Then Exit Sub
        UC.Setfield(True, 0.0, DRO_Z_POS)
        UC.Validatefield(True, DRO_Z_POS)
    End Sub

    ''' <summary>
    ''' Clicking an axis label opens the value prompt for that axis.
    ''' </summary>
    Private Sub LabelXAxis_Click(sender As System.Object, e As System.EventArgs) Handles LabelXAxis.Click
        SetAxisValue("X", DRO_X_POS)
    End Sub

    Private Sub LabelYAxis_Click(sender As System.Object, e As System.EventArgs) Handles LabelYAxis.Click
        SetAxisValue("Y", DRO_Y_POS)
    End Sub

    Private Sub LabelZAxis_Click(sender As System.Object, e As System.EventArgs) Handles LabelZAxis.Click
        SetAxisValue("Z", DRO_Z_POS)
    End Sub

    ''' <summary>
    ''' Sets the window title and the DXF and run controls from IsDemo and IsLicensed. Licensed
    ''' without demo enables everything; demo without a license enables everything and shows
    ''' CntRemain as days remaining; neither flag disables the controls and shows the expiry notice.
    ''' When both flags are True, no block matches and only btnValidateKey changes.
    ''' </summary>
    Public Sub LicenseEnabDisab()
        ' The validate button is offered only while unlicensed.
        If IsLicensed Then
            btnValidateKey.Enabled = False
        Else
            btnValidateKey.Enabled = True
        End If

        If IsDemo = False And IsLicensed = True Then
            Me.Text = UC.Plugproperties.pluginname & ", v " & UC.Plugproperties.pluginversion & " -- Licensed --  " & txtVKClientName.Text

            btnDXFOpen.Enabled = True
            btnDXFSave.Enabled = True
            btnDXFClose.Enabled = True
            btnDXFDiscard.Enabled = True
            btnDXFRecPt.Enabled = True
            btnDXFJoinBreak.Enabled = True
            btnRunStop.Enabled = True
            cbRecordDXF.Enabled = True

        End If


        If IsDemo = True And IsLicensed = False Then
            Me.Text = UC.Plugproperties.pluginname & ", v " & UC.Plugproperties.pluginversion & " -- Demo Mode -- " & CntRemain & " days remaining."
            btnDXFOpen.Enabled = True
            btnDXFSave.Enabled = True
            btnDXFClose.Enabled = True
            btnDXFDiscard.Enabled = True
            btnDXFRecPt.Enabled = True
            btnDXFJoinBreak.Enabled = True
            btnRunStop.Enabled = True
            cbRecordDXF.Enabled = True
        End If


        If IsDemo = False And IsLicensed = False Then
            Me.Text = UC.Plugproperties.pluginname & ", v " & UC.Plugproperties.pluginversion & " -- Trial Expired --  "
            btnDXFOpen.Enabled = False
            btnDXFSave.Enabled = False
            btnDXFClose.Enabled = False
            btnDXFDiscard.Enabled = False
            btnDXFRecPt.Enabled = False
            btnDXFJoinBreak.Enabled = False
            btnRunStop.Enabled = False
            ' Recording is unchecked before its box is disabled, so DXF recording cannot be left
            ' on while its control is locked; unchecking also raises cbRecordDXF_CheckedChanged,
            ' which sets the off icon.
            cbRecordDXF.Checked = False
            cbRecordDXF.Enabled = False
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "The trial period has expired.  If you found this plugin usefull during your trial, please consider purchasing a license key.  Visit www.cnc-shop.example")
            End Using

        End If

    End Sub


    ''' <summary>
    ''' Reads the user info and the controller serial from two UC fields and keeps the trimmed text
    ''' between the first and second colon, so "Serial: 12345" gives "12345". A field with no colon
    ''' makes index 1 out of range, and the Catch shows an error.
    ''' </summary>
    Private Sub LoadUCLicInfo()
        'user info  901
        'controller SN  906
        Try
            Dim pDatakeyUserName As String = UC.Getfield(True, 901)
            Dim pDatakeyUCSN As String = UC.Getfield(True, 906)

            pDatakeyUserName = Convert.ToString(pDatakeyUserName.Split(New Char() {":"c})(1))
            pDatakeyUserName = pDatakeyUserName.Trim()

            pDatakeyUCSN = Convert.ToString(pDatakeyUCSN.Split(New Char() {":"c})(1))
            pDatakeyUCSN = pDatakeyUCSN.Trim()

            ' A serial of "0" counts as not available; txtVKClientName is then left as it was.
            If pDatakeyUCSN = "0" Then
                lblUser.Text = "UCCNC User Info not found"
                lblSerialNum.Text = "UCCNC Controler SN not found"
            Else
                lblUser.Text = pDatakeyUserName
                lblSerialNum.Text = pDatakeyUCSN
                ' The client ID is the serial, an underscore and the user name, such as
                ' "12345_shop"; ValidateKey uppercases this ID before passing it to Encrypt.
                txtVKClientName.Text = pDatakeyUCSN + "_" + pDatakeyUserName
            End If

        Catch
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error getting Controller Serial Number and User Name from UCCNC")
            End Using

        End Try


    End Sub
    ''' <summary>
    ''' Returns only the controller serial, split at the colon as in LoadUCLicInfo. If the field
    ''' cannot be read or has no colon, it shows an error and returns "0".
    ''' </summary>
    Private Function getUCSN() As String
        Try
            Dim pDatakeyUCSN As String
            pDatakeyUCSN = Convert.ToString(UC.Getfield(True, 906).Split(New Char() {":"c})(1)).Trim()

            Return pDatakeyUCSN
        Catch
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error getting Controller Serial Number ")
            End Using
            Return "0"

        End Try
    End Function

    ''' <summary>
    ''' Copies the client ID so the user can paste it into a license request.
    ''' </summary>
    Private Sub lnkCopyToClipboard_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCopyToClipboard.LinkClicked
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(txtVKClientName.Text)

    End Sub

    Private Sub lnkRequestLicense_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRequestLicense.LinkClicked
        ' Opens the default mail client with a prefilled request; %0A is a URL-encoded line break,
        ' which puts the client ID on its own line in the body.
        System.Diagnostics.Process.Start("mailto:licensing@cnc-shop.example?subject=MinoDor License Request&body=Please send me a Paypal invoice for: %0A" + txtVKClientName.Text)
    End Sub

    Private Sub lnkWebsite_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        System.Diagnostics.Process.Start("http://www.cnc-shop.example")
    End Sub

    ''' <summary>
    ''' Recomputes the license status, then refreshes the controls; LicenseEnabDisab repeats the
    ''' btnValidateKey toggling done here.
    ''' </summary>
    Private Sub btnApplicationStatus_Click(sender As System.Object, e As System.EventArgs) Handles btnApplicationStatus.Click
        ApplicationLicStatus()
        If IsLicensed Then
            btnValidateKey.Enabled = False
        Else
            btnValidateKey.Enabled = True
        End If
        LicenseEnabDisab()
    End Sub

    Private Sub btnTestKey_Click(sender As System.Object, e As System.EventArgs) Handles btnValidateKey.Click
        ValidateKey()
    End Sub

    ''' <summary>
    ''' Builds the expected key by encrypting the uppercased client ID with CodeKeyText and keeping
    ''' its first 16 characters. It compares that to the entered key, uppercased with dashes
    ''' removed, so "abcd-efgh-ijkl-mnop" is compared as "ABCDEFGHIJKLMNOP". Empty text does
    ''' nothing, and an exception leaves lblVKStatus blank with no message.
    ''' </summary>
    Private Sub ValidateKey()
        If txtKeyToValidate.Text <> "" Then
            Try
                Dim MyLic As String
                Dim CompLic As String
                Dim tmpCodeKeyText As String

                lblVKStatus.Text = ""
                MyLic = txtKeyToValidate.Text.ToUpper()
                tmpCodeKeyText = CodeKeyText
                CompLic = Encrypt(tmpCodeKeyText, txtVKClientName.Text.ToUpper())
                ' Remove(16, Length - 16) drops everything from index 16 on, keeping the first 16
                ' characters.
                CompLic = CompLic.Remove(16, CompLic.Length - 16)
                MyLic = MyLic.Replace("-", "")

                If CompLic = MyLic Then
                    AuthorizeComputer(tmpCodeKeyText, txtVKClientName.Text.ToUpper(), MyLic)
                Else
                    lblVKStatus.Text = "Incorrect ID or key entered!"
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Writes the license under kstrRegSubKeyName in the current user's Software key: the encrypted
    ''' user ID, the encrypted registration code, an empty Enabled value and the encrypted
    ''' controller serial, all encrypted with the same pass phrase. Returns True on success, or
    ''' shows an error and returns False if encryption or the registry write throws.
    ''' </summary>
    Private Function AuthorizeComputer(ByVal pPassPhrase As String, _
                    ByVal pUsername As String, ByVal pRegCode As String) As Boolean
        Try
            Dim CryptVersionUCSN As String
            ' The serial is read again from the controller through getUCSN rather than taken from
            ' the label, so an unreadable serial is stored as the encrypted "0".
            CryptVersionUCSN = Encrypt(pPassPhrase, getUCSN)

            Dim reg As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the subkey if it already exists, so licensing again overwrites
            ' the previous values in place.
            reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", True).CreateSubKey(kstrRegSubKeyName)
            reg.SetValue("USERID", Encrypt(pPassPhrase, pUsername))
            reg.SetValue("LOCALPATH", Encrypt(pPassPhrase, pRegCode))
            reg.SetValue("Enabled", "")
            reg.SetValue("UCSNID", CryptVersionUCSN)
            reg.Close()

            RalteNiaMsgBox.Show("Thank you,  MinoDor is now Licensed!", _
                        "Licensing demo", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            RalteNiaMsgBox.Show("Error trying to save license info", _
                        "Licensing demo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Class
End Namespace
