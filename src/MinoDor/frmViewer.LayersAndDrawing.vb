' Hosts the viewer's layer grid, OpenGL drawing and DXF selection wiring. Double-clicking a
' layer's colour cell or adding a layer writes to the shared MainForm.dxfdoc and then rebuilds the
' layer and entity lists from it. GL_Monitor's Paint handler sets up the view, draws the overlays,
' calls DrawItems (which ends with DrawDXF on that same document) and then lets the selection
' controller paint before swapping buffers. InitSelectionController must run before mSelection is
' used. The controller reads the document and the UI settings through delegates, so it always sees
' current values, and it reports changes back through the handlers at the end.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Serialization
Imports OpenTK
Imports OpenTK.Graphics.OpenGL
Imports System.Math
Imports netDxf
Imports netDxf.Collections
Imports netDxf.Header
Imports CraftyViewer.Selection
Imports CraftyViewer.DrawGL
Imports Centroid
Imports Tao_Mill
Imports EmguCV_CenterEstimator
Imports System.Security.Permissions
Imports netDxf.Tables
Imports netDxf.Entities
Imports System.Drawing.Drawing2D

Namespace MinoDor
Partial Public Class frmViewer
    Inherits Form
    Implements IFormSerialiserAliases

#Region "Layers and Entity Tab"

    ''' <summary>
    ''' Only column 1 (the colour button) reacts. A row whose column 3 is empty only gets a default
    ''' name and a button colour, and its dxf layer is left as it is. A row that already has a value
    ''' updates the matching document layer and rebuilds both lists. Any exception is swallowed, so
    ''' a failure leaves the grid as it was.
    ''' </summary>
    Private Sub dgvLayers_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLayers.CellDoubleClick
        Try
            If e.ColumnIndex = 1 Then
                If dgvLayers.Rows(e.RowIndex).Cells(3).Value = Nothing Then
                    ' Gives the name from the row index, so row 2 becomes "Layer2".
                    dgvLayers.Rows(e.RowIndex).Cells(3).Value = "Layer" & e.RowIndex.ToString
                    Using clrDialog As ColorDialog = New ColorDialog()
                        clrDialog.AllowFullOpen = True
                        clrDialog.AnyColor = False
                        clrDialog.FullOpen = False
                        ' The dialog is shown inside a Centered_MessageBox scope, so it opens over
                        ' this form.
                        Using centerbox = New Centered_MessageBox(Me)
                            If clrDialog.ShowDialog = DialogResult.OK Then
                                ' The button text turns white only when all three channels are
                                ' below 127. For example, RGB(100,50,20) gets white text, but
                                ' RGB(200,50,20) gets black because R is not below 127.
                                If clrDialog.Color.R < 127 AndAlso clrDialog.Color.G < 127 AndAlso clrDialog.Color.B < 127 Then
                                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells(1), DataGridViewButtonCell).Style.ForeColor = Color.White
                                Else
                                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells(1), DataGridViewButtonCell).Style.ForeColor = Color.Black
                                End If
                                DirectCast(dgvLayers.Rows(e.RowIndex).Cells(1), DataGridViewButtonCell).Style.BackColor = clrDialog.Color
                            End If
                        End Using
                    End Using
                    dgvLayers.Rows(e.RowIndex).Cells(1).Selected = False
                Else
                    Using clrDialog As ColorDialog = New ColorDialog()
                        clrDialog.AllowFullOpen = True
                        clrDialog.AnyColor = False
                        clrDialog.FullOpen = False
                        Using centerbox = New Centered_MessageBox(Me)
                            If clrDialog.ShowDialog = DialogResult.OK Then
                                If clrDialog.Color.R < 127 AndAlso clrDialog.Color.G < 127 AndAlso clrDialog.Color.B < 127 Then
                                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells(1), DataGridViewButtonCell).Style.ForeColor = Color.White
                                Else
                                    DirectCast(dgvLayers.Rows(e.RowIndex).Cells(1), DataGridViewButtonCell).Style.ForeColor = Color.Black
                                End If
                                DirectCast(dgvLayers.Rows(e.RowIndex).Cells(1), DataGridViewButtonCell).Style.BackColor = clrDialog.Color
                                'reload doc
                                If MainForm.dxfdoc IsNot Nothing Then
                                    ' The loop counts layers until it reaches the clicked row,
                                    ' which relies on the grid listing layers in the same order as
                                    ' dxfdoc.Layers.
                                    Dim i As Integer = 0
                                    For Each lyr As Tables.Layer In MainForm.dxfdoc.Layers
                                        If i = e.RowIndex Then
                                            Dim aciC = New netDxf.AciColor(clrDialog.Color.R, clrDialog.Color.G, clrDialog.Color.B)
                                            lyr.Color = aciC
                                        End If
                                        i += 1
                                    Next
                                Else
                                    ' With no document loaded there is nothing to refresh, so the
                                    ' method leaves before the grid is cleared.
                                    Exit Sub
                                End If
                            End If
                        End Using
                    End Using
                    dgvLayers.Rows(e.RowIndex).Cells(1).Selected = False
                    richTBoxDXFInfo.Clear()
                    ' The rows are cleared before reloading, so the list is rebuilt from the
                    ' document instead of being appended to.
                    dgvLayers.Rows.Clear()
                    Call reloadLayerList(MainForm.dxfdoc)
                    Call reloadEntityList(MainForm.dxfdoc)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddLayer.Click
        ' Centres the prompt on the form. For a form at Left 100 and Width 800, the box's left
        ' edge is 100 + 400 - 175 = 325. The suggested name uses the current row count, for
        ' example "Layer_4" when there are four rows.
        Dim LayerName As String = RalteNiaMsgBox.InputBox("Enter Layer Name", "Add new Layer", "Layer_" & dgvLayers.Rows.Count, Me.Left + (Me.Width / 2) - 175, Me.Top + (Me.Height / 2) - 100)
        ' An empty result, which also covers a cancelled prompt, is rejected before any colour is
        ' asked for.
        If LayerName = "" Then
            RalteNiaMsgBox.Show("need to enter a layer name")
            Exit Sub
        ElseIf LayerNameInUse(LayerName, -1) Then
            RalteNiaMsgBox.Show("A layer named """ & LayerName & """ already exists. Layer names must be unique.")
            Exit Sub
        End If
        Dim cd As New ColorDialog
        Dim cdResult As DialogResult
        Using centerbox = New Centered_MessageBox(Me)
            cdResult = cd.ShowDialog()
        End Using
        ' Cancelling the colour dialog ends the method without creating a layer.
        If cdResult = DialogResult.OK Then
            Dim aciC = New netDxf.AciColor(cd.Color.R, cd.Color.G, cd.Color.B)
            Try
                Dim lay1 = New netDxf.Tables.Layer(LayerName)
                lay1.Color = aciC
                lay1.IsVisible = True
                ' A throwaway point at the origin that references the new layer is how the layer
                ' is put into the document here. The point is removed straight away so no geometry
                ' is left behind.
                Dim point1 As New netDxf.Entities.Point(New netDxf.Vector3(0, 0, 0))
                point1.Layer = lay1
                MainForm.dxfdoc.AddEntity(point1)
                MainForm.dxfdoc.RemoveEntity(point1, False)
                richTBoxDXFInfo.Clear()
                Call reloadLayerList(MainForm.dxfdoc)
                Call reloadEntityList(MainForm.dxfdoc)
                ' The grid, entity list and layer views are refreshed, so the new layer shows up
                ' in the grid's last row.
                RefreshLayers()
            Catch ex As Exception
                RalteNiaMsgBox.Show("Could not add layer """ & LayerName & """: " & ex.Message)
            End Try
            Try
                ' Assumes the new layer is the last row. If the combo box has fewer items, the
                ' exception is ignored and the selection stays as it was.
                frmview_comboxLayer.SelectedIndex = dgvLayers.Rows.Count - 1
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region

#Region "GLcontrol and Draw Loop"

    ''' <summary>
    ''' The background color of the control (the color that it clears to before drawing).
    ''' </summary>
    Public Property ClearColor() As Color
        Get
            Return Me.clearColorField
        End Get
        Set(ByVal value As Color)
            ' The value is stored even in design mode. Only the GL call is skipped there.
            Me.clearColorField = value
            If Not Me.DesignMode Then
                'Set the clear color
                GL_Monitor.MakeCurrent()
                GL.ClearColor(Me.clearColorField)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Drawing happens in a fixed order: projection setup, rotation and pan, tool cone, axis
    ''' indicator, grid, scene items, selection overlay, and finally the buffer swap. Setup and view
    ''' each have their own Try, so a failure only shows in the status bar and drawing still goes
    ''' on.
    ''' </summary>
    Private Sub GL_Monitor_Paint_1(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GL_Monitor.Paint
        If Visible AndAlso Not DesignMode Then

            Try
                GL_Monitor.MakeCurrent()
                Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, btnBackgroundColor.BackColor)

            Catch ex As Exception
                ToolStripStatusError.Text = "GL setup error: " & ex.Message 'set error msg 
            End Try

            Try
                'this sets the origin (pivot point) and rotation and drawings scale and shift
                Draw_GL.OrbitPivotMarkerSize = nudPivotMarkerSize.Value
                Draw_GL.OrbitPivotMarkerColor = btnPivotMarkerColor.BackColor
                Draw_GL.RotPanScaleWCS(GL_Monitor, orb, "mill", 0, 0, 0) 'apply rotation and pan shift before drawing
            Catch ex As Exception
                ToolStripStatusError.Text = "GL view error: " & ex.Message 'set error msg 
            End Try
            'draw the PToolmarker on top collides with workpiece STL-- but Axis indicater must be drawn under 3d 
            If mnuDrawPTip.Checked Then
                ' The cone's height is a quarter of its radius. A setting of 8 gives a height of
                ' 2. It points down the -Z axis at the controller's current X/Y/Z position.
                Dim rad As Single = CSng(nudToolPct.Value)
                Dim hgt As Single = rad / 4
                GL.Color3(btnPTipColor.BackColor)
                Draw_GL.RenderCone(New OpenTK.Vector3(0, 0, -1), New OpenTK.Vector3(UC.GetXpos, UC.GetYpos, UC.GetZpos), rad, hgt, 20)
            End If
            If mnuAxisindicator.Checked Then Draw_GL.Draw_WCS(2, nudWCSSize.Value, False)
            If mnuGrid.Checked Then
                ' The grid is centred on the midpoint of the global extents. With minX -10 and
                ' maxX 30, X is centred at 10.
                Draw_GL.DrawGridColored((GlobalmaxPos.x + GlobalminPos.x) / 2, (GlobalmaxPos.y + GlobalminPos.y) / 2, nudGridSpan.Value, nudGridIncrement.Value, btnXGridColor.BackColor, btnYGridColor.BackColor, nudGridLineWt.Value)
            End If
            DrawItems()

            Try
                ' The selection controller draws last, so its highlights and markers sit on top of
                ' the scene. Its errors are ignored so they cannot stop the buffer swap.
                If mSelection IsNot Nothing Then mSelection.OnPaintFrame()
            Catch ex As Exception
            End Try
            ' Nothing drawn in this frame becomes visible until the buffers are swapped.
            GL_Monitor.SwapBuffers()
        End If
    End Sub

    ''' <summary>
    ''' Draws perimeters, grid points, point clouds, models and the DXF in that order. Everything is
    ''' in one Try, so an exception in one list skips the remaining lists for that frame and the
    ''' message goes to the status bar.
    ''' </summary>
    Public Sub DrawItems()
        Dim clr As Color
        Dim zScale As Single()
        Try
            If cbShowPerim.Checked AndAlso perimeterVAOList IsNot Nothing AndAlso perimeterVAOList.Count <> 0 Then
                For Each perim As Draw_GL.VAO_PERIMETER In perimeterVAOList
                    clr = btnPerimLineColor.BackColor
                    ' An Empty or Transparent colour button falls back to a fixed default, so the
                    ' items never draw in an invisible colour.
                    If clr <> Color.Empty AndAlso clr <> Color.Transparent Then
                        perim.color = btnPerimLineColor.BackColor
                    Else
                        perim.color = Color.Red
                    End If
                    clr = btnPerimPtColor.BackColor
                    If clr <> Color.Empty AndAlso clr <> Color.Transparent Then
                        perim.Ptcolor = btnPerimPtColor.BackColor
                    Else
                        perim.Ptcolor = Color.Blue
                    End If
                    GL.LineWidth(CSng(nudPerimLineThk.Value))
                    If cbPerimPtsShow.Checked Then
                        perim.Draw(True, CSng(nudPerimPtSize.Value))
                    Else
                        perim.Draw(False, 1)
                    End If
                Next
            End If
            If cbShowGrid.Checked AndAlso gridVAOList IsNot Nothing AndAlso gridVAOList.Count <> 0 Then
                For Each grid As Draw_GL.VAO_GRID In gridVAOList
                    clr = btnGridPtColor.BackColor
                    If clr <> Color.Empty AndAlso clr <> Color.Transparent Then
                        grid.color = btnGridPtColor.BackColor
                    Else
                        grid.color = Color.White
                    End If
                    grid.Draw(CSng(nudGridPtSize.Value))
                Next
            End If
            If cbShowPCloud.Checked AndAlso pcloudVAOList IsNot Nothing AndAlso pcloudVAOList.Count <> 0 Then
                For Each pcloud As Draw_GL.VAO_PCLOUD In pcloudVAOList
                    clr = btnPCloudColor.BackColor
                    If clr <> Color.Empty AndAlso clr <> Color.Transparent Then
                        pcloud.color = btnPCloudColor.BackColor
                    Else
                        pcloud.color = Color.Yellow
                    End If
                    ' Only Z is scaled. With nudZScale at 5, a point at Z = 2 is drawn at 10,
                    ' while X and Y stay the same.
                    zScale = New Single() {1, 1, CSng(nudZScale.Value)}
                    pcloud.scale = zScale
                    pcloud.Draw(CSng(nudPCloudPtSize.Value), rbSurface.Checked)
                Next
            End If
            If modelVAOList IsNot Nothing AndAlso modelVAOList.Count <> 0 Then
                For Each model As Draw_GL.VAO_TRIANGLES In modelVAOList
                    ' Models draw their own colours. The only setting passed to them is the
                    ' surface/point mode.
                    model.Draw(rbSurface.Checked)
                Next
            End If
            If MainForm IsNot Nothing AndAlso MainForm.dxfdoc IsNot Nothing Then
                DrawDXF(Color.Green, MainForm.dxfdoc)
            End If
        Catch ex As Exception
            ToolStripStatusError.Text = "DrawItems error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The parameter named fname is the document being drawn. The color argument is only the
    ''' starting colour, because each entity is then coloured from its layer. Every entity type has
    ''' its own Try, so a failure in one type still lets the later types draw.
    ''' </summary>
    Public Sub DrawDXF(ByVal color As Color, ByVal fname As netDxf.DxfDocument)
        ' Lighting is turned off so lines come out in flat layer colours, not shaded.
        GL.Disable(EnableCap.Lighting)
        GL.Color3(color)
        GL.LineWidth(CSng(nudLineWt.Value))
        GL.PointSize(CSng(nudPointSize.Value))
        With ToolStripStatusError
            ' The status is reset on every draw, so the text shows OK unless a section below
            ' replaces it with its error.
            .Text = "DXF Draw Status: OK"

            Try
                GL.Begin(PrimitiveType.Lines)
                For Each dxfLine As netDxf.Entities.Line In fname.Lines
                    ' The colour is set between Begin and End for each line, so every segment
                    ' takes its layer's colour. Lines on hidden layers add no vertices.
                    GL.Color3(dxfLine.Layer.Color.ToColor())
                    If dxfLine.Layer.IsVisible Then
                        GL.Vertex3(dxfLine.StartPoint.X, dxfLine.StartPoint.Y, dxfLine.StartPoint.Z)
                        GL.Vertex3(dxfLine.EndPoint.X, dxfLine.EndPoint.Y, dxfLine.EndPoint.Z)
                    End If
                Next
                GL.End()
            Catch ex As Exception
                .Text = "Error in Lines: " & ex.Message
            End Try

            If cbDxfPointsShow.Checked Then
                GL.Color3(btnPointColor.BackColor)
                GL.Begin(PrimitiveType.Points)
                Try
                    For Each dxfLine As netDxf.Entities.Line In fname.Lines
                        If dxfLine.Layer.IsVisible Then
                            ' Only each line's end point gets a marker, so a chain of lines shows
                            ' one dot per joint.
                            GL.Vertex3(dxfLine.EndPoint.X, dxfLine.EndPoint.Y, dxfLine.EndPoint.Z)
                        End If
                    Next
                    GL.End()
                Catch ex As Exception
                    .Text = "Error in Points"
                End Try
            End If

            Try
                For Each pline As netDxf.Entities.IPolyline In fname.Polylines
                    Try
                        Dim poly As netDxf.Entities.Polyline
                        ' Lightweight polylines are converted first, so both kinds go through the
                        ' same Polyline path below.
                        If TypeOf pline Is netDxf.Entities.LightWeightPolyline Then
                            poly = DirectCast(pline, netDxf.Entities.LightWeightPolyline).ToPolyline()
                        Else
                            poly = DirectCast(pline, netDxf.Entities.Polyline)
                        End If
                        ' Each polyline is its own line strip, so separate polylines are never
                        ' joined together.
                        GL.Begin(PrimitiveType.LineStrip)
                        GL.Color3(pline.Layer.Color.ToColor())
                        If poly.Layer.IsVisible AndAlso poly.Vertexes.Count > 0 Then
                            ' The first vertex is kept so a closed outline can be finished back at
                            ' its start.
                            Dim firstPt As New netDxf.Vector3(CSng(poly.Vertexes(0).Location.X), CSng(poly.Vertexes(0).Location.Y), 0)
                            ' Closed polylines are split into points by netDxf, and open ones by
                            ' the controller's helper. Both give 2D points, and these are drawn at
                            ' Z = 0 whatever the polyline's elevation.
                            Dim pts As List(Of netDxf.Vector2) = If(poly.IsClosed, poly.PoligonalVertexes(20, 0.0002, 0.0002), DxfSelectionController.TessellateOpenPolyline(poly, 20, 0.0002, 0.0002))
                            For r As Integer = 0 To pts.Count - 1
                                GL.Vertex3(CSng(pts(r).X), CSng(pts(r).Y), 0.0F)
                            Next
                            If poly.IsClosed Then
                                GL.Vertex3(firstPt.X, firstPt.Y, firstPt.Z)
                            End If
                        End If
                        ' The inner Catch skips only the polyline that failed. The ones after it
                        ' still draw.
                        GL.End()
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
                .Text = "Error in reg Polyline: " & ex.Message
            End Try

            Try
                For Each circ As netDxf.Entities.Circle In fname.Circles
                    If circ.Layer.IsVisible Then
                        ' Circles and arcs are drawn by Draw_GL using their layer colour, and only
                        ' on visible layers.
                        Draw_GL.DrawCircle(CSng(circ.Center.X), CSng(circ.Center.Y), CSng(circ.Center.Z), CSng(circ.Radius), circ.Layer.Color.ToColor())
                    End If
                Next
            Catch ex As Exception
                .Text = "Error in Circles"
            End Try

            Try
                For Each dxfArc As netDxf.Entities.Arc In fname.Arcs
                    If dxfArc.Layer.IsVisible Then
                        Draw_GL.DrawArc(CSng(dxfArc.Center.X), CSng(dxfArc.Center.Y), CSng(dxfArc.Center.Z), CSng(dxfArc.StartAngle), CSng(dxfArc.EndAngle), CSng(dxfArc.Radius), dxfArc.Layer.Color.ToColor())
                    End If
                Next
            Catch ex As Exception
                .Text = "Error in Arcs"
            End Try
        End With
    End Sub
#End Region

    ''' <summary>
    ''' WithEvents connects the controller's events to the mSelection_ handlers below.
    ''' </summary>
    Private WithEvents mSelection As DxfSelectionController

    Private Sub InitSelectionController()

        ' The document and the style values are passed as functions and not as values, so the
        ' controller picks up a newly loaded document or a changed line width or colour without
        ' being created again.
        mSelection = New DxfSelectionController(GL_Monitor, orb,
                                                Function()
                                                    If MainForm IsNot Nothing Then
                                                        Return MainForm.dxfdoc
                                                    End If
                                                    Return Nothing
                                                End Function,
                                                Function() CSng(nudLineWt.Value),
                                                Function() btnSelectColor.BackColor,
                                                Function() btnHoverColor.BackColor)
        mSelection.EnableContextMenuRequests = True
        mSelection.MarkerSize = Function() CSng(nudMarkerSize.Value)
        mSelection.StartMarkerColor = Function() btnMarkerStartColor.BackColor
        mSelection.EndMarkerColor = Function() btnMarkerEndColor.BackColor
        mSelection.CenterMarkerColor = Function() btnMarkerCenterColor.BackColor
        mSelection.SnapMarkerColor = Function() btnMarkerSnapColor.BackColor
        ' Returns Nothing when there is no document or the layer combo box is empty, so new
        ' entities get no layer in those cases. EnsureActiveLayer runs before the combo text is
        ' read.
        mSelection.ActiveLayerProvider = Function()
                                             If MainForm Is Nothing OrElse MainForm.dxfdoc Is Nothing Then Return Nothing
                                             MainForm.EnsureActiveLayer()
                                             If MainForm.comboxLayer.Text = "" Then Return Nothing
                                             Return MainForm.dxfdoc.GetLayer(MainForm.comboxLayer.Text)
                                         End Function

    End Sub

    Private Sub mSelection_StatusChanged(ByVal text As String) Handles mSelection.StatusChanged
        tsLblPickInfo.Text = text
    End Sub

    Private Sub mSelection_StateChanged() Handles mSelection.StateChanged
        ' Keeps the toolbar buttons in step with what the controller can do right now.
        tsbDeleteEntity.Enabled = mSelection.HasSelection
        tsbUndoDelete.Enabled = mSelection.CanUndo
        tsbRedo.Enabled = mSelection.CanRedo
    End Sub

    Private Sub mSelection_EntitiesChanged(ByVal layerNames As IEnumerable(Of String)) Handles mSelection.EntitiesChanged
        ' Any change to entities makes the document savable.
        MainForm.btnDXFSave.Enabled = True
        For Each lname In layerNames
            Try
                ' Only the layers that changed get their entity counts refreshed. Each one has its
                ' own Try, so one failure does not skip the rest.
                dgvLayers_UpdateEntCount(lname)
            Catch ex As Exception
            End Try
        Next
    End Sub


    Private Sub mSelection_ZoomRequested(minX As Double, minY As Double, maxX As Double,
                                         maxY As Double) Handles mSelection.ZoomRequested
        ' The zoom box is 2D, so both Z bounds are 0 and the fit only uses the X/Y extents.
        FitViewToWorldBounds(minX, minY, 0, maxX, maxY, 0)
    End Sub

    Private Sub mSelection_ToolChanged(ByVal tool As SelectionTool) Handles mSelection.ToolChanged
        ' The buttons follow the controller's active tool, not the clicks themselves. Because of
        ' that, at most one of these three buttons is checked at a time.
        tsbBoxSelect.Checked = (tool = SelectionTool.BoxSelect)
        tsbZoomBox.Checked = (tool = SelectionTool.ZoomBox)
        tsbDrawLine.Checked = (tool = SelectionTool.DrawLine)
    End Sub

    Private Sub tsbDeleteEntity_Click(sender As Object, e As EventArgs) Handles tsbDeleteEntity.Click
        mSelection.DeleteSelection()
    End Sub

    Private Sub tsbUndoDelete_Click(sender As Object, e As EventArgs) Handles tsbUndoDelete.Click
        mSelection.UndoDelete()
    End Sub

    Private Sub tsbSaveAs_Click(sender As Object, e As EventArgs) Handles tsbSaveAs.Click
        If MainForm IsNot Nothing Then MainForm.saveDXFAs()
    End Sub

    Private Sub tsbRedo_Click(sender As Object, e As EventArgs) Handles tsbRedo.Click
        mSelection.Redo()
    End Sub

    Private Sub tsbBoxSelect_Click(sender As Object, e As EventArgs) Handles tsbBoxSelect.Click
        ' The tool buttons only ask the controller to change tools. Their checked state is updated
        ' back through ToolChanged.
        mSelection.ToggleTool(SelectionTool.BoxSelect)
    End Sub

    Private Sub tsbZoomBox_Click(sender As Object, e As EventArgs) Handles tsbZoomBox.Click
        mSelection.ToggleTool(SelectionTool.ZoomBox)
    End Sub

    Private Sub tsbDrawLine_Click(sender As Object, e As EventArgs) Handles tsbDrawLine.Click
        mSelection.ToggleTool(SelectionTool.DrawLine)
    End Sub


End Class
End Namespace
