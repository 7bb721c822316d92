' Handles the viewer form's toolbar, menu and settings-panel events and keeps the layer grid in
' step with the shared DXF document. View commands either fit the camera to a bounding box or
' rotate it to fixed angles through orb, and file commands save MainForm.dxfdoc or open STL, text
' and point-cloud files through the shared dlgDXFOpen dialog. Color buttons keep the picked color
' in their own BackColor, and some repaint GL_Monitor at once. Grid rows of dgvLayers match
' MainForm.dxfdoc.Layers in enumeration order, so rename, visibility and delete find a layer by
' counting up to the row index. LockCombo and LockDGV keep handlers from re-entering while they
' change the combo box or reload the grid.
Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.OpenGL
Imports System.IO
Imports System.Collections.ObjectModel

Namespace MinoDor
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the camera to a world-space box by scaling the box's bounding sphere to 90% of the
    ''' control. Example: bounds (0,0,0) to (100,50,0) on an 800x600 control give center (50,25),
    ''' radius about 55.9, width not below height so the pixel width is used, scale 800 / 111.8 *
    ''' 0.9 ≈ 6.44, and orb gets a pan of about (322, 161) with that scale.
    ''' </summary>
    Private Sub FitViewToWorldBounds(ByVal minX As Double, ByVal minY As Double, ByVal minZ As Double, ByVal maxX As Double, ByVal maxY As Double, ByVal maxZ As Double)
        'get object center
        Dim objCenterX As Double = (maxX + minX) / 2
        Dim objCenterY As Double = (maxY + minY) / 2
        Dim objCenterZ As Double = (maxZ + minZ) / 2

        ' get object dimensions
        Dim objWidth As Double = maxX - minX
        Dim objHeight As Double = maxY - minY

        'get radius 
        Dim RadiusH = ((maxX - objCenterX) ^ 2 + (maxY - objCenterY) ^ 2 + (maxZ - objCenterZ) ^ 2) ^ 0.5
        Dim RadiusL = ((minX - objCenterX) ^ 2 + (minY - objCenterY) ^ 2 + (minZ - objCenterZ) ^ 2) ^ 0.5
        Dim Radius = 0.0

        'find max radius
        If RadiusH > RadiusL Then
            Radius = RadiusH
        Else
            Radius = RadiusL
        End If

        'get aspect ratio
        Dim preclRatio As Double
        ' A zero width or height would divide by zero or give a zero ratio, so a flat box falls
        ' back to a ratio of 1.
        If objWidth <> 0 And objHeight <> 0 Then
            preclRatio = objWidth / objHeight
        Else
            preclRatio = 1
        End If

        'Orto view is 10mm wide
        If objWidth < 1 Or objHeight < 1 Then
            If objWidth < objHeight Then
                objWidth = 10
                objHeight = objWidth / preclRatio
            Else
                objHeight = 10
                objWidth = objHeight * preclRatio
            End If
        End If

        'get screen width/height
        Dim glControlPixelWidth As Double = GL_Monitor.Width
        Dim glControlPixelHeight As Double = GL_Monitor.Height

        'can combined to one if statement but better to leave for clarity
        If Radius <= 0 Then Radius = 0.0001

        'calculate scale
        Dim cscale As Double
        ' A box taller than it is wide is fitted to the control height, otherwise to the width;
        ' the 0.9 leaves a 10% margin.
        If objWidth < objHeight Then
            cscale = glControlPixelHeight / (Radius * 2) * 0.9
        Else
            cscale = glControlPixelWidth / (Radius * 2) * 0.9
        End If

        'set it to maximum if exceeded
        If cscale > orb.Get_Max_Scale Then cscale = orb.Get_Max_Scale

        'set camera and apply
        orb.PanScal_Set(objCenterX * cscale, objCenterY * cscale, cscale)

    End Sub

    ''' <summary>
    ''' One handler serves all five view-orientation menu items and picks the view from the item's
    ''' Tag string. A Tag that matches no Case leaves the camera as it is, and nothing happens
    ''' before orb exists.
    ''' </summary>
    Private Sub mnuViewOrient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        tsmTop.Click, tsmFront.Click, tsmRight.Click, tsmISO.Click, mnuIsometric2.Click

        If orb Is Nothing Then Return
        Select Case DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag.ToString
            Case "viewtop"
                ' Each view passes three angles followed by the same 100; the top view is the
                ' all-zero rotation.
                orb.RotateTo(0, 0, 0, 100)
            Case "viewfront"
                orb.RotateTo(270, 0, 0, 100)
            Case "viewright"
                orb.RotateTo(-90, 0, 90, 100)
            Case "viewiso"
                orb.RotateTo(315, 0, 315, 100)
            Case "viewiso2"
                orb.RotateTo(-45, 0, 45, 100)

        End Select
    End Sub

    ''' <summary>
    ''' Saves the shared DXF document as an AutoCad2004-format DXF. With no document loaded, nothing
    ''' is shown and nothing is saved.
    ''' </summary>
    Private Sub btnSaveDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If (MainForm.dxfdoc IsNot Nothing) Then

            dlgSaveFile.DefaultExt = ".dxf"
            ' The dialog is shown inside a Centered_MessageBox scope, which is disposed as soon as
            ' the dialog closes; the same pattern wraps every dialog in this form.
            Using New Centered_MessageBox(Me)
                If dlgSaveFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
            End Using

            Dim dxfpath As String = dlgSaveFile.FileName

            ' A cancelled dialog saves nothing. An empty FileName reports an error and saves nothing.
            If (dxfpath <> "") Then

                MainForm.dxfdoc.Save(dxfpath, netDxf.Header.DxfVersion.AutoCad2004)

            Else
                RalteNiaMsgBox.Show("error")
            End If

        End If

    End Sub
    ''' <summary>
    ''' Pushes the chosen layer to the main form's combo box and active-layer color button, then
    ''' refreshes that layer's entity count in the grid. The index is used directly on
    ''' MainForm.dxfdoc.Layers, so the combo box items must be in the same order as the document's
    ''' layers.
    ''' </summary>
    Private Sub frmview_comboxLayer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frmview_comboxLayer.SelectedIndexChanged
        If Not LockCombo Then
            ' The flag is set before the main form's combo box changes, so if that change leads
            ' back into this handler the nested call skips the sync instead of looping.
            LockCombo = True
            Try
                MainForm.comboxLayer.SelectedIndex = frmview_comboxLayer.SelectedIndex 'set index on mainform comboxlayer
                ' Does the dxfdoc have Layers to get color from?
                If MainForm.dxfdoc IsNot Nothing Then
                    MainForm.btnActiveLayerColor.BackColor = MainForm.dxfdoc.Layers(frmview_comboxLayer.SelectedIndex).Color.ToColor()
                End If

            Catch ex As Exception

            End Try
        End If
        ' The flag is cleared on every call, and the count refresh below runs whether or not the
        ' sync above was skipped.
        LockCombo = False
        Try
            If MainForm.dxfdoc IsNot Nothing Then
                ' An empty selection or an empty grid has no row to update, so the count refresh
                ' is skipped.
                If frmview_comboxLayer.Text = "" Then Return
                If dgvLayers.Rows.Count = 0 Then Return
                dgvLayers_UpdateEntCount(frmview_comboxLayer.SelectedItem.ToString)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the viewer settings on demand; it only calls LoadViewerSettings.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'Use for testing
        LoadViewerSettings()

    End Sub

    ''' <summary>
    ''' The picked grid color is kept only as this button's BackColor; unlike the selection and
    ''' marker color buttons, nothing repaints here.
    ''' </summary>
    Private Sub btnXGridColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXGridColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newColor As Color = dlgColor.Color
                btnXGridColor.BackColor = newColor
            End If
        End Using
    End Sub

    Private Sub btnYGridColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYGridColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newColor As Color = dlgColor.Color
                btnYGridColor.BackColor = newColor
            End If
        End Using
    End Sub

    Private Sub btnPTipColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPTipColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btnPTipColor.BackColor = dlgColor.Color
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Repaints the GL view right away so the new selection color shows without waiting for another
    ''' redraw.
    ''' </summary>
    Private Sub btnSelectColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btnSelectColor.BackColor = dlgColor.Color
                GL_Monitor.Invalidate()
            End If
        End Using
    End Sub

    Private Sub btnHoverColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHoverColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btnHoverColor.BackColor = dlgColor.Color
                GL_Monitor.Invalidate()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shared handler for the five marker color buttons; sender is cast to Button, so it must only
    ''' be wired to Button controls.
    ''' </summary>
    Private Sub MarkerColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            btnMarkerStartColor.Click, btnMarkerEndColor.Click, btnMarkerCenterColor.Click, btnMarkerSnapColor.Click, btnPivotMarkerColor.Click
        Dim btn = DirectCast(sender, Button)
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                btn.BackColor = dlgColor.Color
                GL_Monitor.Invalidate()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Both marker-size spinners only trigger a repaint, so the new size takes effect on the next
    ''' paint of GL_Monitor.
    ''' </summary>
    Private Sub nudMarkerSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMarkerSize.ValueChanged, nudPivotMarkerSize.ValueChanged
        GL_Monitor.Invalidate()
    End Sub

    Private Sub DXFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DXFToolStripMenuItem.Click
        MainForm.openDXF()
    End Sub

    ''' <summary>
    ''' Opens an STL or text file into the viewer. The start folder is the plugin output folder
    ''' under the application path, created first if missing; a failure to create it is ignored and
    ''' the dialog still opens.
    ''' </summary>
    Private Sub STLTestViewOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles STLTestViewOnlyToolStripMenuItem.Click
        'View a STL in the Viewer, Originally for testing

        dxfpath = Application.StartupPath & "\plugins\MinoDor\output\"

        Try
            If Not Directory.Exists(dxfpath) Then
                Directory.CreateDirectory(dxfpath)
            End If
        Catch ex As Exception
        End Try

        dlgDXFOpen.InitialDirectory = dxfpath
        ' Presetting FileName to a wildcard shows that pattern in the dialog's file name box when
        ' it opens.
        dlgDXFOpen.FileName = "*.STL"

        Using New Centered_MessageBox(Me)

            If dlgDXFOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If dlgDXFOpen.FileName IsNot "" Then

                    Dim dxfpath As String = dlgDXFOpen.FileName

                    Dim exten As String = System.IO.Path.GetExtension(dxfpath)
                    If dxfpath.Length > 0 Then  '' is a file STL or TxtOutput                  
                        ' The extension test is an exact string match, so only all-lowercase or
                        ' all-uppercase ".stl" and ".txt" are read; a name like "part.Stl" is
                        ' ignored without any message.
                        If Object.Equals(exten, ".stl") OrElse Object.Equals(exten, ".STL") _
                            OrElse Object.Equals(exten, ".txt") OrElse Object.Equals(exten, ".TXT") Then
                            ReadSelectedFileSTL(dxfpath)
                        End If
                    End If

                End If

            End If

        End Using

    End Sub

    ''' <summary>
    ''' Opens a .pcloud point-cloud file in the viewer, using the same output folder and dialog
    ''' steps as the STL handler.
    ''' </summary>
    Private Sub PointCloudTestViewOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'View a PCloud in the Viewer, Originally for testing

        dxfpath = Application.StartupPath & "\plugins\MinoDor\output\"

        Try
            If Not Directory.Exists(dxfpath) Then
                Directory.CreateDirectory(dxfpath)
            End If
        Catch ex As Exception
        End Try

        dlgDXFOpen.InitialDirectory = dxfpath
        dlgDXFOpen.FileName = "*.pcloud"

        Using New Centered_MessageBox(Me)

            If dlgDXFOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then

                If dlgDXFOpen.FileName IsNot "" Then

                    Dim dxfpath As String = dlgDXFOpen.FileName

                    Dim exten As String = System.IO.Path.GetExtension(dxfpath)
                    If dxfpath.Length > 0 Then  '' is a point cloud file
                        ' As with STL, only the exact forms ".pcloud" and ".PCLOUD" are read; any
                        ' other case is silently ignored.
                        If Object.Equals(exten, ".pcloud") OrElse Object.Equals(exten, ".PCLOUD") Then
                            ReadSelectedFilePCloud(dxfpath)
                        End If
                    End If

                End If

            End If

        End Using

    End Sub

    Private Sub btnGridPtColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridPtColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newColor As Color = dlgColor.Color
                btnGridPtColor.BackColor = newColor
            End If
        End Using
    End Sub

    Private Sub btnPCloudColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPCloudColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newColor As Color = dlgColor.Color
                btnPCloudColor.BackColor = newColor
            End If
        End Using
    End Sub

    Private Sub btnPerimLineColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerimLineColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newColor As Color = dlgColor.Color
                btnPerimLineColor.BackColor = newColor
            End If
        End Using
    End Sub

    Private Sub btnPerimPtColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerimPtColor.Click
        Using New Centered_MessageBox(Me)
            If dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim newColor As Color = dlgColor.Color
                btnPerimPtColor.BackColor = newColor
            End If
        End Using
    End Sub

    Private Sub btnRefreshLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshLayers.Click
        RefreshLayers()
    End Sub

    ''' <summary>
    ''' Rebuilds the layer and entity lists from MainForm.dxfdoc and resets the main form's
    ''' active-layer color to the layer now selected in the combo box. Any error from the reload or
    ''' the layer lookup is discarded by the empty Catch, so whatever was loaded before the error
    ''' stays on screen.
    ''' </summary>
    Friend Sub RefreshLayers()
        '--- remember the current selected layer
        Dim CurLayer As Integer = frmview_comboxLayer.SelectedIndex
        Dim CountItemsComboBox As Integer = frmview_comboxLayer.Items.Count

        Try
            '--- Remove all the entities data
            richTBoxDXFInfo.Clear()
            '--- Display all the layers, entities list
            reloadLayerList(MainForm.dxfdoc)
            reloadEntityList(MainForm.dxfdoc)

            If MainForm.dxfdoc IsNot Nothing Then
                If MainForm.dxfdoc IsNot Nothing Then
                    '-- Does the dxfdoc have Layers to get color from?
                    MainForm.btnActiveLayerColor.BackColor = MainForm.dxfdoc.Layers(frmview_comboxLayer.SelectedIndex).Color.ToColor()
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub frmViewer_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Minimizing hides the form instead of leaving it minimized.
        If Me.WindowState = FormWindowState.Minimized Then Me.Hide()
    End Sub

    ''' <summary>
    ''' Shows or hides the DRO panel and stores the choice in settings. The update timer runs only
    ''' while the panel is shown, so the readout is not refreshed when it is hidden.
    ''' </summary>
    Private Sub SetDroPanelShown(ByVal show As Boolean)
        mDroPanelShown = show
        mDroPanelSlider.SlideTo(show)
        updateTimer.Enabled = show

        ' The setting is saved at once, so the panel state survives even if the application closes
        ' without a normal shutdown.
        My.Settings.ViewFormDROshow = show
        My.Settings.Save()

        UpdateSideStripLabels()
    End Sub

    ''' <summary>
    ''' Same as the DRO panel, without a timer: slides the layers panel, saves the setting and
    ''' refreshes the side strip labels.
    ''' </summary>
    Private Sub SetLayersPanelShown(ByVal show As Boolean)
        mLayersPanelShown = show
        mLayersPanelSlider.SlideTo(show)

        My.Settings.ViewFormLayershow = show
        My.Settings.Save()

        UpdateSideStripLabels()
    End Sub
    ''' <summary>
    ''' Creates both panel sliders and restores their saved widths and shown states; it must run
    ''' before SetDroPanelShown or SetLayersPanelShown, which use the sliders.
    ''' </summary>
    Private Sub InitPanelSliders()
        mDroPanelSlider = New PanelSlider(pnlDro, False, 2)
        mLayersPanelSlider = New PanelSlider(pnlLayersSettings, False, 2)

        ' The full width is set before the expanded state, so a panel that starts expanded opens
        ' at its saved width.
        mDroPanelSlider.SetFullSize(RestoredPanelWidth(My.Settings.ViewFormDroWidth, mDroSplitter))
        mLayersPanelSlider.SetFullSize(RestoredPanelWidth(My.Settings.ViewFormLayersWidth, mLayersSplitter))

        mDroPanelShown = My.Settings.ViewFormDROshow
        ' SetExpanded is used here instead of SlideTo, and settings are only read, not saved
        ' again.
        mDroPanelSlider.SetExpanded(mDroPanelShown)
        updateTimer.Enabled = mDroPanelShown 'update dro readout timer
        mLayersPanelShown = My.Settings.ViewFormLayershow
        mLayersPanelSlider.SetExpanded(mLayersPanelShown)

        UpdateSideStripLabels()
    End Sub

    Private Sub btnEStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEStop.Click
        ' Sends button code 144 through UC.Callbutton; this handler does nothing else.
        UC.Callbutton(144)
    End Sub

#Region "dgvLayers"

    '--- Check if a Layer name is already used.
    Private Function LayerNameInUse(ByVal name As String, Optional ByVal exceptIndex As Integer = -1) As Boolean
        Dim layerIndex As Integer = 0

        If MainForm.dxfdoc Is Nothing Then Return False ' No documents have been opened, so not in use.
        For Each layer As netDxf.Tables.Layer In MainForm.dxfdoc.Layers
            If layerIndex <> exceptIndex AndAlso String.Equals(layer.Name, name, StringComparison.OrdinalIgnoreCase) Then
                Return True ' Found it!
            End If
            layerIndex = layerIndex + 1
        Next

        ' Didn't find it.
        Return False
    End Function

    ''' <summary>
    ''' Clears all grid rows through myInvoke; any exception is discarded.
    ''' </summary>
    Public Sub ClearLayerGrid()
        Try
            myInvoke(dgvLayers, Sub()
                                    dgvLayers.Rows.Clear()
                                End Sub)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Commits an edit as soon as the cell is dirty, so CellValueChanged fires while the user is
    ''' still in the cell instead of only when it loses focus.
    ''' </summary>
    Private Sub dgvLayers_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvLayers.CurrentCellDirtyStateChanged
        Try
            If dgvLayers.IsCurrentCellDirty Then
                ''--- Commit the change
                myInvoke(dgvLayers, Sub()
                                        Dim res = dgvLayers.CommitEdit(DataGridViewDataErrorContexts.Commit)
                                    End Sub)

            End If
        Catch ex As Exception
        End Try
    End Sub

    '--- Lock when cascading change on DGV
    Public Sub dgvLayers_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayers.CellValueChanged

        ''--- Only make change on the Layer name column
        Try
            If dgvLayers.Columns(e.ColumnIndex).Name = "Layer" Then

                '--- Enable if a name has been selected by the user on the cell
                If IsNothing(dgvLayers.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("VisibleButton"), DataGridViewImageButtonVisibleCell).Enabled = False
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("VisibleButton"), DataGridViewImageButtonVisibleCell).ButtonState = VisualStyles.PushButtonState.Disabled
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("DeleteButton"), DataGridViewImageButtonDeleteCell).Enabled = False
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("DeleteButton"), DataGridViewImageButtonDeleteCell).ButtonState = VisualStyles.PushButtonState.Disabled
                Else
                    ' Reloading the layer list rewrites grid cells and raises this event again;
                    ' LockDGV makes those nested calls skip the rename, and the Finally clears it
                    ' even if the reload throws.
                    If Not LockDGV Then
                        LockDGV = True
                        Try

                        '--- get the name just entered
                        Dim mLayerName = Convert.ToString(dgvLayers.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)

                        '--- check if name already exists
                        If LayerNameInUse(mLayerName, e.RowIndex) Then
                            RalteNiaMsgBox.Show("A layer named """ & mLayerName & """ already exists. Layer names must be unique.")
                        Else
                            '--- Change Layer Name on CellValueChanged
                            Dim layerIndex As Integer = 0
                            ' The layer is found by counting in enumeration order up to the row
                            ' index, which relies on grid rows being in the same order as
                            ' MainForm.dxfdoc.Layers.
                            For Each layer As netDxf.Tables.Layer In MainForm.dxfdoc.Layers
                                If layerIndex = e.RowIndex Then
                                    layer.Name = mLayerName
                                End If
                                layerIndex = layerIndex + 1
                            Next
                        End If

                        ' The grid is reloaded from the document whether or not the rename was
                        ' accepted.
                        dgvLayers.SuspendLayout()
                        '--- Display all the layers, entities list
                        reloadLayerList(MainForm.dxfdoc)
                        dgvLayers.ResumeLayout()
                        Finally
                            LockDGV = False
                        End Try
                    End If
                    ' After any non-empty name, the row's visibility and delete buttons are
                    ' enabled again, including rows skipped by the lock.
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("VisibleButton"), DataGridViewImageButtonVisibleCell).Enabled = True
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("VisibleButton"), DataGridViewImageButtonVisibleCell).ButtonState = VisualStyles.PushButtonState.Normal
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("DeleteButton"), DataGridViewImageButtonDeleteCell).Enabled = True
                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells("DeleteButton"), DataGridViewImageButtonDeleteCell).ButtonState = VisualStyles.PushButtonState.Normal
                End If
                dgvLayers.Invalidate()
            End If

        Catch ex As Exception

        End Try


    End Sub
    Private Sub dgvLayers_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvLayers.CellMouseDown
        SetGridButtonState(dgvLayers, e.RowIndex, e.ColumnIndex, VisualStyles.PushButtonState.Pressed)
    End Sub
    Private Sub dgvLayers_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayers.CellMouseEnter
        SetGridButtonState(dgvLayers, e.RowIndex, e.ColumnIndex, VisualStyles.PushButtonState.Hot)
    End Sub
    Private Sub dgvLayers_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayers.CellMouseLeave
        SetGridButtonState(dgvLayers, e.RowIndex, e.ColumnIndex, VisualStyles.PushButtonState.Normal)
    End Sub
    Private Sub dgvLayers_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvLayers.CellMouseUp
        SetGridButtonState(dgvLayers, e.RowIndex, e.ColumnIndex, VisualStyles.PushButtonState.Normal)
    End Sub
    ''' <summary>
    ''' Sets the pressed, hot or normal look of an image-button cell. The column type must be
    ''' exactly one of the three image-button column types, since GetType().Equals does not match
    ''' subclasses, and disabled cells keep their current state.
    ''' </summary>
    Private Sub SetGridButtonState(ByVal dgv As DataGridView,
                               ByVal rowIndex As Integer, ByVal columnIndex As Integer,
                               ByVal pushButtonState As VisualStyles.PushButtonState)
        Try
            ' Ignore clicks that are not in our range.
            If rowIndex < 0 OrElse columnIndex < 0 Then Return
            If Not (dgvLayers.Columns(columnIndex).GetType().Equals(GetType(DataGridViewImageButtonVisibleColumn))) AndAlso Not (dgvLayers.Columns(columnIndex).GetType().Equals(GetType(DataGridViewImageButtonDeleteColumn))) AndAlso Not (dgvLayers.Columns(columnIndex).GetType().Equals(GetType(DataGridViewImageButtonColorColumn))) Then Return
            Dim dbc As DataGridViewImageButtonCell = DirectCast(dgv.Rows(rowIndex).Cells(columnIndex), DataGridViewImageButtonCell)
            If Not dbc.Enabled Then Return

            dbc.ButtonState = pushButtonState
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on the layer grid's button columns: the visibility column toggles a layer's
    ''' IsVisible, and the delete column removes the layer's entities and then, if confirmed, the
    ''' layer itself.
    ''' </summary>
    Private Sub dgvLayers_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayers.CellClick
        ' Ignore clicks that are not in our range.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        Dim i As Integer
        '--- Toggle the Layer Visibility on an Entity
        If dgvLayers.Columns(e.ColumnIndex).GetType().Equals(GetType(DataGridViewImageButtonVisibleColumn)) Then
            Dim vb As DataGridViewImageButtonCell = DirectCast(dgvLayers.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewImageButtonCell)
            Select Case e.ColumnIndex
                ' Only a visibility column at index 0 takes part; one at any other index is
                ' matched but does nothing.
                Case 0
                    '--- Toggle the Layer Visibility on an Entity
                    If MainForm.dxfdoc Is Nothing Then Return
                    i = 0
                    For Each layer As netDxf.Tables.Layer In MainForm.dxfdoc.Layers
                        If i = e.RowIndex Then
                            If vb.Enabled Then
                                vb.Enabled = False
                                layer.IsVisible = False
                            Else
                                vb.Enabled = True
                                layer.IsVisible = True
                            End If

                        End If
                        i = i + 1
                    Next

            End Select
        End If

        If dgvLayers.Columns(e.ColumnIndex).GetType().Equals(GetType(DataGridViewImageButtonDeleteColumn)) OrElse dgvLayers.Columns(e.ColumnIndex).GetType().Equals(GetType(DataGridViewImageButtonColorColumn)) Then
            Dim dl As DataGridViewImageButtonCell = DirectCast(dgvLayers.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewImageButtonCell)
            Select Case e.ColumnIndex
                ' Only column index 4 acts; a delete or color column at any other index falls into
                ' Case Else and does nothing.
                Case 4
                    ' A disabled delete cell marks a row with no layer name, so only the grid row
                    ' is removed and the document is left as it is.
                    If dl.Enabled Then
                        Dim pd As MessageBoxButtons = MessageBoxButtons.OKCancel
                        Dim msg As String = "Delete all the Entities on this layer?"


                        Dim result As DialogResult = RalteNiaMsgBox.Show(msg, "Delete entities?", pd)

                        If (result = DialogResult.OK) Then
                            Dim li As Integer
                            Dim laycnt As ReadOnlyCollection(Of netDxf.Tables.Layer) = MainForm.dxfdoc.Layers
                            If laycnt.Count <> 0 Then
                                ' Only the layer whose position equals the clicked row is handled,
                                ' so at most one layer is processed in this loop.
                                For li = laycnt.Count - 1 To 0 Step -1
                                    If li = e.RowIndex Then
                                        '--- Remove entities on Layer
                                        Dim LayerDeleted As String = dgvLayers.Rows(e.RowIndex).Cells("Layer").Value.ToString

                                        '--- Remove all the points of the Layer Selected by the User.
                                        Dim pt3_row As ReadOnlyCollection(Of netDxf.Entities.Point) = MainForm.dxfdoc.Points
                                        If pt3_row.Count <> 0 Then
                                            ' Each entity list is walked from the end so that
                                            ' removing an entity does not shift the indexes still
                                            ' to be visited; the same pattern repeats for lines,
                                            ' arcs, circles and polylines.
                                            i = pt3_row.Count - 1
                                            Do While i >= 0
                                                If pt3_row(i).Layer.Name = LayerDeleted Then 'verify only on the layer selected on the cmbLayerEntity
                                                    MainForm.dxfdoc.RemoveEntity(pt3_row(i), False) 'remove points
                                                End If
                                                i -= 1
                                            Loop
                                        End If
                                        '--- Remove all the Lines of the Layer Selected by the User.
                                        Dim lines_row As ReadOnlyCollection(Of netDxf.Entities.Line) = MainForm.dxfdoc.Lines
                                        If lines_row.Count <> 0 Then
                                            i = lines_row.Count - 1
                                            Do While i >= 0
                                                If lines_row(i).Layer.Name = LayerDeleted Then 'verify only on the layer selected on the cmbLayerEntity
                                                    MainForm.dxfdoc.RemoveEntity(lines_row(i), False)
                                                End If
                                                i -= 1
                                            Loop
                                        End If
                                        '--- Remove all the Arcs of the Layer Selected by the User.
                                        Dim arcs_row As ReadOnlyCollection(Of netDxf.Entities.Arc) = MainForm.dxfdoc.Arcs
                                        If arcs_row.Count <> 0 Then
                                            i = arcs_row.Count - 1
                                            Do While i >= 0
                                                If arcs_row(i).Layer.Name = LayerDeleted Then 'verify only on the layer selected on the cmbLayerEntity
                                                    MainForm.dxfdoc.RemoveEntity(arcs_row(i), False)
                                                End If
                                                i -= 1
                                            Loop
                                        End If
                                        '--- Remove all the Circles of the Layer Selected by the User.
                                        Dim circles_row As ReadOnlyCollection(Of netDxf.Entities.Circle) = MainForm.dxfdoc.Circles
                                        If circles_row.Count <> 0 Then
                                            i = circles_row.Count - 1
                                            Do While i >= 0
                                                If circles_row(i).Layer.Name = LayerDeleted Then 'verify only on the layer selected on the cmbLayerEntity
                                                    MainForm.dxfdoc.RemoveEntity(circles_row(i), False)
                                                End If
                                                i -= 1
                                            Loop
                                        End If
                                        '--- Remove all the Polylines of the Layer Selected by the User.
                                        Dim poly_row As ReadOnlyCollection(Of netDxf.Entities.IPolyline) = MainForm.dxfdoc.Polylines 'get polylines
                                        If poly_row.Count <> 0 Then
                                            i = poly_row.Count - 1
                                            Do While i >= 0
                                                If poly_row(i).Layer.Name = LayerDeleted Then 'verify only on the layer selected on the cmbLayerEntity
                                                    MainForm.dxfdoc.RemoveEntity(poly_row(i), False)
                                                End If
                                                i -= 1
                                            Loop
                                        End If
                                        ' The layer is removed only after a second confirmation;
                                        ' its entities are already gone even if the user cancels
                                        ' here.
                                        result = RalteNiaMsgBox.Show("Entities Deleted, Delete Layer now?", "Delete Layer?", pd)

                                        If (result = DialogResult.OK) Then
                                            Try
                                                MainForm.dxfdoc.RemoveLayer(LayerDeleted)
                                            Catch ex As Exception
                                                ' If the document refuses to remove the layer, its
                                                ' error message is shown and the layer stays.
                                                RalteNiaMsgBox.Show(ex.Message)
                                            End Try
                                        End If
                                    End If
                                Next
                            End If
                            '--- Remove all the entities data
                            richTBoxDXFInfo.Clear()
                            ' The grid is cleared and rebuilt from the document after the delete
                            ' confirmation, whether or not the layer itself was removed.
                            dgvLayers.Rows.Clear()

                            reloadLayerList(MainForm.dxfdoc)
                            reloadEntityList(MainForm.dxfdoc)
                        End If
                    Else
                        dgvLayers.Rows.RemoveAt(e.RowIndex)
                    End If

                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' i must be the index of the row just added, so rows have to be added in order from 0. Cells
    ''' are: 1 colour, 2 entity count, 3 ("Layer") name.
    ''' </summary>
    Private Sub dgvLayers_AddRowonLoad(ByVal name As String, ByVal c As System.Drawing.Color, ByVal cnt As Integer, ByVal i As Integer)
        '--- Try to add the layer name and color on the same row on the dgvLayers

        Try
            ' Row creation, the name and the count go through myInvoke, but the colour styling
            ' below is applied directly.
            myInvoke(dgvLayers, Sub()
                                    dgvLayers.Rows.Add()
                                End Sub)
            '--- Add the Layer Name - Cells("Layer")
            myInvoke(dgvLayers, Sub()
                                    dgvLayers.Rows.Item(i).Cells("Layer").Value = name
                                End Sub)

            '--- Add the color - to the cell - Cells(1) color or button
            If c.R < 127 AndAlso c.G < 127 AndAlso c.B < 127 Then
                DirectCast(dgvLayers.Rows(i).Cells(1), DataGridViewButtonCell).Style.ForeColor = Color.White
            Else
                DirectCast(dgvLayers.Rows(i).Cells(1), DataGridViewButtonCell).Style.ForeColor = Color.Black
            End If
            DirectCast(dgvLayers.Rows(i).Cells(1), DataGridViewButtonCell).Style.BackColor = c

        Catch ex As Exception
        End Try


        '--- Add the Entity count on the dgvLayers - retrieve using the LayerEntityCount function.
        myInvoke(dgvLayers, Sub()
                                dgvLayers.Rows.Item(i).Cells(2).Value = cnt
                            End Sub)


    End Sub

    '--- update the Entity Count on a group of entities 
    Friend Sub dgvLayers_UpdateEntCount(ByVal Layer_name As String)
        Dim i As Integer = 0
        Try
            For i = 0 To dgvLayers.Rows.Count - 1
                If dgvLayers.Rows(i).Cells(3).Value = Layer_name Then
                    '--- Add the Entity count on the Layers dgv.
                    Dim Layers_EntCount As Integer = 0
                    Layers_EntCount = LayerEntityCount(MainForm.dxfdoc, Layer_name)
                    '--- Add the Entity count on the dgvLayers - retrieve using the LayerEntityCount function.
                    dgvLayers.Rows.Item(i).Cells(2).Value = Layers_EntCount
                    ''--- de-select count column
                    dgvLayers.Rows(i).Cells(1).Selected = False
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

#End Region
End Class
End Namespace
