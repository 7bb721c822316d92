' Stand-in for the UCCNC host program (not the real host). Usage: UCCNCHost.exe [plug-in DLL]
' Without an argument it loads the first DLL in <exe folder>/plugins that holds a UCCNCplugin class,
' starts it, and runs until the plug-in's windows are gone.
Imports System.Globalization
Imports System.Threading

Namespace UCCNCHost

Public Module Program
    <STAThread>
    Function Main(args() As String) As Integer
        ' Numbers in G-code lines are written in the current culture; the host runs in en-US.
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ShowExceptionsAndGoOn()
        Dim dll As String = If(args.Length > 0, args(0), PluginHost.FindPlugin())
        If dll Is Nothing Then
            Console.Error.WriteLine("No plug-in with a UCCNCplugin class in " & PluginHost.PluginsFolder())
            Return 1
        End If
        Dim host As New PluginHost(dll)
        host.Start()
        host.RunUntilClosed()
        host.Shutdown()
        Return 0
    End Function

    ''' <summary>An exception that escapes a plug-in's handler on the UI thread is shown and the run
    ''' goes on (Abort ends it), as .NET Framework does for a WinForms program that sets no handler;
    ''' Mono's own default ends the run.</summary>
    Public Sub ShowExceptionsAndGoOn()
        AddHandler Application.ThreadException, AddressOf ShowException
    End Sub

    Public Sub ShowException(sender As Object, e As ThreadExceptionEventArgs)
        Using d As New ThreadExceptionDialog(e.Exception)
            If d.ShowDialog() = DialogResult.Abort Then Application.Exit()
        End Using
    End Sub
End Module

End Namespace
