' Stand-in for the UCCNC host's Plugininterface.Entry, the host object a plug-in keeps as "UC".
' Not the real host: only the members the plug-in calls, each handed to the simulated machine.
Namespace Plugininterface

Public Class Entry
    ''' <summary>What the plug-in's Getproperties_event fills in.</summary>
    Public Class Pluginproperties
        Public author As String = ""
        Public pluginname As String = ""
        Public pluginversion As String = ""
    End Class

    Public Plugproperties As New Pluginproperties()

    Private ReadOnly machine As New SimMachine()
    Private ReadOnly buttonPressed As Action(Of Integer)

    ''' <param name="buttonPressed">Told of every Callbutton, so the host can pass it on to the
    ''' plug-ins as a button press.</param>
    Public Sub New(Optional buttonPressed As Action(Of Integer) = Nothing)
        Me.buttonPressed = buttonPressed
        SimMachine.Current = machine
    End Sub

    Public Function GetXpos() As Double
        Return machine.Position(0)
    End Function

    Public Function GetYpos() As Double
        Return machine.Position(1)
    End Function

    Public Function GetZpos() As Double
        Return machine.Position(2)
    End Function

    Public Function GetLED(ledNumber As Integer) As Boolean
        Return machine.Led(ledNumber)
    End Function

    Public Sub Callbutton(buttonNumber As Integer)
        machine.Button(buttonNumber)
        If buttonPressed IsNot Nothing Then buttonPressed(buttonNumber)
    End Sub

    ''' <summary>Starts a G-code line and returns at once.</summary>
    Public Sub Code(gcode As String)
        machine.RunLine(gcode, False)
    End Sub

    ''' <summary>Runs a G-code line and returns once it has run or was stopped.</summary>
    Public Sub Codesync(gcode As String)
        machine.RunLine(gcode, True)
    End Sub

    Public Function IsMoving() As Boolean
        Return machine.IsMoving()
    End Function

    Public Sub [Stop]()
        machine.Stop()
    End Sub

    Public Function Getfield(isAS3 As Boolean, fieldNumber As Integer) As String
        Return machine.FieldText(fieldNumber)
    End Function

    Public Function Getfielddouble(isAS3 As Boolean, fieldNumber As Integer) As Double
        Return machine.FieldDouble(fieldNumber)
    End Function

    Public Sub Setfield(isAS3 As Boolean, value As Double, fieldNumber As Integer)
        machine.SetField(fieldNumber, value)
    End Sub

    Public Sub Validatefield(isAS3 As Boolean, fieldNumber As Integer)
        machine.ValidateField(fieldNumber)
    End Sub

    Public Function Getactualmodalcode(group As Integer) As Integer
        Return machine.Modal(group)
    End Function

    Public Sub GetRotate(ByRef x As Double, ByRef y As Double, ByRef angle As Double)
        machine.GetRotate(x, y, angle)
    End Sub

    Public Sub Disablejog(disable As Boolean)
        machine.DisableJog(disable)
    End Sub

    Public Sub AddStatusmessage(text As String)
        machine.Status(text)
    End Sub
End Class

End Namespace
