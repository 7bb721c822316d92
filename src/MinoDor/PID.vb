Namespace MinoDor
''' <summary>
''' PID controller for the velocity loop: output = Kp·e + Ki·∫e dt + Kd·de/dt, clamped to
''' [outputLower, outputUpper]. n is the derivative filter coefficient (1/s); 0 leaves the
''' derivative unfiltered.
''' </summary>
Public Class PID

    Private ReadOnly kp, ki, kd, n, outUpper, outLower As Double
    Private integral, lastError, dTerm As Double
    Private hasLast As Boolean

    Public Sub New(kp As Double, ki As Double, kd As Double, n As Double, outputUpper As Double, outputLower As Double)
        Me.kp = kp : Me.ki = ki : Me.kd = kd : Me.n = n
        outUpper = outputUpper
        outLower = outputLower
    End Sub

    ''' <summary>
    ''' Clears the integral and the stored error, so the next step has no derivative kick.
    ''' </summary>
    Public Sub ResetController()
        integral = 0 : lastError = 0 : dTerm = 0
        hasLast = False
    End Sub

    ''' <summary>
    ''' One step; dt is the time since the previous step. A zero dt updates only the P term.
    ''' </summary>
    Public Function PID_iterate(setPoint As Double, processValue As Double, dt As TimeSpan) As Double
        Dim err As Double = setPoint - processValue
        Dim t As Double = dt.TotalSeconds
        Dim newIntegral As Double = integral
        If t > 0 Then
            newIntegral += err * t
            If hasLast Then
                Dim raw As Double = (err - lastError) / t
                ' First-order filter with time constant 1/n; a = 1 when n is 0.
                Dim a As Double = If(n > 0, n * t / (1 + n * t), 1)
                dTerm += a * (raw - dTerm)
            End If
            lastError = err
            hasLast = True
        End If
        Dim out As Double = kp * err + ki * newIntegral + kd * dTerm
        ' While the output is clamped the integral does not grow further into the limit (no
        ' wind-up); it may still shrink.
        If Not ((out > outUpper AndAlso ki * err > 0) OrElse (out < outLower AndAlso ki * err < 0)) Then integral = newIntegral
        Return Math.Max(outLower, Math.Min(outUpper, out))
    End Function

End Class
End Namespace
