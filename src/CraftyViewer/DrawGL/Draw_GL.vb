' Draws the viewer's OpenGL scene aids and cached geometry with the fixed-function pipeline.
' Configure sets the viewport, an orthographic box and the depth, blend and smoothing state.
' RotPanScaleWCS then adds the orbiter's pan, rotation and scale to the modelview matrix, and the
' immediate-mode helpers draw axes, grids, circles, arcs and cones in that space. The VAO_*
' classes hold packed xyz float arrays, with optional rgb arrays, and upload them lazily into GL
' buffer objects; most of them upload again only when a new array instance is assigned. Configure
' and RotPanScaleWCS leave their matrices in place for the frame, while DrawGrid, DrawWindowDot
' and most VAO Draw methods push and pop around their own transforms.
Imports OpenTK
Imports OpenTK.Graphics
Imports OpenTK.Graphics.OpenGL
Imports System.Drawing
Imports Magnet_Configuration
Imports System.Math

Namespace CraftyViewer.DrawGL
    Public Module Draw_GL
        ''' <summary>
        ''' Preferred pivot-dot diameter in pixels. DrawOrbitPivotMarker clamps it to 2–40 when
        ''' drawing, so 8 draws as 8, 0 as 2 and 100 as 40.
        ''' </summary>
        Public OrbitPivotMarkerSize As Single = 8F
        ''' <summary>
        ''' Fill colour of the pivot dot. An empty or fully transparent colour falls back to yellow
        ''' at draw time.
        ''' </summary>
        Public OrbitPivotMarkerColor As System.Drawing.Color = System.Drawing.Color.Yellow

        ''' <summary>
        ''' Backing fields for the Grid, WCS and Tool flags; the properties store and return them
        ''' with no checks or side effects.
        ''' </summary>
        Private GridValue As Boolean
        Public Property Grid As Boolean
            Get
                Return GridValue
            End Get
            Set(ByVal value As Boolean)
                GridValue = value
            End Set
        End Property

        Private WCSValue As Boolean
        Public Property WCS As Boolean
            Get
                Return WCSValue
            End Get
            Set(ByVal value As Boolean)
                WCSValue = value
            End Set
        End Property

        Private ToolValue As Boolean
        Public Property Tool As Boolean
            Get
                Return ToolValue
            End Get
            Set(ByVal value As Boolean)
                ToolValue = value
            End Set
        End Property

        ''' <summary>
        ''' Chooses where Configure puts the ortho origin: CENTER at the middle of the control,
        ''' BLEFT at its bottom-left corner.
        ''' </summary>
        Enum Ortho_Mode
            CENTER
            BLEFT
        End Enum

        ''' <summary>
        ''' Prepares per-frame GL state for the control and must run before RotPanScaleWCS or any
        ''' drawing, because it resets the modelview matrix to identity. The orthographic box is
        ''' multiplied onto the modelview matrix, not the projection matrix. WorldToWindow handles
        ''' this by combining both matrices.
        ''' </summary>
        Sub Configure(ByVal refGLControl As OpenTK.GLControl, ByVal ortho As Ortho_Mode, ByVal color As Color)
            GL.ClearColor(color)
            ' Turning VSync off lets buffer swaps happen without waiting for the display refresh.
            refGLControl.VSync = False
            GL.Clear(ClearBufferMask.ColorBufferBit)

            GL.Enable(EnableCap.Blend)

            GL.ClearColor(color)

            ' Ortho below applies to whichever matrix is current, so selecting and clearing
            ' modelview here makes the box the first transform of the frame.
            GL.MatrixMode(MatrixMode.Modelview)
            GL.LoadIdentity()

            ' The viewport matches the control's pixel size, so one ortho unit equals one pixel
            ' before the orbiter's scale.
            GL.Viewport(refGLControl.Size)

            ' For an 800×600 control, CENTER gives x −400…400 and y −300…300, and BLEFT gives x
            ' 0…800 and y 0…600. Depth is −20000…20000 in both modes, so geometry outside that
            ' range along the view axis is clipped.
            If ortho = Ortho_Mode.CENTER Then
                GL.Ortho(-refGLControl.Width / 2, refGLControl.Width / 2, -refGLControl.Height / 2, refGLControl.Height / 2, -20000, 20000)
            Else
                GL.Ortho(0, refGLControl.Width, 0, refGLControl.Height, -20000, 20000)
            End If

            ' Clearing depth together with colour starts each frame with an empty depth buffer.
            GL.Clear(ClearBufferMask.ColorBufferBit Or ClearBufferMask.DepthBufferBit)

            ' ClearDepth only affects later clears. Lequal lets a fragment at the same depth as an
            ' earlier one pass, so shapes overdrawn at equal depth still appear.
            GL.ClearDepth(1.0F)
            GL.Enable(EnableCap.DepthTest)
            GL.DepthFunc(DepthFunction.Lequal)

            GL.Hint(HintTarget.PerspectiveCorrectionHint, HintMode.Nicest)

            ' The smoothing hints ask for antialiased lines and polygon edges; the blending
            ' enabled above lets those edge fragments mix with what is behind them.
            GL.Enable(EnableCap.LineSmooth)
            GL.Hint(HintTarget.LineSmoothHint, HintMode.Nicest)

            GL.Enable(EnableCap.PolygonSmooth)
            GL.Hint(HintTarget.PolygonSmoothHint, HintMode.Nicest)

        End Sub

        ''' <summary>
        ''' Applies the orbiter's view after Configure: screen = Pan + Rotation·(scale·(p − (x, y, z))),
        ''' the mapping Orbiter.SetPivotFromScreen inverts, and marks the pivot while orbiting.
        ''' Only the mill layout (XY plane facing the viewer) exists, so mode changes nothing.
        ''' </summary>
        Sub RotPanScaleWCS(ByVal refGLControl As OpenTK.GLControl, ByVal refOrb As CraftyViewer.Mouse_Orbit.Orbiter, ByVal mode As String, ByVal x As Single, ByVal y As Single, ByVal z As Single)
            ' GL calls compose in reverse. A vertex p is first offset by (−x, −y, −z), then
            ' scaled, rotated and finally panned.
            Dim s As Double = CDbl(refOrb.scaleVal)
            GL.MatrixMode(MatrixMode.Modelview)
            ' Pan is applied in the untransformed ortho space, so PanX and PanY are in pixels
            ' whatever the zoom.
            GL.Translate(CDbl(refOrb.PanX), CDbl(refOrb.PanY), 0.0)
            ' The identity orientation has angle 0 and a zero axis, which GL.Rotate must not get.
            If refOrb.orbitStr.angle <> 0 Then GL.Rotate(refOrb.orbitStr.angle, refOrb.orbitStr.ox, refOrb.orbitStr.oy, refOrb.orbitStr.oz)
            ' The scale is uniform, so aspect ratio is kept; scaleVal 2 doubles every distance
            ' from the offset origin.
            GL.Scale(s, s, s)
            ' The pivot is in the space SetPivotFromScreen works in, before the offset.
            DrawOrbitPivotMarker(refOrb)
            ' This translate is issued last, so it applies first to vertices. Because scale and
            ' rotation keep the origin fixed, the point (x, y, z) lands exactly at the pan
            ' position on screen.
            GL.Translate(-x, -y, -z)
        End Sub

        ''' <summary>
        ''' Draws the orbit pivot as a screen-space dot, but only while orbiting is enabled. It
        ''' projects the pivot through the current matrices, so it must be called while the
        ''' modelview matrix holds exactly the transforms the pivot coordinates belong to.
        ''' </summary>
        Private Sub DrawOrbitPivotMarker(ByVal refOrb As CraftyViewer.Mouse_Orbit.Orbiter)
            If Not refOrb.enableOrbit Then Exit Sub
            Dim pivotWin As PointF
            If WorldToWindow(New Vector3(refOrb.PivotX, refOrb.PivotY, refOrb.PivotZ), pivotWin) Then
                ' The clamp keeps the dot between 2 and 40 pixels whatever OrbitPivotMarkerSize
                ' holds.
                Dim diameter As Single = Math.Max(2.0F, Math.Min(40.0F, OrbitPivotMarkerSize))
                Dim fill As Color = OrbitPivotMarkerColor
                If fill.IsEmpty OrElse fill.A = 0 Then fill = Color.Yellow
                ' A black dot 3 px wider is drawn first and the fill on top, leaving a 1.5 px dark
                ' ring that sets the marker off from any background.
                DrawWindowDot(pivotWin, Color.Black, diameter + 3.0F)
                DrawWindowDot(pivotWin, fill, diameter)
            End If
        End Sub

        ''' <summary>
        ''' Projects a point to window pixels by hand, using the current modelview, projection and
        ''' viewport. y is measured downward from the top edge to match DrawWindowDot. It returns
        ''' False only when clip w is zero; points outside the view still return True, with
        ''' coordinates beyond the viewport.
        ''' </summary>
        Private Function WorldToWindow(ByVal p As Vector3, ByRef win As PointF) As Boolean
            Dim modelMatrix(15) As Double
            Dim projMatrix(15) As Double
            Dim viewport(3) As Integer
            GL.GetDouble(GetPName.ModelviewMatrix, modelMatrix)
            GL.GetDouble(GetPName.ProjectionMatrix, projMatrix)
            GL.GetInteger(GetPName.Viewport, viewport)

            ' GL returns matrices column-major, so row r, column c is at index c*4 + r. These four
            ' rows give the eye-space point including its w.
            Dim xEye As Double = modelMatrix(0) * p.X + modelMatrix(4) * p.Y + modelMatrix(8) * p.Z + modelMatrix(12)
            Dim yEye As Double = modelMatrix(1) * p.X + modelMatrix(5) * p.Y + modelMatrix(9) * p.Z + modelMatrix(13)
            Dim zEye As Double = modelMatrix(2) * p.X + modelMatrix(6) * p.Y + modelMatrix(10) * p.Z + modelMatrix(14)
            Dim w As Double = modelMatrix(3) * p.X + modelMatrix(7) * p.Y + modelMatrix(11) * p.Z + modelMatrix(15)

            ' Clip z is not computed because only the 2-D window position is needed.
            Dim xClip As Double = projMatrix(0) * xEye + projMatrix(4) * yEye + projMatrix(8) * zEye + projMatrix(12) * w
            Dim yClip As Double = projMatrix(1) * xEye + projMatrix(5) * yEye + projMatrix(9) * zEye + projMatrix(13) * w
            Dim wClip As Double = projMatrix(3) * xEye + projMatrix(7) * yEye + projMatrix(11) * zEye + projMatrix(15) * w

            If wClip = 0 Then Return False

            ' NDC −1…1 maps to 0…width, and y is flipped. With viewport (0, 0, 800, 600), NDC (0,
            ' 0) gives (400, 300) and NDC (1, 1) gives (800, 0), the top-right corner.
            win = New PointF(CSng(((xClip / wClip + 1.0) / 2.0 * viewport(2) + viewport(0))), _
                             CSng((1.0 - (yClip / wClip + 1.0) / 2.0) * viewport(3) + viewport(1)))
            Return True
        End Function

        ''' <summary>
        ''' Draws a filled circle in window pixels. It swaps in a pixel ortho with y growing
        ''' downward and turns off lighting, depth test and polygon smoothing so the dot is solid
        ''' and on top. It then turns depth test and smoothing back on and pops both matrices,
        ''' leaving the caller's transforms as they were.
        ''' </summary>
        Private Sub DrawWindowDot(ByVal center As PointF, ByVal color As Color, ByVal diameterPx As Single)
            Dim viewport(3) As Integer
            GL.GetInteger(GetPName.Viewport, viewport)
            Dim r As Single = diameterPx / 2.0F

            GL.MatrixMode(MatrixMode.Projection)
            GL.PushMatrix()
            GL.LoadIdentity()
            ' Top is 0 and bottom is the viewport height, so y grows downward like WorldToWindow's
            ' output.
            GL.Ortho(0.0, viewport(2), viewport(3), 0.0, -1.0, 1.0)
            GL.MatrixMode(MatrixMode.Modelview)
            GL.PushMatrix()
            GL.LoadIdentity()

            GL.Disable(EnableCap.Lighting)
            GL.Disable(EnableCap.DepthTest)
            ' With polygon smoothing on, the fan's inner triangle edges can blend and show seams
            ' across the solid disc.
            GL.Disable(EnableCap.PolygonSmooth)

            GL.Color3(color)
            GL.Begin(PrimitiveType.TriangleFan)
            GL.Vertex2(center.X, center.Y)
            ' Gives 25 rim vertices in 15° steps; the last repeats the first so the fan closes.
            For i As Integer = 0 To 24
                Dim ang As Double = 2.0 * System.Math.PI * i / 24.0
                GL.Vertex2(center.X + r * CSng(Math.Cos(ang)), center.Y + r * CSng(Math.Sin(ang)))
            Next
            GL.End()

            GL.Enable(EnableCap.PolygonSmooth)
            GL.Enable(EnableCap.DepthTest)

            GL.MatrixMode(MatrixMode.Projection)
            GL.PopMatrix()
            GL.MatrixMode(MatrixMode.Modelview)
            GL.PopMatrix()
        End Sub

        ''' <summary>
        ''' Returns a vector perpendicular to v by crossing v with the coordinate axis on which v
        ''' has the smallest component, which keeps the two far from parallel. For v = (0, 0, 1),
        ''' ties leave the X axis chosen and the result is (0, 1, 0). A zero v gives a zero vector.
        ''' </summary>
        Function Perpendicular(ByVal v As Vector3) As Vector3
            Dim m As Single = Abs(v.X)
            Dim w As Vector3 = New Vector3(1, 0, 0)
            If Abs(v.Y) < m Then
                m = Abs(v.Y)
                w = New Vector3(0, 1, 0)
            End If
            If Abs(v.Z) < m Then w = New Vector3(0, 0, 1)
            Return Vector3.Cross(v, w)
        End Function
        ''' <summary>
        ''' Draws a solid cone with a darker wire outline. The first argument is the base-to-apex
        ''' direction, and the base centre sits height units behind the apex along it. The base
        ''' circle lies in the plane of two vectors perpendicular to that direction, so the radius
        ''' is exact when those vectors are unit length, as they are for the axis-aligned unit
        ''' directions used in this module.
        ''' </summary>
        Sub RenderCone(ByVal baseToApexLength As Vector3, ByVal apexLocation As Vector3, ByVal height As Single, ByVal radius As Single, ByVal slices As Integer)
            ' Example: direction (0, 0, 1), apex (0, 0, 10) and height 2 give a base centre of (0,
            ' 0, 8).
            Dim baseCenter As Vector3 = apexLocation + -(baseToApexLength * height)
            Dim x As Vector3 = Perpendicular(baseToApexLength)
            ' With direction (0, 0, 1), x is (0, 1, 0) and y is (1, 0, 0), so base points run
            ' around the Z axis.
            Dim y As Vector3 = Vector3.Cross(x, baseToApexLength)

            ' One slice in radians; 20 slices give 18°, about 0.314 rad.
            Dim sliceWidth As Single = (360 / slices) * Math.PI / 180
            ' Keeps the original slice count for the outline loops, which need no closing
            ' duplicate.
            Dim policalloc As Integer = slices
            ' One extra base point at 360° repeats the first, so both triangle fans close with no
            ' gap; 20 slices make 21 points.
            slices += 1
            Dim base(slices - 1) As Vector3
            For i As Integer = 0 To base.Length - 1
                Dim angle As Single = sliceWidth * i
                Dim point As Vector3 = baseCenter + ((x * Convert.ToSingle(Math.Cos(angle)) + y * Convert.ToSingle(Math.Sin(angle))) * radius)
                base(i) = point
            Next
            Dim ModelViewMatrix(3) As Single
            ' Despite its name, this array receives the current RGBA colour. It is saved so the
            ' outline can use a darker shade and the fill colour can be restored at the end.
            GL.GetFloat(GetPName.CurrentColor, ModelViewMatrix)

            ' Enable Offset if Required
            GL.Enable(EnableCap.PolygonOffsetFill)
            ' Pushes filled faces slightly back in depth, so the outline lines drawn afterwards
            ' win the depth test instead of flickering against the faces.
            GL.PolygonOffset(1.0F, 1.0F)
            ' Top
            GL.Begin(PrimitiveType.TriangleFan)
            GL.Vertex3(apexLocation)
            For i As Integer = 0 To slices - 1
                GL.Vertex3(base(i))
            Next
            GL.End()
            ' Bottom
            GL.Begin(PrimitiveType.TriangleFan)
            GL.Vertex3(baseCenter)
            ' The base fan runs in reverse order, so its triangles wind opposite to the side fan
            ' and face away from the apex.
            For i As Integer = slices - 1 To 0 Step -1
                GL.Vertex3(base(i))
            Next
            GL.End()

            ' Disable Offset
            GL.Disable(EnableCap.PolygonOffsetFill)

            ' Draw Outline
            Dim lineWidth As Single = GL.GetFloat(GetPName.LineWidth)
            GL.LineWidth(1.5F)
            ' The outline uses 40% of the fill colour; pure red (1, 0, 0) gives (0.4, 0, 0).
            GL.Color3(ModelViewMatrix(0) * 0.4F, ModelViewMatrix(1) * 0.4F, ModelViewMatrix(2) * 0.4F)
            ' Base
            GL.Begin(PrimitiveType.LineLoop)
            For i As Integer = 0 To policalloc - 1
                GL.Vertex3(base(i))
            Next
            GL.End()
            ' Top
            GL.Begin(PrimitiveType.Lines)
            ' Draws one line from the apex to each base point: 20 edges for 20 slices.
            For i As Integer = 0 To policalloc - 1
                GL.Vertex3(apexLocation)
                GL.Vertex3(base(i))
            Next
            GL.End()
            GL.LineWidth(lineWidth)
            ' Restores the caller's fill colour so drawing after the cone is not darkened.
            GL.Color3(ModelViewMatrix(0), ModelViewMatrix(1), ModelViewMatrix(2))
        End Sub

        ''' <summary>
        ''' Draws a filled disc as a triangle fan around the centre in the plane at height z, with
        ''' blending switched on only for this call.
        ''' </summary>
        Public Sub DrawCircleFilled(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal radius As Single, ByVal color As Color)
            GL.Enable(EnableCap.Blend)
            GL.Begin(PrimitiveType.TriangleFan)
            GL.Color3(color)
            GL.Vertex3(x, y, z) 'center

            ' Adds 360 rim vertices, one per loop step, after the centre vertex.
            For degree As Integer = 0 To 359

                GL.Vertex3(x + Math.Cos(degree) * radius, y + Math.Sin(degree) * radius, z)
            Next
            GL.End()
            GL.Disable(EnableCap.Blend)
        End Sub

        ''' <summary>
        ''' Draws a circle outline in the plane z = cz with 361 vertices from 0 to 2π. The last
        ''' vertex coincides with the first, and LineLoop also joins the end back to the start.
        ''' </summary>
        Public Sub DrawCircle(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, ByVal radius As Single, ByVal color As Color)
            Dim theta As Single
            Dim x As Single
            Dim y As Single
            GL.Begin(PrimitiveType.LineLoop)
            GL.Color3(color)
            Dim res As Integer = 360
            For i As Integer = 0 To res
                ' Example with radius 10 and centre (0, 0, 0): i = 90 gives θ ≈ π/2 and the vertex
                ' (0, 10, 0).
                theta = 2.0F * 3.1415926F * CSng(i) / res
                x = radius * Math.Cos(theta)
                y = radius * Math.Sin(theta)
                GL.Vertex3(x + cx, y + cy, cz)
            Next
            GL.End()

        End Sub

        ''' <summary>
        ''' Builds the same 360-step circle as DrawCircle but returns it as start/end pairs for a
        ''' line list instead of drawing. The first iteration only records the starting point; each
        ''' later one adds the previous point and then the new one. Example with radius 10 at the
        ''' origin: the first pair is (10, 0, 0) to about (9.998, 0.175, 0).
        ''' </summary>
        Public Function DrawCircleList(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, ByVal radius As Single, ByVal color As Color) As List(Of CraftyViewer.STL_Tools.Vector3)
            Dim DrawTo As New List(Of CraftyViewer.STL_Tools.Vector3)
            Dim res As Integer = 360
            Dim theta As Single
            Dim tx As Single
            Dim ty As Single
            Dim Start As New CraftyViewer.STL_Tools.Vector3(0.0F, 0.0F, 0.0F)
            For i As Integer = 0 To res
                theta = 2.0F * 3.1415926F * CSng(i) / res
                tx = radius * Math.Cos(theta)
                ty = radius * Math.Sin(theta)
                If i <> 0 Then
                    DrawTo.Add(Start)
                    DrawTo.Add(New CraftyViewer.STL_Tools.Vector3(tx + cx, ty + cy, cz))
                End If
                Start = New CraftyViewer.STL_Tools.Vector3(tx + cx, ty + cy, cz)
            Next i
            ' res is fixed at 360, so the list always has entries when this runs. Appending the
            ' first point again makes 721 entries.
            DrawTo.Add(DrawTo(0))
            Return DrawTo
        End Function

        ''' <summary>
        ''' Returns an arc as start/end pairs like DrawCircleList, with angles given in degrees and
        ''' converted to radians. A positive arc_angle sweeps counter-clockwise from start_angle,
        ''' and a negative one sweeps clockwise.
        ''' </summary>
        Public Function DrawArcList(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, ByVal start_angle As Single, ByVal arc_angle As Single, ByVal radius As Single, ByVal color As Color) As List(Of CraftyViewer.STL_Tools.Vector3)
            Dim DrawTo As New List(Of CraftyViewer.STL_Tools.Vector3)
            Dim Start As New CraftyViewer.STL_Tools.Vector3(0.0F, 0.0F, 0.0F)
            Dim theta As Single
            Dim x As Single
            Dim y As Single
            Dim angle As Single
            start_angle = start_angle * Math.PI / 180
            arc_angle = arc_angle * Math.PI / 180

            Dim num_segments As Integer = 360

            ' Example with start 0 and arc 90: the step is (π/2)/359, about 0.00438 rad or 0.251°.
            Dim step_size As Single = arc_angle / (num_segments - 1)

            x = radius * Math.Cos(start_angle)
            y = radius * Math.Sin(start_angle)

            ' i runs from 0 to 360, giving 361 points and 360 pairs. The first point is only
            ' remembered, as in DrawCircleList.
            For i As Integer = 0 To num_segments
                angle = start_angle + i * step_size
                x = radius * Math.Cos(angle)
                y = radius * Math.Sin(angle)
                If i <> 0 Then
                    DrawTo.Add(Start)
                    DrawTo.Add(New CraftyViewer.STL_Tools.Vector3(x + cx, y + cy, cz))
                End If
                Start = New CraftyViewer.STL_Tools.Vector3(x + cx, y + cy, cz)
            Next
            ' Appends the first point again, as DrawCircleList does, so the list holds 721
            ' entries.
            DrawTo.Add(DrawTo(0))
            Return DrawTo
        End Function

        ''' <summary>
        ''' Draws an arc as one line strip from start_angle toward end_angle, both in degrees. A
        ''' smaller end angle gives a negative step and a clockwise sweep.
        ''' </summary>
        Public Sub DrawArc(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, ByVal start_angle As Single, ByVal end_angle As Single, ByVal radius As Single, ByVal color As Color)
            GL.Begin(PrimitiveType.LineStrip)
            GL.Color3(color)

            Dim theta As Single
            Dim x As Single
            Dim y As Single
            Dim angle As Single

            start_angle = start_angle * Math.PI / 180
            end_angle = end_angle * Math.PI / 180

            Dim num_segments As Integer = 360

            theta = end_angle - start_angle

            Dim step_size As Single = theta / (num_segments - 1)

            ' The start point is computed before the loop because each iteration emits the current
            ' point before computing the next one.
            x = radius * Math.Cos(start_angle)
            y = radius * Math.Sin(start_angle)

            For i As Integer = 0 To num_segments
                GL.Vertex3(x + cx, y + cy, cz)
                angle = start_angle + i * step_size
                x = radius * Math.Cos(angle)
                y = radius * Math.Sin(angle)
            Next
            GL.End()
        End Sub

        ''' <summary>
        ''' Draws a rotary-axis marker. It rotates the current matrix by rotation degrees about X or
        ''' Y, then draws the axis line and an L-shaped indicator tipped with a cone pointing along
        ''' +Z. Afterwards it rotates back by −rotation instead of using push/pop. An axis value
        ''' other than "X" or "Y" skips the rotations and every vertex past the origin.
        ''' </summary>
        Public Sub Draw_RotOrigin(ByVal axis As String, ByVal rotation As Single, ByVal axisColor As Color, ByVal IndicColor As Color, Optional ByVal lineWidth As Single = 2F, Optional ByVal axisSize As Single = 1, Optional ByVal IndicSize As Single = 1)
            If axis = "X" Then
                GL.Rotate(rotation, 1.0F, 0.0F, 0.0F)
            ElseIf axis = "Y" Then
                GL.Rotate(rotation, 0.0F, 1.0F, 0.0F)
            End If

            ' Transparent or Empty means no colour was chosen, so both colours fall back to
            ' yellow.
            If axisColor = Color.Transparent OrElse axisColor = Color.Empty Then axisColor = Color.Yellow
            If IndicColor = Color.Transparent OrElse IndicColor = Color.Empty Then IndicColor = Color.Yellow

            GL.LineWidth(lineWidth)
            ' Vertices pair into segments: the axis from the origin to axisSize, the indicator arm
            ' from the origin to IndicSize on the other in-plane axis, then a short rise of
            ' IndicSize/4 along Z.
            GL.Begin(PrimitiveType.Lines)

            GL.Color3(axisColor)

            GL.Vertex3(0.0F, 0.0F, 0.0F)
            If axis = "X" Then
                GL.Vertex3(axisSize, 0.0F, 0.0F)
            ElseIf axis = "Y" Then
                GL.Vertex3(0.0F, axisSize, 0.0F)
            End If

            GL.Color3(IndicColor)
            GL.Vertex3(0.0F, 0.0F, 0.0F)
            If axis = "X" Then
                GL.Vertex3(0.0F, IndicSize, 0.0F)
                GL.Vertex3(0.0F, IndicSize, 0.0F)
                GL.Vertex3(0.0F, IndicSize, IndicSize / 4)
            ElseIf axis = "Y" Then
                GL.Vertex3(-IndicSize, 0.0F, 0.0F)
                GL.Vertex3(-IndicSize, 0.0F, 0.0F)
                GL.Vertex3(-IndicSize, 0.0F, IndicSize / 4)
            End If

            GL.End()

            GL.Color3(IndicColor)
            If axis = "X" Then
                ' The cone apex sits at the top of the rise. IndicSize 6 puts the apex at (0, 6,
                ' 1.5), with height 1 and radius 0.75, so the base centre is at (0, 6, 0.5).
                RenderCone(New Vector3(0.0F, 0.0F, 1.0F), New Vector3(0.0F, IndicSize, IndicSize / 4), IndicSize / 6, IndicSize / 8, 20)
            ElseIf axis = "Y" Then
                RenderCone(New Vector3(0.0F, 0.0F, 1.0F), New Vector3(-IndicSize, 0.0F, IndicSize / 4), IndicSize / 6, IndicSize / 8, 20)
            End If

            ' Line width is reset to 1, not to the value in effect before the call.
            GL.LineWidth(1.0F)

            ' Undoing the rotation returns the matrix to its state on entry, up to rounding, so
            ' the caller's later drawing keeps its frame.
            If axis = "X" Then
                GL.Rotate(-rotation, 1.0F, 0.0F, 0.0F)
            ElseIf axis = "Y" Then
                GL.Rotate(-rotation, 0.0F, 1.0F, 0.0F)
            End If

        End Sub

        ''' <summary>
        ''' Draws the coordinate axes as red X, green Y and blue Z lines of length size from the
        ''' origin, each with a cone arrowhead of the same colour. LatheMode leaves out the Y line
        ''' and its cone.
        ''' </summary>
        Public Sub Draw_WCS(Optional ByVal lineWidth As Single = 2.0F, Optional ByVal size As Single = 1000.0F, Optional ByVal LatheMode As Boolean = False)
            Dim coneSize As Single = size


            GL.LineWidth(lineWidth)

            GL.Begin(PrimitiveType.Lines)

            GL.Color3(1.0F, 0.0F, 0.0F)
            GL.Vertex3(0.0F, 0.0F, 0.0F)
            GL.Vertex3(size, 0.0F, 0.0F)
            If LatheMode = False Then
                GL.Color3(0.0F, 1.0F, 0.0F)
                GL.Vertex3(0.0F, 0.0F, 0.0F)
                GL.Vertex3(0.0F, size, 0.0F)
            End If

            GL.Color3(0.0F, 0.0F, 1.0F)
            GL.Vertex3(0.0F, 0.0F, 0.0F)
            GL.Vertex3(0.0F, 0.0F, size)
            GL.End()
            ' Draw Arrows
            GL.Color3(1.0F, 0.0F, 0.0F)
            ' With the apex at 1.25·size and a height of size/4, the cone base sits exactly at the
            ' end of the line. For size 1000 the X cone runs from 1000 to 1250, with radius 125.
            RenderCone(New Vector3(1.0F, 0.0F, 0.0F), New Vector3(size * 1.25, 0.0F, 0.0F), coneSize / 4, coneSize / 8, 20)
            If LatheMode = False Then
                GL.Color3(0.0F, 1.0F, 0.0F)
                RenderCone(New Vector3(0.0F, 1.0F, 0.0F), New Vector3(0.0F, size * 1.25, 0.0F), coneSize / 4, coneSize / 8, 20)
            End If
            GL.Color3(0.0F, 0.0F, 1.0F)
            RenderCone(New Vector3(0.0F, 0.0F, 1.0F), New Vector3(0.0F, 0.0F, size * 1.25), coneSize / 4, coneSize / 8, 20)
            ' Line width is set back to 1 afterwards, whatever lineWidth was.
            GL.LineWidth(1.0F)

        End Sub


        ''' <summary>
        ''' Draws the three axis lines with no arrowheads, always 5 px wide.
        ''' </summary>
        Public Sub Draw_Origin(Optional ByVal lineWidth As Single = 2.0F, Optional ByVal size As Single = 1000.0F)

            GL.LineWidth(5.0F)
            GL.Begin(PrimitiveType.Lines)

            GL.Color3(1.0F, 0.0F, 0.0F)
            GL.Vertex3(0.0F, 0.0F, 0.0F)
            GL.Vertex3(size, 0.0F, 0.0F)

            GL.Color3(0.0F, 1.0F, 0.0F)
            GL.Vertex3(0.0F, 0.0F, 0.0F)
            GL.Vertex3(0.0F, size, 0.0F)

            GL.Color3(0.0F, 0.0F, 1.0F)
            GL.Vertex3(0.0F, 0.0F, 0.0F)
            GL.Vertex3(0.0F, 0.0F, size)
            GL.End()

        End Sub

        ''' <summary>
        ''' Draws a square line grid with sides of grid_size in the XY plane, or in the XZ plane in
        ''' LatheMode with Y used as the Z position. The grid is centred on (X, Y) snapped to the
        ''' nearest multiple of cell_size, so lines stay on fixed world positions as the centre
        ''' moves.
        ''' </summary>
        Public Sub DrawGrid(ByVal color As Color, ByVal X As Single, ByVal Y As Single, Optional ByVal cell_size As Single = 16.0F, Optional ByVal grid_size As Single = 256.0F, Optional ByVal LatheMode As Boolean = False)
            ' A zero cell size would divide by zero below, so it is replaced by 0.1.
            If cell_size = 0 Then cell_size = 0.1
            ' Example with cell size 16: X = 37 gives round(2.3125)·16 = 32.
            Dim Xnd As Single = Math.Round(X / cell_size) * cell_size
            Dim Ynd As Single = Math.Round(Y / cell_size) * cell_size
            ' With the defaults, 256/16 gives 16 cells, so the loop draws 17 lines each way from 0
            ' to 256 after the shift.
            Dim numc As Single = (grid_size) / cell_size

            ' Push and pop keep the centring translation out of later drawing.
            GL.PushMatrix()
            If LatheMode = False Then
                GL.Translate(Xnd - (grid_size / 2), Ynd - (grid_size / 2), 0)
            Else
                GL.Translate(Xnd - (grid_size / 2), 0, Ynd - (grid_size / 2))
            End If


            GL.Color3(color)
            GL.LineWidth(0.5F)
            GL.Begin(PrimitiveType.Lines)
            Dim k As Integer
            If LatheMode = False Then
                ' Each step emits two segments at offset pos, one parallel to each in-plane axis.
                For k = 0 To (numc + 1) - 1
                    Dim pos As Single = k * cell_size
                    GL.Vertex3(pos, 0.0F, 0.0F)
                    GL.Vertex3(pos, grid_size, 0.0F)
                    GL.Vertex3(0.0F, pos, 0.0F)
                    GL.Vertex3(grid_size, pos, 0.0F)
                Next

            Else
                For k = 0 To (numc + 1) - 1
                    Dim pos As Single = k * cell_size
                    GL.Vertex3(pos, 0.0F, 0.0F)
                    GL.Vertex3(pos, 0.0F, grid_size)
                    GL.Vertex3(0.0F, 0.0F, pos)
                    GL.Vertex3(grid_size, 0.0F, pos)
                Next
            End If
            GL.End()

            GL.PopMatrix()
        End Sub

        ''' <summary>
        ''' Draws a fixed reference grid from −10 to 10 in the XY plane. It has 21 pink lines
        ''' parallel to X and 21 green lines parallel to Y, one unit apart.
        ''' </summary>
        Public Sub DrawGridColored()
            Dim low As Integer = -10
            Dim upp As Integer = 10

            GL.Begin(PrimitiveType.Lines)
            For i As Single = low To upp Step 1
                GL.Color3(Color.LightPink)
                GL.Vertex3(low, i, 0)
                GL.Vertex3(upp, i, 0)
                GL.Color3(Color.LightGreen)
                GL.Vertex3(i, low, 0)
                GL.Vertex3(i, upp, 0)
            Next

            GL.End()
        End Sub

        ''' <summary>
        ''' Draws a span × span grid centred on (xpos, ypos) with a line every increment. Vertical
        ''' lines use ycolor and horizontal lines use xcolor, falling back to light green and light
        ''' pink when a colour is Transparent or Empty. Example: span 100, increment 10 and centre
        ''' (0, 0) give positions −50…50 and 11 lines each way.
        ''' </summary>
        Public Sub DrawGridColored(ByVal xpos As Single, ByVal ypos As Single, ByVal span As Single, ByVal increment As Single, ByVal xcolor As Color, ByVal ycolor As Color, Optional ByVal lineWidth As Single = 1.0F)

            Dim xSt As Single = (-span / 2) + xpos
            Dim xEnd As Single = (span / 2) + xpos

            Dim ySt As Single = (-span / 2) + ypos
            Dim yEnd As Single = (span / 2) + ypos
            ' This first GetError clears any pending error, so the next one reports only the
            ' result of LineWidth, for example a width the driver rejects.
            GL.GetError()
            GL.LineWidth(lineWidth)
            Dim eror As ErrorCode = GL.GetError()

            GL.Begin(PrimitiveType.Lines)
            Dim pos As Single = xSt
            If xcolor = Color.Transparent OrElse xcolor = Color.Empty Then xcolor = Color.LightPink
            If ycolor = Color.Transparent OrElse ycolor = Color.Empty Then ycolor = Color.LightGreen
            ' An exception inside the loops is caught before GL.End below, so End still runs after
            ' Begin.
            Try

                While pos <= xEnd
                    GL.Color3(ycolor)
                    GL.Vertex3(pos, ySt, 0)
                    GL.Vertex3(pos, yEnd, 0)
                    pos += increment
                End While

                pos = ySt
                While pos <= yEnd
                    GL.Color3(xcolor)
                    GL.Vertex3(xSt, pos, 0)
                    GL.Vertex3(xEnd, pos, 0)
                    pos += increment
                End While
            Catch ex As Exception

            End Try
            GL.End()
            eror = GL.GetError()

        End Sub

        ''' <summary>
        ''' Holds a triangle mesh as packed xyz floats with optional per-vertex rgb, uploaded to two
        ''' GL buffers on the first Draw. It uploads again only when a different array instance is
        ''' assigned, so changes written into the same array in place are not picked up. Draw needs
        ''' a current GL context.
        ''' </summary>
        Class VAO_TRIANGLES
            Public Property color() As System.Drawing.Color = Color.Red
            ''' <summary>
            ''' Per-axis scale applied inside Draw's push/pop; it must hold at least three elements.
            ''' </summary>
            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            ''' <summary>
            ''' Three floats per vertex, nine per triangle; 18 floats draw two triangles.
            ''' </summary>
            Public Property parameterArray() As Single()
            Public Property normalArray() As Single()
            ''' <summary>
            ''' Three floats per vertex, each in 0…1. Nothing or an empty array means the single
            ''' color property is used instead.
            ''' </summary>
            Public Property colorArray() As Single()
            ' Lazily-created GL buffer handles for the VBO path.
            Private mVertexBuffer As Integer = 0
            Private mColorBuffer As Integer = 0
            ''' <summary>
            ''' The last uploaded arrays. They are compared by identity to decide whether to upload
            ''' again.
            ''' </summary>
            Private mUploadedParameterArray As Single() = Nothing
            Private mUploadedColorArray As Single() = Nothing
            ''' <summary>
            ''' Holds the number of floats uploaded, not vertices; Draw divides it by three.
            ''' </summary>
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(1) {}
                    GL.GenBuffers(2, buffers)
                    mVertexBuffer = buffers(0)
                    mColorBuffer = buffers(1)
                End If

                ' While parameterArray is still Nothing it matches the initial Nothing here, so
                ' nothing is uploaded and Draw renders zero vertices.
                If Not Object.ReferenceEquals(parameterArray, mUploadedParameterArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    ' BufferData takes a size in bytes, four per Single.
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(parameterArray.Length * 4), parameterArray, BufferUsageHint.StaticDraw)
                    mUploadedParameterArray = DirectCast(parameterArray, Single())
                    mUploadedVertexCount = parameterArray.Length
                End If

                If Not Object.ReferenceEquals(colorArray, mUploadedColorArray) Then
                    ' An empty colour array is recorded as handled but not sent, and Draw then
                    ' falls back to the flat colour.
                    If colorArray IsNot Nothing AndAlso colorArray.Length > 0 Then
                        GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                        GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(colorArray.Length * 4), colorArray, BufferUsageHint.StaticDraw)
                    End If
                    mUploadedColorArray = DirectCast(colorArray, Single())
                End If

                ' Unbinding leaves no array buffer bound, so later client-memory vertex pointers
                ' elsewhere are not read as buffer offsets.
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub

            ''' <summary>
            ''' With surface set to True, draws filled triangles; with False, draws each vertex as a
            ''' point. Both read the same vertex buffer.
            ''' </summary>
            Public Sub Draw(ByVal surface As Boolean)
                EnsureUploaded()

                GL.PushMatrix()
                GL.Scale(scale(0), scale(1), scale(2))
                GL.EnableClientState(ArrayCap.VertexArray)

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                ' Stride 0 means tightly packed xyz. The pointer is an offset into the bound
                ' buffer and keeps referring to that buffer after the unbind below.
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)

                Dim hasColorArray As Boolean = colorArray IsNot Nothing AndAlso colorArray.Length <> 0
                If hasColorArray Then
                    GL.EnableClientState(ArrayCap.ColorArray)
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                    GL.ColorPointer(3, ColorPointerType.Float, 0, IntPtr.Zero)
                Else
                    ' Colour bytes are scaled to 0…1 for Color3; red 255 becomes 1.0.
                    GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)

                If surface = True Then
                    ' Ten floats would give Convert.ToInt32(3.33) = 3 vertices, so a trailing
                    ' partial vertex is dropped.
                    GL.DrawArrays(PrimitiveType.Triangles, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                Else
                    GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                End If

                If hasColorArray Then
                    GL.DisableClientState(ArrayCap.ColorArray)
                End If

                GL.DisableClientState(ArrayCap.VertexArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' Draws a polyline from one buffer: a line strip through all vertices in order in color,
        ''' then, when ShowPts is set, the same vertices as points in Ptcolor. Uploads follow the
        ''' same identity rule as VAO_TRIANGLES.
        ''' </summary>
        Class VAO_PERIMETER
            Public Property color() As System.Drawing.Color = Color.Blue
            Public Property Ptcolor() As System.Drawing.Color = Color.Blue

            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            Public Property vertexArray() As Single()

            Private mVertexBuffer As Integer = 0
            Private mUploadedVertexArray As Single() = Nothing
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(0) {}
                    GL.GenBuffers(1, buffers)
                    mVertexBuffer = buffers(0)
                End If

                If Not Object.ReferenceEquals(vertexArray, mUploadedVertexArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(vertexArray.Length * 4), vertexArray, BufferUsageHint.StaticDraw)
                    mUploadedVertexArray = DirectCast(vertexArray, Single())
                    mUploadedVertexCount = vertexArray.Length
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub

            Public Sub Draw(Optional ByVal ShowPts As Boolean = True, Optional ByVal PtSize As Single = 1.0F)
                EnsureUploaded()

                GL.PushMatrix()
                GL.Scale(scale(0), scale(1), scale(2))
                GL.EnableClientState(ArrayCap.VertexArray)

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)

                GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)
                ' The point size set before the strip only matters for the optional points pass.
                GL.PointSize(PtSize)
                ' A strip of n vertices draws n − 1 connected segments; 12 floats give 4 vertices
                ' and 3 segments.
                GL.DrawArrays(PrimitiveType.LineStrip, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                If ShowPts = True Then
                    GL.Color3(Ptcolor.R / 255.0, Ptcolor.G / 255.0, Ptcolor.B / 255.0)
                    GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                End If

                GL.DisableClientState(ArrayCap.VertexArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' Draws a vertex buffer as points in one colour, optionally rotated by rotation degrees
        ''' about X or Y. Any other axis value skips the rotation.
        ''' </summary>
        Class VAO_GRID
            Public Property color() As System.Drawing.Color = Color.Green
            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            Public Property vertexArray() As Single()
            Public Property rotation() As Double = 0.0F
            Public Property axis() As String = "X"

            Private mVertexBuffer As Integer = 0
            Private mUploadedVertexArray As Single() = Nothing
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(0) {}
                    GL.GenBuffers(1, buffers)
                    mVertexBuffer = buffers(0)
                End If

                If Not Object.ReferenceEquals(vertexArray, mUploadedVertexArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(vertexArray.Length * 4), vertexArray, BufferUsageHint.StaticDraw)
                    mUploadedVertexArray = DirectCast(vertexArray, Single())
                    mUploadedVertexCount = vertexArray.Length
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub
            Public Sub Draw(Optional ByVal PtSize As Single = 1.0F)
                EnsureUploaded()

                GL.PushMatrix()
                ' Scale is issued before the rotation, so vertices are rotated first and then
                ' scaled.
                GL.Scale(scale(0), scale(1), scale(2))
                If axis = "X" Then
                    GL.Rotate(rotation, 1.0, 0.0, 0.0)
                ElseIf axis = "Y" Then
                    GL.Rotate(rotation, 0.0, 1.0, 0.0)
                End If
                GL.EnableClientState(ArrayCap.VertexArray)

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)

                GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)

                GL.PointSize(PtSize)
                GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                GL.DisableClientState(ArrayCap.VertexArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' Draws a point cloud with a visibility switch. Setting surface to True joins the points
        ''' in array order with a line strip instead of drawing them as points.
        ''' </summary>
        Class VAO_PCLOUD
            Public Property color() As System.Drawing.Color = Color.White
            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            Public Property vertexArray() As Single()
            Public Property colorArray() As Single()
            Public Property visible() As Boolean = True
            Public Property rotation() As Double = 0.0F
            Public Property axis() As String = "X"

            Private mVertexBuffer As Integer = 0
            Private mUploadedVertexArray As Single() = Nothing
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(0) {}
                    GL.GenBuffers(1, buffers)
                    mVertexBuffer = buffers(0)
                End If

                If Not Object.ReferenceEquals(vertexArray, mUploadedVertexArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(vertexArray.Length * 4), vertexArray, BufferUsageHint.StaticDraw)
                    mUploadedVertexArray = DirectCast(vertexArray, Single())
                    mUploadedVertexCount = vertexArray.Length
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub

            Public Sub Draw(Optional ByVal PtSize As Single = 1.0F, Optional ByVal surface As Boolean = False)
                ' A hidden cloud returns before any upload, so its buffer is created only when the
                ' cloud is first drawn visible.
                If visible = False Then Exit Sub
                EnsureUploaded()

                GL.PushMatrix()
                GL.Scale(scale(0), scale(1), scale(2))
                If axis = "X" Then
                    GL.Rotate(rotation, 1.0, 0.0, 0.0)
                ElseIf axis = "Y" Then
                    GL.Rotate(rotation, 0.0, 1.0, 0.0)
                End If
                GL.EnableClientState(ArrayCap.VertexArray)

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)

                GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)
                If surface = True Then
                    GL.DrawArrays(PrimitiveType.LineStrip, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                Else
                    GL.PointSize(PtSize)
                    GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                End If
                GL.DisableClientState(ArrayCap.VertexArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' Uses the same buffer handling and axis rotation as VAO_GRID and draws the vertices as
        ''' points, DodgerBlue by default.
        ''' </summary>
        Class VAO_HMap
            Public Property color() As System.Drawing.Color = Color.DodgerBlue
            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            Public Property vertexArray() As Single()
            Public Property rotation() As Double = 0.0F
            Public Property axis() As String = "X"

            Private mVertexBuffer As Integer = 0
            Private mUploadedVertexArray As Single() = Nothing
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(0) {}
                    GL.GenBuffers(1, buffers)
                    mVertexBuffer = buffers(0)
                End If

                If Not Object.ReferenceEquals(vertexArray, mUploadedVertexArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(vertexArray.Length * 4), vertexArray, BufferUsageHint.StaticDraw)
                    mUploadedVertexArray = DirectCast(vertexArray, Single())
                    mUploadedVertexCount = vertexArray.Length
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub
            Public Sub Draw(Optional ByVal PtSize As Single = 1.0F)
                EnsureUploaded()

                GL.PushMatrix()
                GL.Scale(scale(0), scale(1), scale(2))
                If axis = "X" Then
                    GL.Rotate(rotation, 1.0, 0.0, 0.0)
                ElseIf axis = "Y" Then
                    GL.Rotate(rotation, 0.0, 1.0, 0.0)
                End If
                GL.EnableClientState(ArrayCap.VertexArray)

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)

                GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)
                GL.PointSize(PtSize)
                GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                GL.DisableClientState(ArrayCap.VertexArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' Draws a path as one line strip of width LnSize through the vertices in order. It is
        ''' coloured per vertex when colorArray has entries and in color otherwise, with optional 1
        ''' px points. Draw reads colorArray.Length, so colorArray must be set, even if only to an
        ''' empty array, before the first Draw. An unset Ptcolor draws black.
        ''' </summary>
        Class VAO_GCODE
            Public Property color() As System.Drawing.Color = Color.Blue
            Public Property Ptcolor() As System.Drawing.Color
            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            Public Property vertexArray() As Single()
            Public Property colorArray() As Single()

            Private mVertexBuffer As Integer = 0
            Private mColorBuffer As Integer = 0
            Private mUploadedVertexArray As Single() = Nothing
            Private mUploadedColorArray As Single() = Nothing
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(1) {}
                    GL.GenBuffers(2, buffers)
                    mVertexBuffer = buffers(0)
                    mColorBuffer = buffers(1)
                End If

                If Not Object.ReferenceEquals(vertexArray, mUploadedVertexArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(vertexArray.Length * 4), vertexArray, BufferUsageHint.StaticDraw)
                    mUploadedVertexArray = DirectCast(vertexArray, Single())
                    mUploadedVertexCount = vertexArray.Length
                End If

                If Not Object.ReferenceEquals(colorArray, mUploadedColorArray) Then
                    ' An empty colour array is remembered but not sent; Draw then uses the flat
                    ' colour.
                    If colorArray.Length > 0 Then
                        GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                        GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(colorArray.Length * 4), colorArray, BufferUsageHint.StaticDraw)
                    End If
                    mUploadedColorArray = DirectCast(colorArray, Single())
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub

            Public Sub Draw(Optional ByVal ShowPts As Boolean = True, Optional ByVal LnSize As Single = 2.0F)
                EnsureUploaded()

                GL.PushMatrix()
                GL.Scale(scale(0), scale(1), scale(2))
                GL.EnableClientState(ArrayCap.VertexArray)


                ' colorArray decides the colour mode on every frame, so assigning an empty array
                ' switches per-vertex colour off with no upload.
                If colorArray.Length = 0 Then
                    GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)
                Else
                    GL.EnableClientState(ArrayCap.ColorArray)
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                    GL.ColorPointer(3, ColorPointerType.Float, 0, IntPtr.Zero)
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
                ' Line width stays at LnSize after Draw returns.
                GL.LineWidth(LnSize)
                GL.DrawArrays(PrimitiveType.LineStrip, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                ' When per-vertex colours exist, the colour array is still enabled here, so the
                ' points take those colours. Ptcolor only shows when colorArray is empty.
                If ShowPts = True Then
                    GL.PointSize(1.0)
                    GL.Color3(Ptcolor.R / 255.0, Ptcolor.G / 255.0, Ptcolor.B / 255.0)
                    GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                End If
                GL.DisableClientState(ArrayCap.VertexArray)
                ' Disabling the colour array does nothing harmful when it was never enabled, so
                ' both paths end in the same client state.
                GL.DisableClientState(ArrayCap.ColorArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' Works like VAO_GCODE but draws independent segments: each consecutive pair of vertices
        ''' is one line, and a trailing unpaired vertex draws nothing. 12 floats give 4 vertices and
        ''' 2 segments.
        ''' </summary>
        Class VAO_DXF
            Public Property color() As System.Drawing.Color = Color.Green
            Public Property Ptcolor() As System.Drawing.Color
            Public Property scale() As Single() = {1.0F, 1.0F, 1.0F}
            Public Property vertexArray() As Single()
            Public Property colorArray() As Single()

            Private mVertexBuffer As Integer = 0
            Private mColorBuffer As Integer = 0
            Private mUploadedVertexArray As Single() = Nothing
            Private mUploadedColorArray As Single() = Nothing
            Private mUploadedVertexCount As Integer = 0

            Private Sub EnsureUploaded()
                If mVertexBuffer = 0 Then
                    Dim buffers As Integer() = New Integer(1) {}
                    GL.GenBuffers(2, buffers)
                    mVertexBuffer = buffers(0)
                    mColorBuffer = buffers(1)
                End If

                If Not Object.ReferenceEquals(vertexArray, mUploadedVertexArray) Then
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(vertexArray.Length * 4), vertexArray, BufferUsageHint.StaticDraw)
                    mUploadedVertexArray = DirectCast(vertexArray, Single())
                    mUploadedVertexCount = vertexArray.Length
                End If

                If Not Object.ReferenceEquals(colorArray, mUploadedColorArray) Then
                    If colorArray.Length > 0 Then
                        GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                        GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(colorArray.Length * 4), colorArray, BufferUsageHint.StaticDraw)
                    End If
                    mUploadedColorArray = DirectCast(colorArray, Single())
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
            End Sub

            Public Sub Draw(Optional ByVal ShowPts As Boolean = True, Optional ByVal LnSize As Single = 2.0F)
                EnsureUploaded()

                GL.PushMatrix()
                GL.Scale(scale(0), scale(1), scale(2))
                GL.EnableClientState(ArrayCap.VertexArray)

                If colorArray.Length = 0 Then
                    GL.Color3(color.R / 255.0, color.G / 255.0, color.B / 255.0)
                Else
                    GL.EnableClientState(ArrayCap.ColorArray)
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                    GL.ColorPointer(3, ColorPointerType.Float, 0, IntPtr.Zero)
                End If

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
                GL.LineWidth(LnSize)
                GL.DrawArrays(PrimitiveType.Lines, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                If ShowPts = True Then
                    GL.PointSize(1.0)
                    GL.Color3(Ptcolor.R / 255.0, Ptcolor.G / 255.0, Ptcolor.B / 255.0)
                    GL.DrawArrays(PrimitiveType.Points, 0, Convert.ToInt32(mUploadedVertexCount / 3))
                End If
                GL.DisableClientState(ArrayCap.VertexArray)
                GL.DisableClientState(ArrayCap.ColorArray)
                GL.PopMatrix()
            End Sub

        End Class

        ''' <summary>
        ''' A reference grid whose geometry is built on the CPU and kept in GL buffers. EnsureBuilt
        ''' rebuilds and uploads again only when a position, span, increment or colour argument
        ''' differs from the last build. Draw renders whatever was last uploaded, so EnsureBuilt
        ''' must run with a current GL context before anything appears.
        ''' </summary>
        Class VAO_RefGrid
            Private mVertexArray As Single() = New Single(-1) {}
            Private mColorArray As Single() = New Single(-1) {}
            Private mHasBuilt As Boolean = False
            ''' <summary>
            ''' Arguments of the last build, compared on each EnsureBuilt call. Colours are stored
            ''' as passed, before the Transparent/Empty fallback, so repeating the same input never
            ''' triggers a rebuild.
            ''' </summary>
            Private mBuiltXpos As Single
            Private mBuiltYpos As Single
            Private mBuiltSpan As Single
            Private mBuiltIncrement As Single
            Private mBuiltXcolor As System.Drawing.Color
            Private mBuiltYcolor As System.Drawing.Color

            ' GPU buffer handles. 0 = not yet uploaded.
            Private mVertexBuffer As Integer = 0
            Private mColorBuffer As Integer = 0
            ''' <summary>
            ''' Float count of the last upload. It is zero when nothing has been built or when the
            ''' increment was not positive.
            ''' </summary>
            Private mUploadedVertexCount As Integer = 0

            Public Sub EnsureBuilt(ByVal xpos As Single, ByVal ypos As Single, ByVal span As Single, ByVal increment As Single, ByVal xcolor As System.Drawing.Color, ByVal ycolor As System.Drawing.Color)
                ' Any change in the six inputs, or the lack of a first build, triggers a rebuild;
                ' identical calls each frame cost only these comparisons.
                If (mHasBuilt = False OrElse xpos <> mBuiltXpos OrElse ypos <> mBuiltYpos OrElse span <> mBuiltSpan OrElse increment <> mBuiltIncrement OrElse Not xcolor.Equals(mBuiltXcolor) OrElse Not ycolor.Equals(mBuiltYcolor)) Then
                    Dim xSt As Single = (-span / 2) + xpos
                    Dim xEnd As Single = (span / 2) + xpos

                    Dim ySt As Single = (-span / 2) + ypos
                    Dim yEnd As Single = (span / 2) + ypos
                    Dim lineXcolor As System.Drawing.Color = xcolor
                    Dim lineYcolor As System.Drawing.Color = ycolor
                    If lineXcolor = Color.Transparent OrElse lineXcolor = Color.Empty Then lineXcolor = Color.LightPink
                    If lineYcolor = Color.Transparent OrElse lineYcolor = Color.Empty Then lineYcolor = Color.LightGreen

                    Dim v As New List(Of Single)()
                    Dim c As New List(Of Single)()

                    Try
                        ' A zero or negative increment leaves both lists empty, so the upload
                        ' count becomes zero and Draw exits early.
                        If increment > 0 Then
                            ' Example with xpos 0, span 100 and increment 10: p takes −50, −40, …,
                            ' 50, giving 11 vertical lines. The same count horizontally makes 44
                            ' vertices and 132 floats in each array.
                            For p As Single = xSt To xEnd Step increment
                                v.Add(p) : v.Add(ySt) : v.Add(0.0F)
                                ' Each vertex gets its own rgb triple in 0…1, so vertices and
                                ' colours stay index-aligned for the colour pointer.
                                c.Add(lineYcolor.R / 255.0F) : c.Add(lineYcolor.G / 255.0F) : c.Add(lineYcolor.B / 255.0F)
                                v.Add(p) : v.Add(yEnd) : v.Add(0.0F)
                                c.Add(lineYcolor.R / 255.0F) : c.Add(lineYcolor.G / 255.0F) : c.Add(lineYcolor.B / 255.0F)
                            Next
                            For p As Single = ySt To yEnd Step increment
                                v.Add(xSt) : v.Add(p) : v.Add(0.0F)
                                c.Add(lineXcolor.R / 255.0F) : c.Add(lineXcolor.G / 255.0F) : c.Add(lineXcolor.B / 255.0F)
                                v.Add(xEnd) : v.Add(p) : v.Add(0.0F)
                                c.Add(lineXcolor.R / 255.0F) : c.Add(lineXcolor.G / 255.0F) : c.Add(lineXcolor.B / 255.0F)
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' The arrays are replaced even when the build is empty, so a later empty build
                    ' clears the previous grid.
                    mVertexArray = v.ToArray()
                    mColorArray = c.ToArray()
                    mBuiltXpos = xpos
                    mBuiltYpos = ypos
                    mBuiltSpan = span
                    mBuiltIncrement = increment
                    mBuiltXcolor = xcolor
                    mBuiltYcolor = ycolor
                    mHasBuilt = True

                    ' Upload the newly built arrays to the GPU.
                    If mVertexBuffer = 0 Then
                        Dim buffers As Integer() = New Integer(1) {}
                        GL.GenBuffers(2, buffers)
                        mVertexBuffer = buffers(0)
                        mColorBuffer = buffers(1)
                    End If
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(mVertexArray.Length * 4), mVertexArray, BufferUsageHint.StaticDraw)
                    GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                    GL.BufferData(BufferTarget.ArrayBuffer, New IntPtr(mColorArray.Length * 4), mColorArray, BufferUsageHint.StaticDraw)
                    GL.BindBuffer(BufferTarget.ArrayBuffer, 0)
                    mUploadedVertexCount = mVertexArray.Length
                End If
            End Sub

            ''' <summary>
            ''' Draws the cached grid as independent segments with per-vertex colours. Unlike the
            ''' other classes it applies no scale and pushes no matrix, so it draws in the caller's
            ''' current frame.
            ''' </summary>
            Public Sub Draw(Optional ByVal lineWidth As Single = 1.0F)
                ' No arrays built yet (e.g. caller invoked Draw before EnsureBuilt).
                If mUploadedVertexCount = 0 Then Exit Sub


                ' The line width stays at lineWidth after this call returns.
                GL.LineWidth(lineWidth)
                GL.EnableClientState(ArrayCap.VertexArray)
                GL.EnableClientState(ArrayCap.ColorArray)

                GL.BindBuffer(BufferTarget.ArrayBuffer, mVertexBuffer)
                GL.VertexPointer(3, VertexPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, mColorBuffer)
                GL.ColorPointer(3, ColorPointerType.Float, 0, IntPtr.Zero)
                GL.BindBuffer(BufferTarget.ArrayBuffer, 0)

                ' 132 floats give 44 vertices and 22 segments.
                GL.DrawArrays(PrimitiveType.Lines, 0, Convert.ToInt32(mUploadedVertexCount / 3))

                GL.DisableClientState(ArrayCap.ColorArray)
                GL.DisableClientState(ArrayCap.VertexArray)
            End Sub
        End Class

    End Module
End Namespace
