' Stand-in for the UCCNC host program (not the real host). Usage: UCCNCHost.exe [plug-in DLL]
' Without an argument it loads the first DLL in <exe folder>/plugins that holds a UCCNCplugin class,
' starts it, and runs until the plug-in's windows are gone.
Imports System.Globalization
Imports System.Threading

Namespace UCCNCHost

Module Program
    <STAThread>
    Function Main(args() As String) As Integer
        ' Numbers in G-code lines are written in the current culture; the host runs in en-US.
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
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
End Module

End Namespace
