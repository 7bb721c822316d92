' Loads dropped mesh, perimeter, grid and point-cloud files into per-kind VAO lists, widening the
' shared GlobalminPos/GlobalmaxPos box with each file's X and Y extents and rescaling the view to
' 400 divided by the global X width. DragEnter decides from the extension whether a drop is
' allowed, and DragDrop routes only the first dropped file to the matching reader. A timer
' refreshes the position labels, the G68 colour cue, a flashing e-stop button and the layer entity
' count. Fit-to-extents resets the global box to infinities, fills it from the DXF document or,
' when that has no counted entities, from the tool position and grid span, then passes it to
' FitViewToWorldBounds.
Imports OpenTK.Graphics.OpenGL
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports CraftyViewer
Imports CraftyViewer.DrawGL
Imports CraftyViewer.IniFile
Imports System.Linq
Imports MachineSettings
Imports System.Threading
Imports FormSerialiserLib
Imports FormSerialiserLib.FormSerialiser
Imports System.IO

Namespace MinoDor
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

#Region "Read Files"

    ''' <summary>
    ''' Builds a triangle VAO with vertices and normals from the STL reader, adds it to
    ''' modelVAOList, widens the global box and rescales the view. The model is listed and the scale
    ''' is set before the reader's error flag is checked, so a failed read is undone afterwards
    ''' rather than skipped.
    ''' </summary>
    Private Sub ReadSelectedFileSTL(fileName As String)
        Dim stlModel As New STL_Tools.STLReader(fileName) ' A new MeshReader connected to the selected file

        Dim meshArray = stlModel.ReadFile() ' Read the file using the reader class

        modelVAO = New Draw_GL.VAO_TRIANGLES()
        modelVAO.parameterArray = STL_Tools.STLExport.Get_Mesh_Vertices(meshArray)
        modelVAO.normalArray = STL_Tools.STLExport.Get_Mesh_Normals(meshArray)
        modelVAO.color = Color.White

        ' ResetViewBounds runs before this model's extents are merged, so the box that follows
        ' starts from whatever bounds it leaves.
        ResetViewBounds()

        minPos = stlModel.GetMinMeshPosition(meshArray)
        maxPos = stlModel.GetMaxMeshPosition(meshArray)
        ' Only X and Y are merged; Z keeps its earlier value. Example: a global X of 0..100 with a
        ' model spanning -20..50 becomes -20..100.
        If minPos.x < GlobalminPos.x Then
            GlobalminPos.x = minPos.x
        End If
        If maxPos.x > GlobalmaxPos.x Then
            GlobalmaxPos.x = maxPos.x
        End If
        If minPos.y < GlobalminPos.y Then
            GlobalminPos.y = minPos.y
        End If
        If maxPos.y > GlobalmaxPos.y Then
            GlobalmaxPos.y = maxPos.y
        End If

        modelVAOList.Add(modelVAO)

        RalteNiaMsgBox.Show("Loaded STL")

        ' Orientation, pan and scale are reset before the new scale is set, so Reset_Scale does
        ' not overwrite it.
        orb.Reset_Orientation()
        orb.Reset_Pan()
        orb.Reset_Scale()

        ' Only the X width is used. Example: a global X of -20..100 gives 400 / 120, about 3.33. Y
        ' extents play no part in the scale.
        Dim scaler As Double = 400 / (GlobalmaxPos.x - GlobalminPos.x)
        orb.scaleVal = scaler

        ' By this point the "Loaded STL" message has already been shown, even when the reader then
        ' reports an error.
        If stlModel.Get_Process_Error() Then

            ' The failed model leaves the list, and the bounds and scale go back to their reset.
            modelVAOList.Remove(modelVAO)
            ResetViewBounds()
            orb.Reset_Scale()
            modelVAO = Nothing

            ' Only the failure path redraws here; a successful STL load does not reconfigure or
            ' swap buffers in this method.
            Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
            GL_Monitor.SwapBuffers()

        End If

    End Sub

    '' Read the selected file
    Private Sub ReadSelectedFilePerim(fileName As String)

        ' The list from ReadFile(True) is kept in PerimMeshList, and ToArray is called again for
        ' the vertices, the minimum and the maximum.
        Dim perimMesh As New STL_Tools.XYZReader(fileName)
        PerimMeshList = perimMesh.ReadFile(True)

        perimeterVAO = New Draw_GL.VAO_PERIMETER()
        perimeterVAO.vertexArray = STL_Tools.XYZExport.Get_Mesh_Vertices(PerimMeshList.ToArray())
        perimeterVAO.color = Color.White

        ' Same X/Y merge as the STL path; Z bounds are not touched.
        minPos = perimMesh.GetMinMeshPosition(PerimMeshList.ToArray())
        maxPos = perimMesh.GetMaxMeshPosition(PerimMeshList.ToArray())
        If minPos.x < GlobalminPos.x Then
            GlobalminPos.x = minPos.x
        End If
        If maxPos.x > GlobalmaxPos.x Then
            GlobalmaxPos.x = maxPos.x
        End If
        If minPos.y < GlobalminPos.y Then
            GlobalminPos.y = minPos.y
        End If
        If maxPos.y > GlobalmaxPos.y Then
            GlobalmaxPos.y = maxPos.y
        End If

        perimeterVAOList.Add(perimeterVAO)

        RalteNiaMsgBox.Show("Loaded perim")

        orb.Reset_Orientation()
        orb.Reset_Pan()
        orb.Reset_Scale()

        ' Same scale rule as the STL path: 400 over the global X width after this file has been
        ' merged.
        Dim scaler As Double = 400 / (GlobalmaxPos.x - GlobalminPos.x)
        orb.scaleVal = scaler

        ' On failure only the VAO is dropped; the widened global bounds and the new scale stay as
        ' they were set above.
        If perimMesh.Get_Process_Error() Then ' Show an error message if the reader detects an error

            perimeterVAOList.Remove(perimeterVAO)
            perimeterVAO = Nothing

            ' The perimeter path is the only reader here that shows an error message when loading
            ' fails.
            RalteNiaMsgBox.Show("Error on load of Perimeter...")

            Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
            GL_Monitor.SwapBuffers()

        End If

        ' Configure and SwapBuffers run on every call, so a failed load redraws twice: once in the
        ' error branch and once here.
        Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
        GL_Monitor.SwapBuffers()

    End Sub

    ' Read the selected file
    Private Sub ReadSelectedFileGrid(fileName As String)

        ' Grid loading mirrors the perimeter path, with the result kept in GridMeshList and
        ' gridVAOList.
        Dim gridMesh As New STL_Tools.XYZReader(fileName)
        GridMeshList = gridMesh.ReadFile(True)

        gridVAO = New Draw_GL.VAO_GRID()
        gridVAO.vertexArray = STL_Tools.XYZExport.Get_Mesh_Vertices(GridMeshList.ToArray())
        gridVAO.color = Color.White

        minPos = gridMesh.GetMinMeshPosition(GridMeshList.ToArray())
        maxPos = gridMesh.GetMaxMeshPosition(GridMeshList.ToArray())
        If minPos.x < GlobalminPos.x Then
            GlobalminPos.x = minPos.x
        End If
        If maxPos.x > GlobalmaxPos.x Then
            GlobalmaxPos.x = maxPos.x
        End If
        If minPos.y < GlobalminPos.y Then
            GlobalminPos.y = minPos.y
        End If
        If maxPos.y > GlobalmaxPos.y Then
            GlobalmaxPos.y = maxPos.y
        End If

        gridVAOList.Add(gridVAO)

        RalteNiaMsgBox.Show("Loaded grid")

        orb.Reset_Orientation()
        orb.Reset_Pan()
        orb.Reset_Scale()

        Dim scaler As Double = 400 / (GlobalmaxPos.x - GlobalminPos.x)
        orb.scaleVal = scaler

        ' A failure drops the grid VAO but keeps the bounds and scale that were already set above.
        If gridMesh.Get_Process_Error() Then

            gridVAOList.Remove(gridVAO)
            gridVAO = Nothing

            Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
            GL_Monitor.SwapBuffers()

        End If

        Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
        GL_Monitor.SwapBuffers()

    End Sub

    ''' <summary>
    ''' Point-cloud loading mirrors the perimeter path, with the result kept in PcloudMeshList and
    ''' pcloudVAOList.
    ''' </summary>
    Private Sub ReadSelectedFilePCloud(fileName As String)
        Dim pcloudMesh As New STL_Tools.XYZReader(fileName)
        PcloudMeshList = pcloudMesh.ReadFile(True)

        pcloudVAO = New Draw_GL.VAO_PCLOUD()
        pcloudVAO.vertexArray = STL_Tools.XYZExport.Get_Mesh_Vertices(PcloudMeshList.ToArray())
        pcloudVAO.color = Color.White

        minPos = pcloudMesh.GetMinMeshPosition(PcloudMeshList.ToArray())
        maxPos = pcloudMesh.GetMaxMeshPosition(PcloudMeshList.ToArray())
        If minPos.x < GlobalminPos.x Then
            GlobalminPos.x = minPos.x
        End If
        If maxPos.x > GlobalmaxPos.x Then
            GlobalmaxPos.x = maxPos.x
        End If
        If minPos.y < GlobalminPos.y Then
            GlobalminPos.y = minPos.y
        End If
        If maxPos.y > GlobalmaxPos.y Then
            GlobalmaxPos.y = maxPos.y
        End If

        pcloudVAOList.Add(pcloudVAO)

        RalteNiaMsgBox.Show("Loaded pcloud")

        orb.Reset_Orientation()
        orb.Reset_Pan()
        orb.Reset_Scale()

        Dim scaler As Double = 400 / (GlobalmaxPos.x - GlobalminPos.x)
        orb.scaleVal = scaler

        ' A failure drops the VAO; the merged bounds and scale remain.
        If pcloudMesh.Get_Process_Error() Then

            pcloudVAOList.Remove(pcloudVAO)
            pcloudVAO = Nothing

            Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
            GL_Monitor.SwapBuffers()

        End If

        Draw_GL.Configure(GL_Monitor, Draw_GL.Ortho_Mode.CENTER, colorBG)
        GL_Monitor.SwapBuffers()

    End Sub

    ''' <summary>
    ''' Only the first dropped file is read. The extension test is case-sensitive, so only
    ''' all-lowercase or all-uppercase forms match; a mixed-case name such as ".Stl" reaches no
    ''' reader.
    ''' </summary>
    Private Sub GL_Monitor_DragDrop(ByVal sender As Object, _
                           ByVal e As System.Windows.Forms.DragEventArgs) Handles _
                            GL_Monitor.DragDrop

        ' Handle FileDrop data.
        Dim dropData As Object = e.Data.GetData(DataFormats.FileDrop)
        If dropData IsNot Nothing Then
            ' Assign the file names to a string array, in 
            ' case the user has selected multiple files.
            Dim files() As String = TryCast(dropData, String())

            Dim fileName As String = IO.Path.GetExtension(files(0))

            If files.Length > 0 Then
                ' A ".txt" file is routed to the STL reader as well.
                If fileName = ".stl" Or fileName = ".STL" Or fileName = ".txt" Or fileName = ".TXT" Then

                    ReadSelectedFileSTL(files(0)) ' Read the first of the selected files
                    ' Each matched branch exits, so each drop runs at most one reader.
                    Exit Sub
                End If
            End If

            If files.Length > 0 Then
                If fileName = ".perim" Or fileName = ".PERIM" Then
                    ReadSelectedFilePerim(files(0))
                    Exit Sub
                End If
            End If

            If files.Length > 0 Then
                If fileName = ".grid" Or fileName = ".GRID" Then
                    ReadSelectedFileGrid(files(0))
                    Exit Sub
                End If
            End If

            If files.Length > 0 Then
                If fileName = ".pcloud" Or fileName = ".PCLOUD" Then
                    ReadSelectedFilePCloud(files(0))
                End If
            End If

        End If
    End Sub

    ' Tell the control that it is OK to drop files in here
    Private Sub GL_Monitor_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GL_Monitor.DragEnter
        ' The first file's extension selects the effect: Copy allows the drop, and None refuses
        ' it. When the data is not a file list, Effect is left as it was.
        Dim dropData As Object = e.Data.GetData(DataFormats.FileDrop)
        If dropData IsNot Nothing Then
            Dim FULLfileName() As String = TryCast(dropData, String())
            Dim fileName As String = IO.Path.GetExtension(FULLfileName(0))
            If fileName = ".stl" Or fileName = ".STL" Or fileName = ".txt" Or fileName = ".TXT" Then
                e.Effect = DragDropEffects.Copy
            ElseIf fileName = ".per" Or fileName = ".grid" Or fileName = ".perim" Or fileName = ".GRID" Or fileName = ".pcloud" Or fileName = ".PERIM" Or fileName = ".PCLOUD" Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

#End Region

#Region "2D Grid Renderer"


    ' This tells the drawer what the background colour should be
    Private Sub btnBackgroundColor_Click(sender As Object, e As EventArgs) Handles btnBackgroundColor.Click

        ' The colour dialog runs inside a Centered_MessageBox scope that is disposed when it
        ' closes.
        Using New Centered_MessageBox(Me)
            If (dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' colorBG is the background passed to each Draw_GL.Configure call in the file
                ' readers, so later redraws use the new colour.
                colorBG = dlgColor.Color
                myInvoke(btnBackgroundColor, Sub() btnBackgroundColor.BackColor = colorBG)
            End If
        End Using

    End Sub

    ' Update the the colour of the selected point array
    Private Sub btnPointColor_Click(sender As Object, e As EventArgs) Handles btnPointColor.Click
        Using New Centered_MessageBox(Me)

            If (dlgColor.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                Dim pointColor As Color = dlgColor.Color()

                myInvoke(btnPointColor, Sub()
                                            btnPointColor.BackColor = pointColor
                                        End Sub)

            End If
        End Using


    End Sub

    ''' <summary>
    ''' Runs on every timer tick, so its work repeats continually; the colour changes are guarded so
    ''' they are applied only when the state changes.
    ''' </summary>
    Private Sub updateTimer_Tick(sender As Object, e As EventArgs) Handles updateTimer.Tick

        ' DRO
        LabelXAxis.Text = "X: " + fn(UC.GetXpos(), 4)
        LabelYAxis.Text = "Y: " + fn(UC.GetYpos(), 4)
        LabelZAxis.Text = "Z: " + fn(UC.GetZpos(), 4)

        ' G68/69 label
        Dim curG68 As Integer = (UC.Getactualmodalcode(17) = 68)
        If curG68 <> lastG68 Then
            If (UC.Getactualmodalcode(17) = 68) Then
                'G68 active, turn on color
                LabelXAxis.ForeColor = System.Drawing.Color.Red
                LabelYAxis.ForeColor = System.Drawing.Color.Red
            Else
                'G68 is not active, turn back to black
                LabelXAxis.ForeColor = System.Drawing.Color.Black
                LabelYAxis.ForeColor = System.Drawing.Color.Black
                LabelZAxis.ForeColor = System.Drawing.Color.Black
            End If
        End If
        lastG68 = curG68

        ' e-stop
        Dim estopCondition As Boolean = UC.GetLED(25)
        If estopCondition Then
            ' start e-stop condition flash timer if previously not in e-stop
            If Not lastEstopCond Then
                ' The stopwatch restarts only on entering e-stop, so the flash phase starts from
                ' zero each time.
                estopFlashTimer.Restart()
            End If
            ' determine flash color based on e-stop flash interval
            Dim c As Color = If(((estopFlashTimer.ElapsedMilliseconds \ ESTOP_FLASH_MS) Mod 2) = 0, Color.DarkSalmon, Color.Yellow)
            If btnEStop.BackColor <> c Then
                btnEStop.BackColor = c
            End If
        ElseIf estopCondition <> lastEstopCond Then
            btnEStop.BackColor = Color.LightGreen
        End If
        lastEstopCond = estopCondition


        ' Any exception from the layer update is swallowed, so the tick finishes and the next one
        ' tries again.
        Try
            If MainForm.dxfdoc IsNot Nothing Then 'Load the GUI for the work layer

                ' The entity count is refreshed only when a layer name is selected and the layer
                ' grid has rows.
                If frmview_comboxLayer.Text <> "" Then
                    If dgvLayers.Rows.Count <> 0 Then
                        dgvLayers_UpdateEntCount(frmview_comboxLayer.Text)
                    End If

                End If
            End If
        Catch ex As Exception
            'oops
        End Try
    End Sub

    Private Sub velocityTestButton_Click(sender As Object, e As EventArgs) Handles velocityTestButton.Click
        ' The same sender and arguments are passed on to the main form's run/stop handler.
        MainForm.btnRunStop_Click(sender, e)
    End Sub

    ''' <summary>
    ''' All four VAO lists are emptied and any open DXF is closed; the global min/max box is not
    ''' reset here.
    ''' </summary>
    Private Sub ClostItemsClearViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClostItemsClearViewToolStripMenuItem.Click

        If perimeterVAOList IsNot Nothing AndAlso perimeterVAOList.Count <> 0 Then
            perimeterVAOList.Clear()
        End If

        If gridVAOList IsNot Nothing AndAlso gridVAOList.Count <> 0 Then
            gridVAOList.Clear()
        End If

        If pcloudVAOList IsNot Nothing AndAlso pcloudVAOList.Count <> 0 Then
            pcloudVAOList.Clear()
        End If

        If modelVAOList IsNot Nothing AndAlso modelVAOList.Count <> 0 Then
            modelVAOList.Clear()
        End If

        If MainForm.dxfdoc IsNot Nothing Then
            MainForm.closeDXF()
        End If

    End Sub

#End Region

#Region "Toolstrip buttons"

    ''' <summary>
    ''' The checked state of the toolstrip button drives TopMost, and the icon is swapped to match.
    ''' </summary>
    Private Sub tsbPinTopmost_Click(sender As Object, e As EventArgs) Handles tsbPinTopmost.Click
        If tsbPinTopmost.Checked = True Then
            Me.TopMost = True
            Try
                ' The icon is read from disk on every click. A failed read is shown in full to the
                ' user. GetFullPath gives the path in the system's own form, as Mono hands the
                ' name to GDI+ unmapped.
                tsbPinTopmost.Image = Drawing.Image.FromFile(IO.Path.GetFullPath(Paths.imagefolder + "icons\pinned.png"))
            Catch ex As Exception
                RalteNiaMsgBox.Show(ex.ToString)
            End Try
        Else
            Me.TopMost = False
            Try
                tsbPinTopmost.Image = Drawing.Image.FromFile(IO.Path.GetFullPath(Paths.imagefolder + "icons\unpinned.png"))
            Catch ex As Exception
                RalteNiaMsgBox.Show(ex.ToString)
            End Try
        End If
    End Sub

#End Region

#Region "Render Points"

    ''' <summary>
    ''' The six locals start at zero, so the resulting box always contains the origin. Example: with
    ''' a span of 200 and the tool at X = 150, X becomes -100..150.
    ''' </summary>
    Public Sub ToolGridPosExtentsCheck()
        Dim objectMinPosX As Single
        Dim objectMaxPosX As Single
        Dim objectMinPosY As Single
        Dim objectMaxPosY As Single
        Dim objectMinPosZ As Single
        Dim objectMaxPosZ As Single

        ' Each position is read twice, once to compare and once to assign. If a read throws, the
        ' remaining axes keep their earlier values and the grid span still sizes the box.
        Try
            If UC.GetXpos() < objectMinPosX Then
                objectMinPosX = UC.GetXpos()
            End If

            If UC.GetYpos() < objectMinPosY Then
                objectMinPosY = UC.GetYpos()
            End If

            If UC.GetZpos() < objectMinPosZ Then
                objectMinPosZ = UC.GetZpos()
            End If

            If UC.GetXpos() > objectMaxPosX Then
                objectMaxPosX = UC.GetXpos()
            End If

            If UC.GetYpos() > objectMaxPosY Then
                objectMaxPosY = UC.GetYpos()
            End If

            If UC.GetZpos() > objectMaxPosZ Then
                objectMaxPosZ = UC.GetZpos()
            End If
        Catch ex As Exception
            'NOT HOME, OK DON'T USE UGS POSITION FOR GRID SIZE'S
        End Try

        Try
            ' Half the grid span widens the box symmetrically around the origin. The Decimal
            ' results are narrowed to Single on assignment.
            If -1 * nudGridSpan.Value / 2 < objectMinPosX Then
                objectMinPosX = -1 * nudGridSpan.Value / 2
            End If

            If -1 * nudGridSpan.Value / 2 < objectMinPosY Then
                objectMinPosY = -1 * nudGridSpan.Value / 2
            End If

            If -1 * nudGridSpan.Value / 2 < objectMinPosZ Then
                objectMinPosZ = -1 * nudGridSpan.Value / 2
            End If

            If nudGridSpan.Value / 2 > objectMaxPosX Then
                objectMaxPosX = nudGridSpan.Value / 2
            End If

            If nudGridSpan.Value / 2 > objectMaxPosY Then
                objectMaxPosY = nudGridSpan.Value / 2
            End If

            If nudGridSpan.Value / 2 > objectMaxPosZ Then
                objectMaxPosZ = nudGridSpan.Value / 2
            End If
        Catch ex As Exception
            'This straight up should not fail but it does.
        End Try

        ' Unlike the file readers, this merge also includes Z.
        Try
            If objectMinPosX < GlobalminPos.x Then
                GlobalminPos.x = objectMinPosX
            End If

            If objectMaxPosX > GlobalmaxPos.x Then

                GlobalmaxPos.x = objectMaxPosX
            End If

            If objectMinPosY < GlobalminPos.y Then
                GlobalminPos.y = objectMinPosY
            End If

            If objectMaxPosY > GlobalmaxPos.y Then
                GlobalmaxPos.y = objectMaxPosY
            End If

            If objectMinPosZ < GlobalminPos.z Then
                GlobalminPos.z = objectMinPosZ
            End If

            If objectMaxPosZ > GlobalmaxPos.z Then
                GlobalmaxPos.z = objectMaxPosZ
            End If
        Catch ex As Exception
            'well damn
        End Try

    End Sub

    ''' <summary>
    ''' The box is set to an inverted range, so the first value merged on each axis always replaces
    ''' both ends. If nothing is merged, the bounds stay infinite.
    ''' </summary>
    Private Sub resetGlobalMinMax()
        GlobalmaxPos.x = Single.NegativeInfinity
        GlobalmaxPos.y = Single.NegativeInfinity
        GlobalmaxPos.z = Single.NegativeInfinity

        GlobalminPos.x = Single.PositiveInfinity
        GlobalminPos.y = Single.PositiveInfinity
        GlobalminPos.z = Single.PositiveInfinity
    End Sub

    ''' <summary>
    ''' The count is an Object, so the additions are late-bound. A Nothing document throws on the
    ''' first collection access and returns 0. A failure partway through returns the partial sum.
    ''' </summary>
    Private Function DXFEntityCount(dxfdoc As netDxf.DxfDocument) As Object
        Dim entcount As Object = 0
        Try
            entcount += dxfdoc.Arcs.Count
            entcount += dxfdoc.Circles.Count
            entcount += dxfdoc.Lines.Count
            entcount += dxfdoc.Points.Count
            entcount += dxfdoc.Polylines.Count
        Catch ex As Exception
            'WHOOPs
        End Try


        Return entcount

    End Function

    Private Sub FitExtents()
        ' The reset must come first; otherwise extents from earlier loads or fits would stay in
        ' the box. It also drops any file extents merged by the readers.
        resetGlobalMinMax()

        ' A missing document or one with no arcs, circles, lines, points or polylines falls back
        ' to the tool position and grid span.
        If DXFEntityCount(MainForm.dxfdoc) = 0 Then
            ToolGridPosExtentsCheck()
        Else
            dxfExtentsCheck(MainForm.dxfdoc)
        End If

        ' The Single bounds are widened to Double before being passed to the view fit.
        Dim maxX As Double = GlobalmaxPos.x
        Dim maxY As Double = GlobalmaxPos.y
        Dim maxZ As Double = GlobalmaxPos.z

        Dim minX As Double = GlobalminPos.x
        Dim minY As Double = GlobalminPos.y
        Dim minZ As Double = GlobalminPos.z

        FitViewToWorldBounds(minX, minY, minZ, maxX, maxY, maxZ)
    End Sub

    Private Sub tsbFit_Click(sender As Object, e As EventArgs) Handles tsbFit.Click
        ' The toolbar Fit button runs the same path as FitExtents.
        FitExtents()
    End Sub

#End Region

End Class
End Namespace
