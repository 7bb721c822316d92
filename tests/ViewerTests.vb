Imports System.IO
Imports System.Reflection
Imports MinoDor
Imports Xunit

''' <summary>The viewer's jobs (frmViewer) run through its controls and handlers in the running plug-in.</summary>
Public Class ViewerTests
    ''' <summary>
    ''' The viewer of the one running plug-in, shared by every test in this class.
    ''' </summary>
    Private Shared ReadOnly V As frmViewer = Plugin.Viewer

    ''' <summary>A control or field of the viewer that the form keeps private.</summary>
    Private Shared Function F(Of T)(name As String, Optional owner As Object = Nothing) As T
        owner = If(owner, V)
        Const flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p = owner.GetType().GetProperty(name, flags)
        ' A property is tried first and a field second; a name that is neither makes GetField
        ' return Nothing, and the call then throws.
        Return DirectCast(If(p IsNot Nothing, p.GetValue(owner), owner.GetType().GetField(name, flags).GetValue(owner)), T)
    End Function

    ''' <summary>Raises a control's event as Windows Forms does (OnMouseDown, OnDragDrop, ...).</summary>
    Private Shared Sub Raise(c As Object, onName As String, e As EventArgs)
        ' Invokes the control's non-public On… method on the UI thread, so its handlers run
        ' synchronously, just as they would for real input.
        Plugin.Ui(Sub() c.GetType().GetMethod(onName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {e}))
    End Sub

    Private Shared ReadOnly Property GL As Control
        Get
            Return F(Of Control)("GL_Monitor")
        End Get
    End Property

    Private Shared ReadOnly Property Doc As netDxf.DxfDocument
        Get
            Return Plugin.Main.dxfdoc
        End Get
    End Property

    Private Shared Sub Click(x As Integer, y As Integer, Optional b As MouseButtons = MouseButtons.Left)
        Dim e As New MouseEventArgs(b, 1, x, y, 0)
        ' Down, up, then click: the order in which Windows Forms raises them for a real click.
        Raise(GL, "OnMouseDown", e) : Raise(GL, "OnMouseUp", e) : Raise(GL, "OnMouseClick", e)
    End Sub

    Private Shared Function Status() As String
        Return Plugin.Ui(Function() V.tsLblPickInfo.Text)
    End Function

    ''' <summary>Layer A: two lines; layer B: a circle, an arc and a closed bulged polyline. Extents 0..40,
    ''' so a fit centres the view on (20, 20), a point of A's diagonal line.</summary>
    Private Shared Sub OpenTestDxf()
        ' Group-code and value pairs joined by "|"; code 8 gives an entity's layer, so the two
        ' LINEs go on A and the CIRCLE, ARC and LWPOLYLINE on B.
        Dim s = "0|SECTION|2|TABLES|0|TABLE|2|LAYER|0|LAYER|2|A|62|1|0|LAYER|2|B|62|3|0|ENDTAB|0|ENDSEC|0|SECTION|2|ENTITIES|" &
                "0|LINE|8|A|10|0|20|0|11|40|21|40|0|LINE|8|A|10|0|20|40|11|40|21|40|0|CIRCLE|8|B|10|30|20|10|40|5|" &
                "0|ARC|8|B|10|10|20|30|40|5|50|0|51|90|0|LWPOLYLINE|8|B|90|3|70|1|10|5|20|5|42|0.5|10|15|20|5|10|15|20|15|0|ENDSEC|0|EOF"
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dxf")
        ' Each "|" becomes a line break, giving one code or value per line as DXF text requires.
        File.WriteAllText(path, s.Replace("|", vbLf) & vbLf)
        ' The same path may already be open from an earlier test, so the question about reopening
        ' it is answered Yes.
        Plugin.Answers("already opened") = "Yes"
        Plugin.DialogHandler = Function(fm)
                                   Dim box = Plugin.Descendants(fm).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                   ' Matches the file dialog by its editable name box and its Open
                                   ' button, with "&" removed so the mnemonic doesn't hide the
                                   ' text.
                                   Dim open = Plugin.Descendants(fm).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
                                   If box Is Nothing OrElse open Is Nothing Then Return False
                                   box.Text = path : open.PerformClick() : Return True
                               End Function
        Dim before = Doc
        Try
            ' Posted instead of run and awaited, because the click opens a modal file dialog,
            ' which the handler above answers.
            Plugin.UiPost(Sub() F(Of ToolStripMenuItem)("DXFToolStripMenuItem").PerformClick())
            ' Waits for a new document object holding both lines, with layer A listed in the grid.
            Assert.True(Plugin.WaitFor(Function() Doc IsNot before AndAlso Doc.Lines.Count = 2 AndAlso GridRow("A") IsNot Nothing), "the DXF did not open")
        Finally
            Plugin.DialogHandler = Nothing
        End Try
        ' Top view, then a fit, centres the extents; the pause gives the view time to redraw
        ' before the tests pick or measure.
        ViewTop()
        Plugin.Ui(Sub() F(Of ToolStripButton)("tsbFit").PerformClick())
        Threading.Thread.Sleep(200)
    End Sub

    Private Shared Sub ViewTop()
        Plugin.Ui(Sub() V.tsmTop.PerformClick())
        Dim orb = F(Of CraftyViewer.Mouse_Orbit.Orbiter)("orb")
        ' rotThd being Nothing means the turn has finished; in the top view the X Euler angle is
        ' near 0.
        Assert.True(Plugin.WaitFor(Function() F(Of Object)("rotThd", orb) Is Nothing AndAlso Math.Abs(orb.GetEulers().vx) < 0.01))
    End Sub

    Private Shared Function GridRow(layer As String) As DataGridViewRow
        ' A row is found by the text in its "Layer" column; Nothing if no row has that name.
        Return Plugin.Ui(Function() V.dgvLayers.Rows.Cast(Of DataGridViewRow)().FirstOrDefault(Function(r) CStr(r.Cells("Layer").Value) = layer))
    End Function

    <Fact>
    Public Sub OpenDxfListsEachLayerWithItsCountAndDrawsEveryKind()
        OpenTestDxf()
        ' A holds two lines; B holds the circle, the arc and the polyline, three in all.
        Assert.Equal(2, CInt(GridRow("A").Cells("Cnt").Value))
        Assert.Equal(3, CInt(GridRow("B").Cells("Cnt").Value))
        Assert.True(Plugin.Ui(Function() DirectCast(GridRow("A").Cells("VisibleButton"), DataGridViewImageButtonCell).Enabled))
        Assert.True(Plugin.WaitFor(Function() V.ToolStripStatusError.Text = "DXF Draw Status: OK"), Plugin.Ui(Function() V.ToolStripStatusError.Text))
    End Sub

    <Fact>
    Public Sub GridHidesAndRenamesALayer()
        OpenTestDxf()
        ' Column 0 is the visibility button: one click hides layer B in the document, and a second
        ' click shows it again.
        Raise(V.dgvLayers, "OnCellClick", New DataGridViewCellEventArgs(0, GridRow("B").Index))
        Assert.False(Doc.GetLayer("B").IsVisible)
        Raise(V.dgvLayers, "OnCellClick", New DataGridViewCellEventArgs(0, GridRow("B").Index))
        Assert.True(Doc.GetLayer("B").IsVisible)
        Plugin.Ui(Sub()
                      V.dgvLayers.CurrentCell = GridRow("A").Cells("Layer")
                      V.dgvLayers.BeginEdit(True)
                      V.dgvLayers.EditingControl.Text = "Walls"
                      ' Ending the edit of a name cell renames the layer in the document, so the
                      ' lines on A now report "Walls" and the grid lists the new name.
                      V.dgvLayers.EndEdit()
                      V.dgvLayers.CurrentCell = Nothing
                  End Sub)
        Assert.Equal("Walls", Doc.Lines(0).Layer.Name)
        Assert.NotNull(GridRow("Walls"))
    End Sub

    <Fact>
    Public Sub DoubleClickOnALayersColourCellRecoloursTheLayer()
        OpenTestDxf()
        Plugin.Answers("Color") = "OK" ' a new colour dialog holds black
        Try
            ' Column 1 is the colour cell, and a double click on it opens the colour dialog.
            Raise(V.dgvLayers, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, GridRow("A").Index))
        Finally
            Plugin.Answers.Remove("Color")
        End Try
        Assert.Equal(New netDxf.AciColor(0, 0, 0).ToColor(), Doc.GetLayer("A").Color.ToColor()) ' the palette's nearest to black
    End Sub

    <Fact>
    Public Sub GridDeleteRemovesTheLayerAndItsEntitiesFromTheOpenDocument()
        OpenTestDxf()
        Dim rows = Plugin.Ui(Function() V.dgvLayers.Rows.Count)
        Plugin.Answers("Delete all the Entities") = "OK" : Plugin.Answers("Delete Layer now") = "OK"
        Try
            ' Column 4 deletes; the click is posted because it raises modal message boxes, and
            ' exactly the two confirmations must appear.
            Dim seen = Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() V.dgvLayers.GetType().GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).
                                                                 Invoke(V.dgvLayers, {New DataGridViewCellEventArgs(4, GridRow("B").Index)})), 1500)
            Assert.Equal(2, seen.Count)
        Finally
            Plugin.Answers.Remove("Delete all the Entities") : Plugin.Answers.Remove("Delete Layer now")
        End Try
        Assert.Null(Doc.GetLayer("B"))
        ' Every entity of B, the circle, the arc and the polyline, has gone with the layer.
        Assert.Equal({0, 0, 0}, {Doc.Circles.Count, Doc.Arcs.Count, Doc.Polylines.Count})
        Assert.Equal(rows - 1, Plugin.Ui(Function() V.dgvLayers.Rows.Count))
    End Sub

    <Fact>
    Public Sub BoxSelectDeleteUndoRedoKeepTheCountsInStep()
        OpenTestDxf()
        Plugin.Ui(Sub() V.tsbBoxSelect.PerformClick())
        Try
            Dim w = GL.Width, h = GL.Height
            ' After the fit, a box from (2, 2) to two pixels short of the far corner covers the
            ' whole drawing, so all five entities are selected.
            Raise(GL, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Raise(GL, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, w - 3, h - 3, 0))
            Assert.True(Plugin.WaitFor(Function() V.tsLblPickInfo.Text = "5 entity(ies) selected"), Status())
        Finally
            Plugin.Ui(Sub() V.tsbBoxSelect.PerformClick())
        End Try
        ' Delete empties the drawing, Undo brings back the two lines of A with the grid count, and
        ' Redo deletes them again.
        Plugin.Ui(Sub() V.tsbDeleteEntity.PerformClick())
        Assert.Equal(0, Doc.Lines.Count + Doc.Circles.Count + Doc.Arcs.Count + Doc.Polylines.Count)
        Assert.Equal("5 entity(ies) deleted (Ctrl+Z to undo)", Status())
        Assert.Equal(0, CInt(GridRow("A").Cells("Cnt").Value))
        Plugin.Ui(Sub() V.tsbUndoDelete.PerformClick())
        Assert.Equal(2, Doc.Lines.Count)
        Assert.Equal(2, CInt(GridRow("A").Cells("Cnt").Value))
        Plugin.Ui(Sub() V.tsbRedo.PerformClick())
        Assert.Equal(0, Doc.Lines.Count)
    End Sub

    <Fact>
    Public Sub ClickSelectsTheLineUnderTheCursorAndEscClears()
        OpenTestDxf()
        ' After the fit, the view's centre is (20, 20), which lies on A's line from (0, 0) to (40,
        ' 40).
        Click(GL.Width \ 2, GL.Height \ 2)
        Assert.True(Plugin.WaitFor(Function() V.tsLblPickInfo.Text.StartsWith("DXF Line (Layer ""A"")")), Status())
        Assert.True(Plugin.Ui(Function() V.tsbDeleteEntity.Enabled))
        ' Escape clears the selection, which also disables Delete.
        Raise(V, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Assert.Equal("Selection cleared", Status())
        Assert.False(Plugin.Ui(Function() V.tsbDeleteEntity.Enabled))
    End Sub

    <Fact>
    Public Sub DrawLineAddsALineOnTheActiveLayer()
        OpenTestDxf()
        Plugin.Ui(Sub() V.tsbDrawLine.PerformClick())
        Try
            Click(8, GL.Height - 8)
            Threading.Thread.Sleep(300)
            ' The two clicks are the line's two ends near the bottom corners, adding a third line.
            Click(GL.Width - 8, GL.Height - 8)
            Assert.True(Plugin.WaitFor(Function() Doc.Lines.Count = 3), Status())
        Finally
            ' Escape twice ensures draw-line mode is left, whatever step it was at; the button is
            ' checked as off below.
            Raise(V, "OnKeyDown", New KeyEventArgs(Keys.Escape)) : Raise(V, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        End Try
        ' The drawn line goes on the main window's active layer.
        Assert.Equal(Plugin.Ui(Function() Plugin.Main.comboxLayer.Text), Doc.Lines(2).Layer.Name)
        Assert.False(Plugin.Ui(Function() V.tsbDrawLine.Checked))
    End Sub

    <Fact>
    Public Sub FitAndZoomBoxSetTheScale()
        OpenTestDxf()
        Dim orb = F(Of CraftyViewer.Mouse_Orbit.Orbiter)("orb")
        ' Extents 0..40 square: the bounding-sphere radius is 28.28, 90 % of the width.
        Dim fit As Double = GL.Width / (2 * Math.Sqrt(800)) * 0.9
        ' With a 600-pixel width, for example, fit is 600 / 56.57 × 0.9 ≈ 9.55; PanX of -20 × fit
        ' centres the view on X 20.
        Assert.Equal(fit, CDbl(orb.scaleVal), 3)
        Assert.Equal(-20 * fit, CDbl(orb.PanX), 1)
        Plugin.Ui(Sub() V.tsbZoomBox.PerformClick())
        Dim cx = GL.Width \ 2, cy = GL.Height \ 2
        Raise(GL, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, cx - 20, cy - 20, 0))
        Raise(GL, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, cx + 20, cy + 20, 0))
        Assert.True(Plugin.WaitFor(Function() Not V.tsbZoomBox.Checked))
        ' A 40-pixel box around the centre must zoom well past the fit, to more than four times
        ' its scale.
        Assert.True(orb.scaleVal > fit * 4)
    End Sub

    <Fact>
    Public Sub ViewMenuTurnsTheOrbiter()
        Dim orb = F(Of CraftyViewer.Mouse_Orbit.Orbiter)("orb")
        Plugin.Ui(Sub() V.tsmFront.PerformClick())
        ' The front view turns X by ±90°, ISO gives a nonzero Z angle, and ViewTop restores the
        ' top view for later tests.
        Assert.True(Plugin.WaitFor(Function() F(Of Object)("rotThd", orb) Is Nothing AndAlso Math.Abs(Math.Abs(orb.GetEulers().vx) - 90) < 0.01))
        Plugin.Ui(Sub() V.tsmISO.PerformClick())
        Assert.True(Plugin.WaitFor(Function() F(Of Object)("rotThd", orb) Is Nothing AndAlso Math.Abs(orb.GetEulers().vz) > 1))
        ViewTop()
    End Sub

    <Fact>
    Public Sub DroppedStlSetsTheViewAndClearViewEmptiesIt()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".STL")
        File.WriteAllText(path, "solid p" & vbLf & "facet normal 0 0 1" & vbLf & "outer loop" & vbLf & "vertex -1 0 0" & vbLf &
                          "vertex 4 0 0" & vbLf & "vertex 0 3 1" & vbLf & "endloop" & vbLf & "endfacet" & vbLf & "endsolid p" & vbLf)
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {path}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        ' Posted because the drop shows a modal "Loaded STL" message, which SeenDuring records.
        Dim seen = Plugin.SeenDuring(Sub() Plugin.UiPost(Sub() GL.GetType().GetMethod("OnDragDrop", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(GL, {e})))
        Assert.Contains(seen, Function(s) s.Contains("Loaded STL"))
        Assert.Equal(1, frmViewer.modelVAOList.Count)
        Plugin.WaitFor(Function() Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal)) ' the drop goes on once "Loaded STL" is closed
        Assert.Equal(80.0, CDbl(F(Of CraftyViewer.Mouse_Orbit.Orbiter)("orb").scaleVal), 3) ' 400 / (4 - -1)
        Threading.Thread.Sleep(300)
        ' After the drop finishes, drawing the loaded model must not have reported an error.
        Assert.False(Plugin.Ui(Function() V.ToolStripStatusError.Text).StartsWith("DrawItems error"))
        Plugin.Ui(Sub() V.ClostItemsClearViewToolStripMenuItem.PerformClick())
        Assert.Empty(frmViewer.modelVAOList)
    End Sub

    <Fact>
    Public Sub DroppedFileThatIsNotAnStlTakesTheCodesErrorBranch()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".stl")
        File.WriteAllText(path, "this is not an stl")
        Raise(GL, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {path}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None))
        Assert.Null(frmViewer.modelVAO) ' set by the read, then dropped by the error branch
        Assert.Empty(frmViewer.modelVAOList)
        ' The failed read leaves the orbiter's scale at 1 and the viewer open.
        Assert.Equal(1.0, CDbl(F(Of CraftyViewer.Mouse_Orbit.Orbiter)("orb").scaleVal))
        Assert.True(Plugin.Ui(Function() V.Visible))
        Plugin.Ui(Sub() V.ClostItemsClearViewToolStripMenuItem.PerformClick())
    End Sub

    <Theory>
    <InlineData(".stl")> <InlineData(".PCLOUD")>
    Public Sub DragEnterAcceptsEveryFileTheDropReads(ext As String)
        ' Only the name's extension is checked on entry, so the file need not exist.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"part" & ext}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Raise(GL, "OnDragEnter", e)
        Assert.Equal(DragDropEffects.Copy, e.Effect)
    End Sub

    <Fact>
    Public Sub SettingsWindowOpensAndItsCloseOnlyHidesIt()
        Plugin.Ui(Sub() F(Of ToolStripButton)("tsbSettings").PerformClick())
        Dim w = F(Of Form)("mSettingsWindow")
        ' The settings button shows a separate settings window that holds the viewer's WCS size
        ' box.
        Assert.True(Plugin.Ui(Function() w.Visible AndAlso w.Text = "MinoDor: Viewer Settings"))
        Assert.True(Plugin.Ui(Function() Plugin.Descendants(w).Contains(V.nudWCSSize)))
        Plugin.Ui(Sub() w.Close())
        ' Closing the settings window only hides it, so it can be shown again.
        Assert.False(Plugin.Ui(Function() w.Visible OrElse w.IsDisposed))
        Plugin.Ui(Sub() w.Owner = Nothing) ' an owned window finalized at the run's end would lay out the disposed viewer
    End Sub

    <Fact>
    Public Sub SidePanelHideStopsTheDroAndTheDroShowsThePosition()
        Plugin.UC.Code("G0 X7.25")
        ' The viewer's DRO prefixes the axis, so X 7.25 reads "X: 7.2500".
        Assert.True(Plugin.WaitFor(Function() V.LabelXAxis.Text = "X: 7.2500"), Plugin.Ui(Function() V.LabelXAxis.Text))
        Dim strip = F(Of Button)("btnHideDroPanel")
        ' Hiding the side panel stops the update timer, and showing it again restarts the timer.
        Plugin.Ui(Sub() strip.PerformClick())
        Assert.False(Plugin.Ui(Function() V.updateTimer.Enabled))
        Plugin.Ui(Sub() strip.PerformClick())
        Assert.True(Plugin.Ui(Function() V.updateTimer.Enabled))
    End Sub

    <Fact>
    Public Sub EStopButtonPressesTheHostsEStopAndFlashes()
        Plugin.Ui(Sub() V.btnEStop.PerformClick())
        Try
            Assert.True(Plugin.UC.GetLED(25))
            ' After the first press the host's LED 25 is lit and the button flashes between two
            ' colours; the press in Finally returns it to light green.
            Assert.True(Plugin.WaitFor(Function() V.btnEStop.BackColor = Color.DarkSalmon OrElse V.btnEStop.BackColor = Color.Yellow))
        Finally
            Plugin.Ui(Sub() V.btnEStop.PerformClick())
        End Try
        Assert.True(Plugin.WaitFor(Function() V.btnEStop.BackColor = Color.LightGreen))
    End Sub

    <Fact>
    Public Sub XHidesTheViewerAndTheMainButtonShowsItAgain()
        ' Closing the viewer only hides it; the main window's button then reads "Show Viewer" and
        ' brings the viewer back.
        Plugin.Ui(Sub() V.Close())
        Assert.False(Plugin.Ui(Function() V.Visible))
        Assert.Equal("Show Viewer", Plugin.Ui(Function() Plugin.Main.btnViewer.Text))
        Plugin.Ui(Sub() Plugin.Main.btnViewer.PerformClick())
        Assert.True(Plugin.WaitFor(Function() V.Visible))
    End Sub
End Class
