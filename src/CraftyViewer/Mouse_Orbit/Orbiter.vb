' Turns mouse drags, wheel steps and clicks into a rotation, a pan offset and a zoom scale for a
' viewer control. Orientation is held as a unit quaternion, qGlobal. UpdateOrbiter takes each
' mouse move as a delta and, depending on the flags the button handlers set, either composes a
' small rotation through Get_Orbit, adds the delta to the pan, or records the cursor offset used
' for zooming. A right-button press first fixes a model-space pivot with SetPivotFromScreen, and
' Get_Orbit then shifts the pan so that pivot stays where it was on screen. RotateTo animates to a
' target orientation on a background thread, writing the same fields the mouse path writes.
Imports System.Threading


Namespace CraftyViewer.Mouse_Orbit
Public Class Orbiter

    Private Const deg2Rad As Double = Math.PI / 180
    Private Const rad2Deg As Double = 180 / Math.PI

    ''' <summary>
    ''' Zoom factor, also used to scale the pan correction in Get_Orbit; the wheel handler keeps it
    ''' between 0.1 and maxScale.
    ''' </summary>
    Public scaleVal = 1.0F
    Private maxScale = 1000.0F
    Public PanX = 0
    Public PanY = 0

    ''' <summary>
    ''' qdMouse holds the small rotation from one drag step; qGlobal_E is the base that the next
    ''' step is multiplied onto, and every writer keeps it equal to qGlobal.
    ''' </summary>
    Private qdMouse As New Quaternion(1.0F, 0.0F, 0.0F, 0.0F)
    Private qGlobal_E As New Quaternion(1.0F, 0.0F, 0.0F, 0.0F)
    Private qGlobal As New Quaternion(1.0F, 0.0F, 0.0F, 0.0F)
    Private vdMouse As New Vector3(0.0F, 0.0F, 0.0F)

    ''' <summary>
    ''' Degrees of rotation per pixel of drag; Set_Orbit_Sensitivity keeps it between 0.01 and 1.0.
    ''' </summary>
    Private ortbitSensitivity = 0.4F

    Public enableOrbit = False
    Public enablePan = False
    Private mouseX_Old = 0
    Private mouseY_Old = 0
    Private difX = 0
    Private difY = 0

    Public PosX = 0
    Public PosY = 0
    ''' <summary>
    ''' Current orientation as an angle in degrees plus the quaternion's vector part as axis; that
    ''' axis is not unit length, so RotateVector normalizes it.
    ''' </summary>
    Public orbitStr As Orbit

#Region "Pivot Rotation"

    ''' <summary>
    ''' Pivot in unscaled model coordinates, chosen on right-button press.
    ''' </summary>
    Public PivotX As Single = 0.0F
    Public PivotY As Single = 0.0F
    Public PivotZ As Single = 0.0F
    ''' <summary>
    ''' Pan and orbit captured when the pivot was chosen; Get_Orbit measures how far the pivot has
    ''' moved relative to this snapshot.
    ''' </summary>
    Private mPivotStartPanX As Single = 0.0F
    Private mPivotStartPanY As Single = 0.0F
    Private mPivotStartAngle As Single = 0.0F
    Private mPivotStartAxisX As Single = 0.0F
    Private mPivotStartAxisY As Single = 0.0F
    Private mPivotStartAxisZ As Single = 0.0F

#End Region

#Region "Smooth Rotation"

    ''' <summary>
    ''' Non-Nothing while an animation runs; RotateTo ignores new requests until the worker clears
    ''' it.
    ''' </summary>
    Dim rotThd As Thread = Nothing

    ''' <summary>
    ''' Returns angles in degrees; when test nears half of unit, X is at plus or minus 90 degrees, Z
    ''' is set to zero and Y carries the whole twist. VB Mod keeps the sign of the dividend, so -30
    ''' stays -30 rather than becoming 330.
    ''' </summary>
    Public Shared Function QuaternionToEuler(ByVal q As Quaternion) As Vector3
        Dim euler As Vector3

        ' if the input quaternion is normalized, this is exactly one. otherwise, this acts as a correction factor for the quaternion's not-normalizedness
        Dim unit As Single = q.qx * q.qx + (q.qy * q.qy + (q.qz * q.qz + q.qw * q.qw))

        ' this value corresponds to a rotation about the Y axis (which is sometimes desirable to remove)
        Dim test As Single = q.qx * q.qw - q.qy * q.qz

        If test > 0.4995F * unit Then ' singularity at north pole
            euler.vx = CSng(Math.PI / 2)
            euler.vy = CSng(2 * Math.Atan2(q.qy, q.qx))
            euler.vz = 0
        ElseIf test < -0.4995F * unit Then ' singularity at south pole
            euler.vx = CSng(-Math.PI / 2)
            euler.vy = CSng(-2 * Math.Atan2(q.qy, q.qx))
            euler.vz = 0
        Else ' no singularity - this is the majority of cases
            euler.vx = CSng(Math.Asin(2 * (q.qw * q.qx - q.qy * q.qz)))
            euler.vy = CSng(Math.Atan2(2 * (q.qw * q.qy) + 2 * (q.qz * q.qx), 1 - 2 * (q.qx * q.qx + q.qy * q.qy)))
            euler.vz = CSng(Math.Atan2(2 * (q.qw * q.qz) + 2 * (q.qx * q.qy), 1 - 2 * (q.qz * q.qz + q.qx * q.qx)))
        End If

        ' all the math so far has been done in radians. Before returning, we convert to degrees...
        euler.vx = CSng(euler.vx * 180.0F / Math.PI)
        euler.vy = CSng(euler.vy * 180.0F / Math.PI)
        euler.vz = CSng(euler.vz * 180.0F / Math.PI)

        ' ...and then ensure the degree values are between 0 and 360
        euler.vx = CSng((euler.vx Mod 360.0F))
        euler.vy = CSng((euler.vy Mod 360.0F))
        euler.vz = CSng((euler.vz Mod 360.0F))

        Return euler
    End Function

    ''' <summary>
    ''' Reads qGlobal, which a running RotateTo worker may be changing at the same time.
    ''' </summary>
    Public Function GetEulers() As Vector3
        Dim euler As Vector3
        euler = QuaternionToEuler(qGlobal)

        Return euler
    End Function

    ''' <summary>
    ''' Builds the quaternion from half angles in the same axis order QuaternionToEuler reads back;
    ''' for (90,0,0) the X half angle is 45 degrees, so qx and qw are both about 0.707 and qy and qz
    ''' are 0.
    ''' </summary>
    Public Shared Function EulerToQuaternion(ByVal euler As Vector3) As Quaternion
        Dim quater As Quaternion

        ' convert to half angles in radians
        Dim x As Single = euler.vx * (deg2Rad / 2)
        Dim y As Single = euler.vy * (deg2Rad / 2)
        Dim z As Single = euler.vz * (deg2Rad / 2)

        ' precalculate the sin of half angle for each axis
        Dim sinX As Single = System.Math.Sin(x)
        Dim cosX As Single = System.Math.Cos(x)
        Dim sinY As Single = System.Math.Sin(y)
        Dim cosY As Single = System.Math.Cos(y)
        Dim sinZ As Single = System.Math.Sin(z)
        Dim cosZ As Single = System.Math.Cos(z)

        ' convert to quaternion
        quater.qx = cosY * (sinX * cosZ) + sinY * (cosX * sinZ)
        quater.qy = sinY * (cosX * cosZ) - cosY * (sinX * sinZ)
        quater.qz = cosY * (cosX * sinZ) - sinY * (sinX * cosZ)
        quater.qw = cosY * (cosX * cosZ) + sinY * (sinX * sinZ)

        Return quater
    End Function

    ''' <summary>
    ''' Interpolates along the shorter arc: t = 0 gives qa and t = 1 gives qb. qb is a structure
    ''' passed ByVal, so the sign flip below changes only the local copy.
    ''' </summary>
    Private Function Slerp(qa As Quaternion, qb As Quaternion, t As Double) As Quaternion
        ' quaternion to return
        Dim qm As New Quaternion()
        ' Calculate angle between them.
        Dim cosHalfTheta As Double = qa.qw * qb.qw + (qa.qx * qb.qx + (qa.qy * qb.qy + qa.qz * qb.qz))
        ' if qa=qb or qa=-qb then theta = 0 and we can return qa
        If cosHalfTheta < 0 Then
            qb.qw = CSng((qb.qw * -1.0F))
            qb.qx = CSng((qb.qx * -1.0F))
            qb.qy = CSng((qb.qy * -1.0F))
            qb.qz = CSng((qb.qz * -1.0F))
            cosHalfTheta *= -1.0F
        End If
        If Math.Abs(cosHalfTheta) >= 1.0 Then
            qm.qw = qa.qw
            qm.qx = qa.qx
            qm.qy = qa.qy
            qm.qz = qa.qz
            Return qm
        End If
        ' Calculate temporary values.
        Dim halfTheta As Double = Math.Acos(cosHalfTheta)
        Dim sinHalfTheta As Double = Math.Sqrt(1.0 - cosHalfTheta * cosHalfTheta)
        ' if theta = 180 degrees then result is not fully defined
        ' we could rotate around any axis normal to qa or qb
        If Math.Abs(sinHalfTheta) < 0.001 Then
            qm.qw = CSng((qa.qw * 0.5 + qb.qw * 0.5))
            qm.qx = CSng((qa.qx * 0.5 + qb.qx * 0.5))
            qm.qy = CSng((qa.qy * 0.5 + qb.qy * 0.5))
            qm.qz = CSng((qa.qz * 0.5 + qb.qz * 0.5))
            Return qm
        End If
        Dim ratioA As Double = Math.Sin((1 - t) * halfTheta) / sinHalfTheta
        Dim ratioB As Double = Math.Sin(t * halfTheta) / sinHalfTheta
        'calculate Quaternion.
        qm.qw = CSng((qa.qw * ratioA + qb.qw * ratioB))
        qm.qx = CSng((qa.qx * ratioA + qb.qx * ratioB))
        qm.qy = CSng((qa.qy * ratioA + qb.qy * ratioB))
        qm.qz = CSng((qa.qz * ratioA + qb.qz * ratioB))
        Return qm
    End Function

    ''' <summary>
    ''' The start orientation is captured when the call is made; if an animation is already running,
    ''' this request is dropped.
    ''' </summary>
    Public Sub RotateTo(Xrot, Yrot, Zrot, steps)
        Dim eulers As New Vector3(CSng(Xrot), CSng(Yrot), CSng(Zrot))
        Dim A = qGlobal
        Dim B = EulerToQuaternion(eulers)


        If rotThd Is Nothing Then
            rotThd = New Thread(Sub() Rotateworker(A, B, steps))
            rotThd.Start()
        End If
    End Sub

    ''' <summary>
    ''' With steps = 4, delta is 0.25 and t runs 0, 0.25, 0.5, 0.75, 1.0, pausing about a
    ''' millisecond each time.
    ''' </summary>
    Private Sub Rotateworker(qa As Quaternion, qb As Quaternion, steps As Double)
        Dim qm
        Dim delta = 1.0 / CDbl(steps)

        For i As Double = 0 To 1 Step delta
            If i > 1.0 Then
                i = 1.0
            End If
            qm = Slerp(qa, qb, i)
            qGlobal_E = qm
            qGlobal = qm
            ' 2·acos(qw) is the rotation angle of a unit quaternion; the axis passed is the raw
            ' vector part.
            orbitStr = New Orbit(CSng(2.0 * Math.Acos(qm.qw) * rad2Deg), qGlobal.qx, qGlobal.qy, qGlobal.qz)
            Threading.Thread.Sleep(1)
        Next
        ' The final step at exactly t = 1 makes sure the target is reached even if the stepped
        ' loop stops short of 1 through rounding.
        qm = Slerp(qa, qb, 1.0)
        qGlobal_E = qm
        qGlobal = qm
        orbitStr = New Orbit(CSng(2.0 * Math.Acos(qm.qw) * rad2Deg), qGlobal.qx, qGlobal.qy, qGlobal.qz)

        ' Clearing the handle lets the next RotateTo start a new thread.
        rotThd = Nothing
    End Sub

    ''' <summary>
    ''' Sets the identity orientation, with angle 0, immediately and without animation.
    ''' </summary>
    Public Sub Top()
        SetRot(0, 0, 0)
    End Sub

    ''' <summary>
    ''' Sets both quaternions so that the next drag continues from this orientation.
    ''' </summary>
    Public Sub SetRot(Xrot, yrot, zrot)

        Dim eulers As New Vector3(CSng(Xrot), CSng(yrot), CSng(zrot))
        Dim qm As Quaternion = New Quaternion()

        qm = EulerToQuaternion(eulers)

        qGlobal_E = qm
        qGlobal = qm
        orbitStr = New Orbit(CSng(2.0 * Math.Acos(qm.qw) * rad2Deg), qGlobal.qx, qGlobal.qy, qGlobal.qz)
    End Sub

#End Region


    ''' <summary>
    ''' Axis-angle to quaternion; the axis is not normalized here, so Get_Orbit normalizes the
    ''' result afterward.
    ''' </summary>
    Private Function Quat_Make(radTheta As Single, v As Vector3) As Quaternion
        Dim q As Quaternion

        q.qw = CSng(Math.Cos(radTheta / 2.0F))
        q.qx = v.vx * CSng(Math.Sin(radTheta / 2.0F))
        q.qy = v.vy * CSng(Math.Sin(radTheta / 2.0F))
        q.qz = v.vz * CSng(Math.Sin(radTheta / 2.0F))

        Return q
    End Function

    ''' <summary>
    ''' Stores the negated pan values.
    ''' </summary>
    Public Sub PanScal_Set(px As Single, py As Single, sval As Single)
        PanX = -px
        PanY = -py
        scaleVal = sval
    End Sub

    Private Sub Quat_Normalize(ByRef qN As Quaternion)
        ' The small constant avoids dividing by zero for an all-zero quaternion, at the cost of a
        ' tiny bias otherwise.
        Dim d As Single = CSng(Math.Sqrt(qN.qw * qN.qw + qN.qx * qN.qx + qN.qy * qN.qy + qN.qz * qN.qz)) + 1.0E-07F
        qN.qw /= d
        qN.qx /= d
        qN.qy /= d
        qN.qz /= d
    End Sub

    ''' <summary>
    ''' Hamilton product; the order matters, because q2's rotation is applied first and q1's after
    ''' it.
    ''' </summary>
    Private Function Quat_Multiply(q1 As Quaternion, q2 As Quaternion) As Quaternion

        Dim q3 As Quaternion

        q3.qw = q1.qw * q2.qw - q1.qx * q2.qx - q1.qy * q2.qy - q1.qz * q2.qz
        q3.qx = q1.qw * q2.qx + q1.qx * q2.qw + q1.qy * q2.qz - q1.qz * q2.qy
        q3.qy = q1.qw * q2.qy - q1.qx * q2.qz + q1.qy * q2.qw + q1.qz * q2.qx
        q3.qz = q1.qw * q2.qz + q1.qx * q2.qy - q1.qy * q2.qx + q1.qz * q2.qw

        Return q3
    End Function

    ''' <summary>
    ''' A drag turns about an axis lying in the screen plane, perpendicular to the drag, by the drag
    ''' length times the sensitivity. For example, 10 pixels right at 0.4 gives vdMouse = (0, -4, 0)
    ''' and vm = -4.
    ''' </summary>
    Public Function Get_Orbit(mouseDifX As Integer, mouseDifY As Integer) As Orbit

        Dim rotPoint As Vector3
        Dim camPos As Vector3

        If mouseDifX <> 0 OrElse mouseDifY <> 0 Then
            vdMouse.vx = mouseDifY * ortbitSensitivity
            vdMouse.vy = -mouseDifX * ortbitSensitivity
            vdMouse.vz = 0


            Dim vm As Single = -CSng((Math.Sqrt(vdMouse.vx * vdMouse.vx + vdMouse.vy * vdMouse.vy)))

            qdMouse = Quat_Make(CSng(vm * deg2Rad), vdMouse)
            Quat_Normalize(qdMouse)

            ' Left-multiplying applies the new step in screen space, on top of the accumulated
            ' orientation.
            qGlobal = Quat_Multiply(qdMouse, qGlobal_E)
            Quat_Normalize(qGlobal)
            qGlobal_E = qGlobal
        End If

        ' This runs even for a zero delta, so the pivot-based pan correction below is always
        ' applied.
        Dim currentOrbit = New Orbit(CSng(2 * Math.Acos(qGlobal.qw) * rad2Deg), qGlobal.qx, qGlobal.qy, qGlobal.qz)
        ' rotPoint is the pivot under the orbit at pick time and camPos is the pivot under the
        ' current orbit; their scaled difference, added to the starting pan, keeps the pivot fixed
        ' on screen. Until a pivot is picked, all these values are zero.
        rotPoint = RotateVector(PivotX, PivotY, PivotZ, mPivotStartAngle, mPivotStartAxisX, mPivotStartAxisY, mPivotStartAxisZ)
        camPos = RotateVector(PivotX, PivotY, PivotZ, currentOrbit.angle, currentOrbit.ox, currentOrbit.oy, currentOrbit.oz)
        PanX = mPivotStartPanX + scaleVal * (rotPoint.vx - camPos.vx)
        PanY = mPivotStartPanY + scaleVal * (rotPoint.vy - camPos.vy)
        Return currentOrbit

    End Function


    Public Sub Reset_All()
        Reset_Orientation()
        Reset_Pan()
        Reset_Scale()
    End Sub

    Public Sub Reset_Orientation()
        qdMouse.Reset()
        qGlobal_E.Reset()
        qGlobal.Reset()
        vdMouse.Reset()
        ' A zero axis and a zero angle make RotateVector return its input unchanged.
        orbitStr.Reset()
    End Sub

    Public Sub Reset_Pan()
        PanX = 0
        PanY = 0
    End Sub
    Public Sub Reset_Scale()
        scaleVal = 1.0F
    End Sub

    ''' <summary>
    ''' Upper bound used by the wheel handler; setting it does not clamp the current scale.
    ''' </summary>
    Public Function Get_Max_Scale() As Single
        Return maxScale
    End Function
    Public Sub Set_Max_Scale(value As Single)
        maxScale = value
    End Sub

    ''' <summary>
    ''' Takes a percentage: 40 becomes 0.4, and values are limited to the range 1 to 100 percent.
    ''' </summary>
    Public Sub Set_Orbit_Sensitivity(val As Single)
        val = val / 100
        If val < 0.01F Then
            ortbitSensitivity = 0.01F

        ElseIf val > 1.0F Then
            ortbitSensitivity = 1.0F
        Else
            ortbitSensitivity = val
        End If

    End Sub

    Public Function Get_Orbit_Sensitivity() As Single
        Return ortbitSensitivity * 100.0F
    End Function

    ''' <summary>
    ''' Must be called on every mouse move, because each delta is measured from the previous call's
    ''' position. Y is negated so that an upward move is positive.
    ''' </summary>
    Public Sub UpdateOrbiter(mouseX As Integer, mouseY As Integer, sizeX As Integer, sizeY As Integer)

        difX = mouseX - mouseX_Old
        difY = -(mouseY - mouseY_Old)

        mouseX_Old = mouseX
        mouseY_Old = mouseY

        If enableOrbit Then
            orbitStr = Get_Orbit(difX, difY)

        ElseIf enablePan Then
            PanX += difX
            PanY += difY
        Else
            ' Cursor offset from the control centre, updated only while no button is held; the
            ' wheel handler zooms around it.
            PosX = mouseX - sizeX / 2
            PosY = mouseY - sizeY / 2
        End If

    End Sub

    ''' <summary>
    ''' The step size grows with the scale: 0.1 below 2, then 1, 5, 10 and 20. Zooming out from 2.0
    ''' takes the step of 1 and lands on 1.0.
    ''' </summary>
    Public Sub Control_MouseWheelEvent(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Dim prevScale = scaleVal
        Dim scaleDif
        If scaleVal < 2.0F Then
            scaleVal += If(e.Delta > 0, 0.1F, -0.1F)
        ElseIf scaleVal < 10.0F Then
            scaleVal += If(e.Delta > 0, 1.0F, -1.0F)
        ElseIf scaleVal < 50.0F Then
            scaleVal += If(e.Delta > 0, 5.0F, -5.0F)
        ElseIf scaleVal < 100.0F Then
            scaleVal += If(e.Delta > 0, 10.0F, -10.0F)
        Else
            scaleVal += If(e.Delta > 0, 20.0F, -20.0F)
        End If

        If scaleVal < 0.1F Then
            scaleVal = 0.1F

        ElseIf scaleVal > maxScale Then

            scaleVal = maxScale
        End If

        ' Negative when zooming in; for example, going from 1.0 to 1.1 gives -0.1.
        scaleDif = 1 - (scaleVal / prevScale)

        ' Shifts the pan so the zoom centres on the cursor; with PosX = 100, PanX = 0 and scaleDif
        ' = -0.1, PanX becomes -10.
        PanX += (PosX - PanX) * scaleDif
        PanY -= (PosY + PanY) * scaleDif

    End Sub

    Public Sub Control_MouseDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The pivot must be set before orbit is enabled, because it is computed from the pan and
        ' orbit in effect at the moment of the press.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim ctl = TryCast(sender, System.Windows.Forms.Control)
            If ctl IsNot Nothing Then
                SetPivotFromScreen(e.X, e.Y, ctl.Width, ctl.Height)
            End If
        End If
        ' Any button other than right or left clears both flags.
        enableOrbit = (If(e.Button = Windows.Forms.MouseButtons.Right, True, False))
        enablePan = (If(e.Button = Windows.Forms.MouseButtons.Left, True, False))

    End Sub

    ''' <summary>
    ''' Inverts the display transform: subtract the pan, rotate by the negative orbit angle, then
    ''' divide by the scale. The clicked point is taken at depth zero; a click at the centre with
    ''' zero pan gives a pivot at the origin.
    ''' </summary>
    Public Sub SetPivotFromScreen(mouseX As Integer, mouseY As Integer, sizeX As Integer, sizeY As Integer)
        ' Get screen offset from center
        Dim screenX As Single = mouseX - sizeX / 2.0F
        Dim screenY As Single = sizeY / 2.0F - mouseY
        ' Unpan and unorbit
        Dim unpannedX As Single = screenX - PanX
        Dim unpannedY As Single = screenY - PanY
        Dim model As Vector3 = RotateVector(unpannedX, unpannedY, 0, -orbitStr.angle, orbitStr.ox, orbitStr.oy, orbitStr.oz)
        ' Guards against a zero scale, so the division below never divides by zero.
        Dim scale As Single = If(scaleVal <> 0, CSng(scaleVal), 1.0F)
        PivotX = model.vx / scale
        PivotY = model.vy / scale
        PivotZ = model.vz / scale
        ' Save starting pan and orbit
        mPivotStartPanX = CSng(PanX)
        mPivotStartPanY = CSng(PanY)
        mPivotStartAngle = orbitStr.angle
        mPivotStartAxisX = orbitStr.ox
        mPivotStartAxisY = orbitStr.oy
        mPivotStartAxisZ = orbitStr.oz
    End Sub

    ''' <summary>
    ''' Uses the Rodrigues formula, v·cos + (a×v)·sin + a(a·v)(1−cos). Rotating (1,0,0) by 90
    ''' degrees about Z gives c = 0, s = 1, a cross product of (0,1,0) and a dot product of 0, so
    ''' the result is (0,1,0).
    ''' </summary>
    Private Function RotateVector(vx As Single, vy As Single, vz As Single, angleDeg As Single, ax As Single, ay As Single, az As Single) As Vector3
        ' Normalize axis
        Dim len As Single = CSng((Math.Sqrt(ax * ax + ay * ay + az * az)))
        If len < 0.0000001F Then
            ' Zero axis is no rotation identity
            Return New Vector3(vx, vy, vz)
        End If
        ax /= len
        ay /= len
        az /= len
        ' Reuse angle variable as radians
        angleDeg = CSng(angleDeg * deg2Rad)
        Dim c As Single = CSng(Math.Cos(angleDeg))
        Dim s As Single = CSng(Math.Sin(angleDeg))
        ' Cross XYZ
        Dim cx As Single = ay * vz - az * vy
        Dim cy As Single = az * vx - ax * vz
        Dim cz As Single = ax * vy - ay * vx
        ' Dot A . XYZ
        Dim lena As Single = ax * vx + ay * vy + az * vz
        Dim result As Vector3
        ' Final
        result.vx = vx * c + cx * s + ax * lena * (1.0F - c)
        result.vy = vy * c + cy * s + ay * lena * (1.0F - c)
        result.vz = vz * c + cz * s + az * lena * (1.0F - c)
        Return result

    End Function
    Public Sub Control_MouseUpEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Clears only the flag for the button that was released and leaves the other as it was.
        enableOrbit = If(e.Button = MouseButtons.Right, False, enableOrbit)
        enablePan = If(e.Button = MouseButtons.Left, False, enablePan)
    End Sub

    Public Sub Control_KeyPress_Event(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The comparison is case-sensitive, so only a lowercase r resets.
        If e.KeyChar = "r"c Then
            Reset_All()
        End If
    End Sub

    ''' <summary>
    ''' Rotation as an angle in degrees with an axis that may be unnormalized.
    ''' </summary>
    Public Structure Orbit
        Public angle As Single
        Public ox As Single
        Public oy As Single
        Public oz As Single

        Public Sub Reset()
            Me.angle = 0
            Me.ox = 0
            Me.oy = 0
            Me.oz = 0

        End Sub

        Public Sub New(Optional angleDeg As Single = 0.0F, Optional x As Single = 0.0F, Optional y As Single = 0.0F, Optional z As Single = 0.0F)
            Me.angle = angleDeg
            Me.ox = x
            Me.oy = y
            Me.oz = z
        End Sub
    End Structure

    Public Structure Quaternion
        Public qw As Single
        Public qx As Single
        Public qy As Single
        Public qz As Single


        ''' <summary>
        ''' Reset restores the identity rotation, whereas Orbit.Reset sets every field to zero.
        ''' </summary>
        Public Sub Reset()
            Me.qw = 1
            Me.qx = 0
            Me.qy = 0
            Me.qz = 0
        End Sub

        Public Sub New(Optional w As Single = 1.0F, Optional x As Single = 0.0F, Optional y As Single = 0.0F, Optional z As Single = 0.0F)
            Me.qw = w
            Me.qx = x
            Me.qy = y
            Me.qz = z
        End Sub
    End Structure

    Public Structure Vector3
        Public vx As Single
        Public vy As Single
        Public vz As Single

        Public Sub Reset()
            Me.vx = 0
            Me.vy = 0
            Me.vz = 0
        End Sub

        Public Sub New(Optional x As Single = 0.0F, Optional y As Single = 0.0F, Optional z As Single = 0.0F)
            Me.vx = x
            Me.vy = y
            Me.vz = z
        End Sub
    End Structure

End Class
End Namespace
