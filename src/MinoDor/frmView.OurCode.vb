' Extends the viewer form with DXF-related behaviour. It builds the right-click menu raised by the
' selection controller (mSelection) and routes menu clicks and key presses to that controller or
' to MainForm. It fills the info text box, the layer grid and both layer combo boxes from a netDxf
' DxfDocument. It grows the shared GlobalminPos/GlobalmaxPos bounds from document geometry and
' sets up the side-strip buttons and panel splitters. myGetEntityInfo clears the info box, while
' the block, layer and entity list methods only append to it, so their output piles up unless the
' box was cleared first.
Imports System.Windows.Forms.DataVisualization.Charting
Imports CraftyViewer.GUI
Imports CraftyViewer.STL_Tools
Imports System.Runtime.InteropServices
Imports netDxf.Tables
Imports CraftyViewer.DXFImports
Imports CraftyViewer.Selection
Imports netDxf

Namespace MinoDor
Partial Public Class frmViewer
    Inherits Form
    Implements IFormSerialiserAliases

#Region "controls"

#End Region

#Region "globals"

#End Region

#Region "Selection and Undo"

    'hook into the selection controller's ContextMenuHandler and provide our own context menu.
    Private Sub mSelection_ContextMenuRequested(x As Integer, y As Integer, hitEntity As Boolean) Handles mSelection.ContextMenuRequested

        ' A new menu is built on every request, so item labels and enabled states reflect the
        ' selection at the moment of the right-click; the Closed handler below disposes it again.
        Dim menu As New ContextMenuStrip

        ' The count is read once and reused for the Delete label and for the enabled states of
        ' Delete, Move to layer and Clear selection.
        Dim selectCount = mSelection.SelectedCount
        Dim haveSelection = selectCount > 0

        'delete...
        Dim deleteItem = New ToolStripMenuItem("Delete" & If(haveSelection, " (" & selectCount & ")", ""))
        ' With 3 entities selected the label reads "Delete (3)"; with none it is plain "Delete"
        ' and the item is disabled.
        deleteItem.Enabled = haveSelection
        deleteItem.ShortcutKeyDisplayString = "Del"
        AddHandler deleteItem.Click, AddressOf DeleteItem_Click
        menu.Items.Add(deleteItem)

        'move to layer...
        Dim moveItem As New ToolStripMenuItem("Move to layer")
        ' When MainForm is Nothing no layers are listed, the submenu stays empty and Move to layer
        ' is disabled.
        Dim dxfdoc = If(MainForm Is Nothing, Nothing, MainForm.dxfdoc)
        If dxfdoc IsNot Nothing Then
            For Each layer In dxfdoc.Layers
                '*** need to keep a ref to layer to avoid closure over the iterator's loop counter.
                Dim layerRef = layer
                Dim layerMenuItem = New ToolStripMenuItem(layerRef.Name)
                AddHandler layerMenuItem.Click, Sub() MoveSelectionToLayer(layerRef)
                moveItem.DropDownItems.Add(layerMenuItem)
            Next
        End If
        ' Moving needs both a selection and at least one target layer in the document.
        moveItem.Enabled = haveSelection AndAlso moveItem.DropDownItems.Count > 0

        menu.Items.Add(moveItem)

        menu.Items.Add(New ToolStripSeparator)

        'draw a line
        Dim drawLineItem As New ToolStripMenuItem("Draw Line")
        ' The check mark shows whether the draw-line tool is already active; clicking calls
        ' ToggleTool, so a second click switches it off.
        drawLineItem.Checked = mSelection.ActiveTool = SelectionTool.DrawLine
        AddHandler drawLineItem.Click, AddressOf DrawLineItem_Click
        menu.Items.Add(drawLineItem)

        'add new layer
        Dim newLayer = New ToolStripMenuItem("New Layer...")
        AddHandler newLayer.Click, AddressOf NewLayerItem_Click
        menu.Items.Add(newLayer)

        menu.Items.Add(New ToolStripSeparator)

        'undo
        Dim undoItem = New ToolStripMenuItem("Undo")
        undoItem.Enabled = mSelection.CanUndo
        undoItem.ShortcutKeyDisplayString = "Ctrl+Z"
        AddHandler undoItem.Click, AddressOf UndoItem_Click
        menu.Items.Add(undoItem)

        'redo
        Dim redoItem = New ToolStripMenuItem("Redo")
        redoItem.Enabled = mSelection.CanRedo
        redoItem.ShortcutKeyDisplayString = "Ctrl+Y"
        AddHandler redoItem.Click, AddressOf RedoItem_Click
        menu.Items.Add(redoItem)

        'clear selection
        Dim clearSelectionItem = New ToolStripMenuItem("Clear selection")
        clearSelectionItem.Enabled = haveSelection
        clearSelectionItem.ShortcutKeyDisplayString = "Esc"
        AddHandler clearSelectionItem.Click, AddressOf ClearSelectionItem_Click
        menu.Items.Add(clearSelectionItem)

        Dim zoomToFitItem = New ToolStripMenuItem("Zoom to fit")
        AddHandler zoomToFitItem.Click, AddressOf zoomToFitItem_Click
        menu.Items.Add(zoomToFitItem)

        menu.Items.Add(New ToolStripSeparator)

        'save as...
        Dim saveAsItem = New ToolStripMenuItem("Save As...")
        ' Save As depends on MainForm; the click handler checks for Nothing again because MainForm
        ' could change while the menu is open.
        saveAsItem.Enabled = MainForm IsNot Nothing
        AddHandler saveAsItem.Click, AddressOf SaveAsItem_Click
        menu.Items.Add(saveAsItem)

        'settings..
        Dim settingsItem = New ToolStripMenuItem("Settings...")
        AddHandler settingsItem.Click, Sub() ShowViewerSettings()
        menu.Items.Add(settingsItem)

        'release selection on closed.
        AddHandler menu.Closed, Sub(s, e)
                                    ' Closing the menu, whether by a click or by dismissing it,
                                    ' hands the selection back to the controller.
                                    mSelection.ReleaseSelection()
                                    ' Dispose is posted with BeginInvoke, so it runs after the
                                    ' Closed event and any pending item Click have finished, not
                                    ' while the menu is still raising its own events.
                                    BeginInvoke(New MethodInvoker(Sub() menu.Dispose()))
                                End Sub

        ' x and y are relative to GL_Monitor, since ContextMenuStrip.Show(Control, Point) takes
        ' client coordinates of that control.
        menu.Show(GL_Monitor, New Point(x, y))

    End Sub

    Private Sub frmViewer_SelectionKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Keys go to the selection controller only when focus is not in a text box, so Del, Esc or
        ' Ctrl+Z still edit text normally there; Handled is set only when the controller reports
        ' that it used the key.
        If Not TypeOf ActiveControl Is TextBoxBase AndAlso
            mSelection.HandleKeyDown(e) Then

            e.Handled = True
        End If
    End Sub

    ' Context-menu items: each runs the toolbar action of the same name.
    Private Sub DeleteItem_Click(sender As Object, e As EventArgs)
        mSelection.DeleteSelection()
    End Sub

    Private Sub MoveSelectionToLayer(layer As netDxf.Tables.Layer)
        mSelection.MoveSelectionToLayer(layer)
    End Sub

    Private Sub DrawLineItem_Click(sender As Object, e As EventArgs)
        mSelection.ToggleTool(SelectionTool.DrawLine)
    End Sub

    Private Sub NewLayerItem_Click(sender As Object, e As EventArgs)
        ' Reuses the layer grid's add-row handler, so a layer created from the menu follows the
        ' same path as the grid button; the menu item is passed on as sender.
        btnAddRow_Click(sender, e)
    End Sub

    Private Sub UndoItem_Click(sender As Object, e As EventArgs)
        ' Undo is routed to the controller's UndoDelete, while Redo below calls its Redo.
        mSelection.UndoDelete()
    End Sub

    Private Sub RedoItem_Click(sender As Object, e As EventArgs)
        mSelection.Redo()
    End Sub

    Private Sub ClearSelectionItem_Click(sender As Object, e As EventArgs)
        mSelection.ClearSelection()
    End Sub

    Private Sub zoomToFitItem_Click(sender As Object, e As EventArgs)
        FitExtents()
    End Sub

    Private Sub SaveAsItem_Click(sender As Object, e As EventArgs)
        If MainForm IsNot Nothing Then MainForm.saveDXFAs()
    End Sub

#End Region

#Region "list sets"

    Friend Function GetObjects() As List(Of Object)
        ' Returns the form's own list rather than a copy, so callers that add or remove items
        ' change what the form holds.
        Return Me.objects

    End Function

#End Region

#Region "Delete and Move"
    Friend Sub DeleteSelectedObjected()
        ' Matching uses Is, so only references to that same object are removed, and every
        ' duplicate reference is removed, not just the first.
        If clickedObject IsNot Nothing Then
            objects.RemoveAll(Function(c) c Is clickedObject)
        End If
        ' clickedObject is cleared even when nothing matched, so a second call removes nothing.
        clickedObject = Nothing
    End Sub

#End Region


#Region "Dro resets"
    Public Sub ResetViewBounds()

        ' Zeroing matters because dxfExtentsCheck only ever widens these bounds; without this
        ' reset a smaller drawing would keep the extents of an earlier one.
        GlobalmaxPos.x = 0
        GlobalmaxPos.y = 0

        GlobalminPos.y = 0
        GlobalminPos.x = 0

        ' The grid controls are set through myInvoke, as the other control updates in this file
        ' are: increment back to 1, span back to 10.
        Call myInvoke(nudGridIncrement, Sub()
                                            nudGridIncrement.Value = 1
                                        End Sub)
        Call myInvoke(nudGridSpan, Sub()
                                       nudGridSpan.Value = 10
                                   End Sub)
    End Sub

#End Region


#Region "netDxf information"
    Public Sub myGetEntityInfo(dxfdoc As DxfDocument)
        ' Clearing first makes this the starting point of the info text; unlike the reload methods
        ' it writes to the box directly, without myInvoke.
        Call richTBoxDXFInfo.Clear()
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & "ENTITIES:"))
        ' Each line comes out as the netDxf entity type followed by the size of the matching
        ' collection, for example "Arc; count: 5".
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Arc, dxfdoc.Arcs.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Circle, dxfdoc.Circles.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Line, dxfdoc.Lines.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Point, dxfdoc.Points.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Polyline, dxfdoc.Polylines.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Solid, dxfdoc.Solids.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Text, dxfdoc.Texts.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Ellipse, dxfdoc.Ellipses.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Face3D, dxfdoc.Faces3d.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Hatch, dxfdoc.Hatches.Count))
        Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Insert, dxfdoc.Inserts.Count))
    End Sub


    Public Sub reloadBlockList(dxfdoc As DxfDocument)
        Dim blocksArray = dxfdoc.Blocks
        Call myInvoke(richTBoxDXFInfo, Sub()
                                           Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & "BLOCKS:"))
                                       End Sub)
        For Each Block As netDxf.Blocks.Block In dxfdoc.Blocks
            Call myInvoke(richTBoxDXFInfo, Sub()
                                               Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "•{0}", Block.Name))
                                           End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Refills the layer grid and both layer combo boxes in document order, so row n and combo item
    ''' n name the same layer, and appends a per-layer summary to the info text.
    ''' </summary>
    Public Sub reloadLayerList(dxfdoc As DxfDocument)

        ' The old selection is kept before the combo boxes are cleared so it can be restored after
        ' the refill.
        Dim selectedLayerIndex = frmview_comboxLayer.SelectedIndex

        ' LockDGV stays True for the whole refill and goes back to False only after the combo
        ' selections are restored.
        LockDGV = True

        ' Clearing failures are swallowed, for example when MainForm is Nothing, so loading still
        ' carries on with the controls that can be filled.
        Try
            Call myInvoke(dgvLayers, Sub()
                                         dgvLayers.Rows.Clear()
                                     End Sub)

            Call myInvoke(MainForm.comboxLayer, Sub()
                                                    MainForm.comboxLayer.Items.Clear()
                                                End Sub)

            Call myInvoke(frmview_comboxLayer, Sub()
                                                   frmview_comboxLayer.Items.Clear()
                                               End Sub)
        Catch ex As Exception

        End Try

        Try
            Call myInvoke(richTBoxDXFInfo, Sub()
                                               Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & Environment.NewLine & "LAYERS:"))
                                           End Sub)
        Catch ex As Exception

        End Try


        ' index advances once per layer even when adding that layer failed, so afterwards it
        ' equals the layer count and bounds the saved selection.
        Dim index = 0
        For Each lay As Layer In dxfdoc.Layers
            Try
                Try
                    ' LayerEntityCount walks every entity collection for each layer, so the cost
                    ' grows with layers times entities.
                    Dim EntityCount = LayerEntityCount(dxfdoc, lay.Name)
                    dgvLayers_AddRowonLoad(lay.Name.ToString, lay.Color.ToColor, EntityCount, index)
                    Call myInvoke(richTBoxDXFInfo, Sub()
                                                       Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "•{0}, entities: {1}", lay.Name, EntityCount))
                                                   End Sub)

                Catch ex As Exception

                End Try
                Try
                    Call myInvoke(MainForm.comboxLayer, Sub()
                                                            MainForm.comboxLayer.Items.Add(lay.Name)
                                                        End Sub)

                    Call myInvoke(frmview_comboxLayer, Sub()
                                                           frmview_comboxLayer.Items.Add(lay.Name)
                                                       End Sub)
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
            index += 1
        Next

        ' An old index still in range is kept. Otherwise the choice falls to the position of
        ' "Layer_0", or to 0 if no layer has that name. Example: index 4 was selected and the new
        ' document has 3 layers, with Layer_0 second, so 4 >= 3 and the selection becomes 1. With
        ' no layers at all the index is left as it was, and -1 clears the selection.
        If selectedLayerIndex < 0 OrElse selectedLayerIndex >= index Then
            If index > 0 Then
                selectedLayerIndex = 0

                Dim iOrderIndex = 0
                For Each lay As Layer In dxfdoc.Layers
                    If lay.Name = "Layer_0" Then
                        selectedLayerIndex = iOrderIndex
                        Exit For
                    End If
                    iOrderIndex = iOrderIndex + 1
                Next

            End If
        End If


        Try
            Call myInvoke(MainForm.comboxLayer, Sub()
                                                    MainForm.comboxLayer.SelectedIndex = selectedLayerIndex
                                                End Sub)
            Call myInvoke(frmview_comboxLayer, Sub()
                                                   frmview_comboxLayer.SelectedIndex = selectedLayerIndex
                                               End Sub)
        Catch ex As Exception

        End Try

        LockDGV = False


        Call myInvoke(richTBoxDXFInfo, Sub()
                                           Call richTBoxDXFInfo.AppendText("")
                                       End Sub)


    End Sub


    ''' <summary>
    ''' Counts arcs, circles, lines, polylines, points, texts, 3D faces, ellipses and inserts on the
    ''' named layer; solids and hatches are not counted. An exception part-way returns the count
    ''' reached so far.
    ''' </summary>
    Public Function LayerEntityCount(dxfdoc As DxfDocument, lname As String) As Integer
        Dim count = 0

        Try
            For Each e As netDxf.Entities.Arc In dxfdoc.Arcs
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Circle In dxfdoc.Circles
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Line In dxfdoc.Lines
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.IPolyline In dxfdoc.Polylines
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Point In dxfdoc.Points
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Text In dxfdoc.Texts
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Face3d In dxfdoc.Faces3d
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Ellipse In dxfdoc.Ellipses
                If e.Layer.Name = lname Then
                    count = count + 1
                End If

            Next
            For Each e As netDxf.Entities.Insert In dxfdoc.Inserts
                If e.Layer.Name = lname Then
                    count = count + 1
                End If
            Next
        Catch ex As Exception

        End Try


        Return count
    End Function

    ''' <summary>
    ''' Measures the document and widens the global bounds. Arcs contribute only their centre, lines
    ''' both endpoints, and polylines their tessellated X/Y points on visible layers only; other
    ''' entity types are not looked at.
    ''' </summary>
    Public Sub dxfExtentsCheck(dxfdoc As DxfDocument)
        ' The locals start at 0, so the measured box always contains the origin: arcs centred only
        ' at (5,5) give xMin 0 and xMax 5.
        Dim xMin As Single
        Dim yMin As Single
        Dim xMax As Single
        Dim yMax As Single
        Dim zMin As Single
        Dim zMax As Single

        Try
            For Each Arc In dxfdoc.Arcs
                If Arc.Center.X < xMin Then xMin = Arc.Center.X
                If Arc.Center.Y < yMin Then yMin = Arc.Center.Y
                If Arc.Center.Z < zMin Then zMin = Arc.Center.Z
                If Arc.Center.X > xMax Then xMax = Arc.Center.X
                If Arc.Center.Y > yMax Then yMax = Arc.Center.Y
                If Arc.Center.Z > zMax Then zMax = Arc.Center.Z
            Next

            For Each line In dxfdoc.Lines
                If line.StartPoint.X < xMin Then xMin = line.StartPoint.X
                If line.StartPoint.Y < yMin Then yMin = line.StartPoint.Y
                If line.StartPoint.Z < zMin Then zMin = line.StartPoint.Z
                If line.StartPoint.X > xMax Then xMax = line.StartPoint.X
                If line.StartPoint.Y > yMax Then yMax = line.StartPoint.Y
                If line.StartPoint.Z > zMax Then zMax = line.StartPoint.Z
                If line.EndPoint.X < xMin Then xMin = line.EndPoint.X
                If line.EndPoint.Y < yMin Then yMin = line.EndPoint.Y
                If line.EndPoint.Z < zMin Then zMin = line.EndPoint.Z
                If line.EndPoint.X > xMax Then xMax = line.EndPoint.X
                If line.EndPoint.Y > yMax Then yMax = line.EndPoint.Y
                If line.EndPoint.Z > zMax Then zMax = line.EndPoint.Z
            Next

            For Each bluepline In dxfdoc.Polylines

                Try
                    Dim polyline As netDxf.Entities.Polyline
                    ' Lightweight polylines are converted with ToPolyline so a single vertex path
                    ' serves both kinds; any other type goes through the Polyline cast, and a
                    ' failing cast skips just that entity through the empty Catch.
                    If TypeOf bluepline Is netDxf.Entities.LightWeightPolyline Then
                        polyline = CType(bluepline, netDxf.Entities.LightWeightPolyline).ToPolyline
                    Else
                        polyline = CType(bluepline, netDxf.Entities.Polyline)
                    End If


                    If polyline.Layer.IsVisible Then
                        If polyline.Vertexes.Count > 0 Then
                            ' PoligonalVertexes turns the polyline, bulged segments included, into
                            ' a point list, so curved parts widen the bounds and not just the
                            ' stored vertexes.
                            Dim vertexes = polyline.PoligonalVertexes(20, 0.0002, 0.0002)

                            For index = 0 To vertexes.Count - 1 Step +1

                                If vertexes(index).X > xMax Then xMax = vertexes(index).X
                                If vertexes(index).Y > yMax Then yMax = vertexes(index).Y

                                If vertexes(index).X < xMin Then xMin = vertexes(index).X
                                If vertexes(index).Y < yMin Then yMin = vertexes(index).Y
                            Next

                        End If

                    End If
                Catch
                End Try
            Next

        Catch ex As Exception

        End Try

        Try

            ' The global bounds only grow: with a global x range of -10..50 and a new document
            ' spanning 0..20, the range stays -10..50 until ResetViewBounds runs.
            If xMin < GlobalminPos.x Then GlobalminPos.x = xMin
            If xMax > GlobalmaxPos.x Then GlobalmaxPos.x = xMax

            If yMin < GlobalminPos.y Then GlobalminPos.y = yMin
            If yMax > GlobalmaxPos.y Then GlobalmaxPos.y = yMax

            If zMin < GlobalminPos.z Then GlobalminPos.z = zMin
            If zMax > GlobalmaxPos.z Then GlobalmaxPos.z = zMax

            Dim xDifference = GlobalmaxPos.x - GlobalminPos.x
            Dim yDifference = GlobalmaxPos.y - GlobalminPos.y

        Catch ex As Exception

            Debug.Print(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same entity summary as myGetEntityInfo, but it appends without clearing first and swallows
    ''' any exception, such as a Nothing document.
    ''' </summary>
    Public Sub reloadEntityList(dxfdoc As DxfDocument)
        Try
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & "ENTITIES:"))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Arc, dxfdoc.Arcs.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Circle, dxfdoc.Circles.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Line, dxfdoc.Lines.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Point, dxfdoc.Points.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Polyline, dxfdoc.Polylines.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Solid, dxfdoc.Solids.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Text, dxfdoc.Texts.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Ellipse, dxfdoc.Ellipses.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Face3D, dxfdoc.Faces3d.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Hatch, dxfdoc.Hatches.Count))
            Call richTBoxDXFInfo.AppendText(String.Format(Environment.NewLine & vbTab & "{0}; count: {1}", netDxf.Entities.EntityType.Insert, dxfdoc.Inserts.Count))
            Call richTBoxDXFInfo.AppendText("")
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Framework Serialisation"
    ''' <summary>
    ''' Hands the OldSettingsNames dictionary to the form serialiser through IFormSerialiserAliases.
    ''' </summary>
    Public ReadOnly Property SettingsNameAliases As IDictionary(Of String, String) Implements IFormSerialiserAliases.SettingsNameAliases
        Get
            Return OldSettingsNames
        End Get
    End Property

#End Region

#Region "hide side panels"

    Private WithEvents btnHideLayersPanel As SideStripButton
    Private WithEvents btnHideDroPanel As SideStripButton

    ''' <summary>
    ''' Creates the two panel-hide buttons, the splitters for the DRO and layer panels, and the info
    ''' box grip, then refreshes the strip labels once every piece exists.
    ''' </summary>
    Private Sub InitSideStripButtons()
        btnHideLayersPanel = NewSideStrip("btnHideLayersPanel")
        btnHideDroPanel = NewSideStrip("btnHideDroPanel")
        Controls.Add(btnHideLayersPanel)
        ' SetChildIndex puts each button directly after its panel in the Controls collection,
        ' which fixes the docking and z-order relation between the button and the panel it hides.
        Controls.SetChildIndex(btnHideLayersPanel, Controls.GetChildIndex(pnlLayersSettings) + 1)
        Controls.Add(btnHideDroPanel)
        Controls.SetChildIndex(btnHideDroPanel, Controls.GetChildIndex(pnlDro) + 1)

        mDroSplitter = NewPanelSplitter("splDroPanel", pnlDro, 105)
        mLayersSplitter = NewPanelSplitter("splLayersPanel", pnlLayersSettings, 250)

        InitInfoBoxGrip()

        UpdateSideStripLabels()
    End Sub
#End Region

End Class
End Namespace
