' Stand-in for the UCCNC host program (not the real host): loads a plug-in DLL, creates its start
' class UCCNCplugin and calls its events by name as the host does: properties, init with the Entry,
' startup, the loop event about every 40 ms on its own thread, button presses and shutdown.
' The host program (Program.vb) and the tests both start the plug-in through this class.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

Namespace UCCNCHost

Public Class PluginHost
    Public ReadOnly Property UC As Plugininterface.Entry
    Public ReadOnly Property Plugin As Object
    Public ReadOnly Property PluginAssembly As Assembly

    Private ReadOnly marshal As New Control()
    Private ReadOnly stopLoop As New ManualResetEvent(False)
    Private loopThread As Thread

    ''' <summary>The host's plugins folder: "plugins" next to the exe.</summary>
    Public Shared Function PluginsFolder() As String
        Return Path.Combine(Application.StartupPath, "plugins")
    End Function

    ''' <summary>The first DLL in the plugins folder that holds a start class, or Nothing.</summary>
    Public Shared Function FindPlugin() As String
        Dim folder As String = PluginsFolder()
        If Not Directory.Exists(folder) Then Return Nothing
        For Each dll As String In Directory.GetFiles(folder, "*.dll").OrderBy(Function(f) f)
            Try
                If FindStartClass(Assembly.LoadFrom(dll)) IsNot Nothing Then Return dll
            Catch ex As Exception
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>Plugins.UCCNCplugin, else any type named UCCNCplugin.</summary>
    Public Shared Function FindStartClass(asm As Assembly) As Type
        Dim types() As Type
        Try
            types = asm.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
        End Try
        Return If(types.FirstOrDefault(Function(t) t.FullName = "Plugins.UCCNCplugin"),
                  types.FirstOrDefault(Function(t) t.Name = "UCCNCplugin"))
    End Function

    ''' <summary>Loads the plug-in and creates its start class; call on the UI thread.</summary>
    Public Sub New(pluginDll As String)
        Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(pluginDll))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(s, e)
                Dim f As String = Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                Return If(File.Exists(f), Assembly.LoadFrom(f), Nothing)
            End Function
        PluginAssembly = Assembly.LoadFrom(pluginDll)
        Dim startClass As Type = FindStartClass(PluginAssembly)
        If startClass Is Nothing Then Throw New InvalidOperationException("No UCCNCplugin class in " & pluginDll)
        Plugin = Activator.CreateInstance(startClass)
        Dim h As IntPtr = marshal.Handle ' Callbutton presses are posted through it to this thread
        UC = New Plugininterface.Entry(AddressOf Callbutton)
    End Sub

    ''' <summary>Calls a plug-in event by name if the start class has it.</summary>
    Public Function CallEvent(name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = Plugin.GetType().GetMethod(name)
        If m Is Nothing Then Return Nothing
        Try
            Return m.Invoke(Plugin, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    ''' <summary>Properties, init, startup, then the loop thread.</summary>
    Public Sub Start()
        Dim props = CallEvent("Getproperties_event", New Plugininterface.Entry.Pluginproperties())
        If props IsNot Nothing Then UC.Plugproperties = CType(props, Plugininterface.Entry.Pluginproperties)
        CallEvent("Init_event", UC)
        CallEvent("Startup_event")
        loopThread = New Thread(AddressOf RunLoop) With {.IsBackground = True, .Name = "host loop"}
        loopThread.Start()
    End Sub

    Private Sub RunLoop()
        Do Until stopLoop.WaitOne(40)
            Try
                CallEvent("Loop_event")
            Catch ex As Exception
                Console.Error.WriteLine("Loop_event: " & ex.Message)
            End Try
        Loop
    End Sub

    ''' <summary>A host-screen button press (onscreen), as the host reports it to every plug-in.</summary>
    Public Sub PressButton(buttonNumber As Integer, Optional onscreen As Boolean = True)
        CallEvent("Buttonpress_event", buttonNumber, onscreen)
    End Sub

    ' Entry.Callbutton from any thread: reported to the plug-in later, on this thread.
    Private Sub Callbutton(buttonNumber As Integer)
        Try
            If Not marshal.IsDisposed Then marshal.BeginInvoke(New MethodInvoker(Sub() PressButton(buttonNumber, False)))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>The plug-in's windows still open (visible and not disposed).</summary>
    Public Function PluginForms() As List(Of Form)
        Return Application.OpenForms.Cast(Of Form)().Where(
            Function(f) f.GetType().Assembly Is PluginAssembly AndAlso Not f.IsDisposed AndAlso f.Visible).ToList()
    End Function

    ''' <summary>Runs the message loop until the plug-in's windows are gone.</summary>
    Public Sub RunUntilClosed()
        Using ctx As New ApplicationContext(), t As New System.Windows.Forms.Timer() With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   If PluginForms().Count = 0 Then t.Stop() : ctx.ExitThread()
                               End Sub
            t.Start()
            Application.Run(ctx)
        End Using
    End Sub

    ''' <summary>Shutdown event, then messages handled until the plug-in's windows are gone (the
    ''' plug-in closes them from a worker thread through this one), then the loop thread ends.</summary>
    Public Sub Shutdown(Optional timeoutMilliseconds As Integer = 60000)
        CallEvent("Shutdown_event")
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While PluginForms().Count > 0 AndAlso sw.ElapsedMilliseconds < timeoutMilliseconds
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        stopLoop.Set()
        If loopThread IsNot Nothing Then loopThread.Join(2000)
        marshal.Dispose()
    End Sub
End Class

End Namespace
