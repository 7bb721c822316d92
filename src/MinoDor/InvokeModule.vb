' Runs an action on the thread that owns a control. myInvoke waits for it, myBeginInvoke posts it
' without waiting, and both run it directly when already on that thread.
Imports System.Runtime.CompilerServices
Namespace MinoDor
Module InvokeModule
    Public Sub myInvoke(ByVal control As Control, ByVal action As Action)
        If control.InvokeRequired Then
            control.Invoke(New MethodInvoker(Sub() action.Invoke()))
        Else
            action.Invoke()
        End If
    End Sub

    Public Sub myBeginInvoke(ByVal control As Control, ByVal action As Action)
        If control.InvokeRequired Then
            control.BeginInvoke(New MethodInvoker(Sub() action.Invoke()))
        Else
            action.Invoke()
        End If
    End Sub
End Module
End Namespace
