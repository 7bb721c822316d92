' Stand-in for the UC100 controller's jog API, called as UC100.X by the plug-in. Not the real
' controller: it drives the same simulated machine as Plugininterface.Entry. Axis 0/1/2 = X/Y/Z;
' speed is a percentage of the axis maximum velocity (fields 9/24/39); True = negative direction.
Public Module UC100
    Public Sub JogOnSpeed(axis As Integer, dirNegative As Boolean, speedPercent As Double)
        Plugininterface.SimMachine.Current.Jog(axis, dirNegative, speedPercent)
    End Sub

    Public Sub AddLinearMoveRel(axis As Integer, distance As Double, count As Integer, speedPercent As Double, dirNegative As Boolean)
        Plugininterface.SimMachine.Current.StepMove(axis, distance, count, speedPercent, dirNegative)
    End Sub

    Public Sub JogOff(axis As Integer)
        Plugininterface.SimMachine.Current.Jog(axis, False, 0)
    End Sub
End Module
