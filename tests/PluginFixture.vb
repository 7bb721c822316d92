Imports System.IO
Imports System.Threading
Imports MinoDor

''' <summary>
''' Starts the plug-in once for the whole run, as the host does: the host stand-in loads MinoDor.dll,
''' calls the start class's events on one UI thread, which then runs the message loop. Tests reach
''' the forms through Ui(...), and every dialog the plug-in opens is recorded in Seen and answered.
''' </summary>
Public Module Plugin
    Public ReadOnly Seen As New List(Of String)
    ''' <summary>Text fragment of a dialog -> the text of the button to press.</summary>
    Public ReadOnly Answers As New Dictionary(Of String, String)
    ''' <summary>A test's own handling of a dialog (return True when handled).</summary>
    Public DialogHandler As Func(Of Form, Boolean)
    Public ReadOnly CameraDir As String = Path.Combine(Path.GetTempPath(), "minodor-cameras-" & Guid.NewGuid().ToString("N"))

    Private _host As UCCNCHost.PluginHost
    Private _marshal As Control
    Private ReadOnly _started As New ManualResetEvent(False)
    Private _startError As Exception

    Public ReadOnly Property Host As UCCNCHost.PluginHost
        Get
            If _host Is Nothing Then EnsureStarted()
            Return _host
        End Get
    End Property

    Public ReadOnly Property Start As UCCNCplugin
        Get
            Return DirectCast(Host.Plugin, UCCNCplugin)
        End Get
    End Property

    Public ReadOnly Property Main As RalteNia_Form
        Get
            Return Start.MyForm
        End Get
    End Property

    Public ReadOnly Property Viewer As frmViewer
        Get
            Return Start.ViewForm
        End Get
    End Property

    Public ReadOnly Property UC As Plugininterface.Entry
        Get
            Return Host.UC
        End Get
    End Property

    ''' <summary>The main form's circle diameter, a setting the settings tests change and read back.</summary>
    Public Property CircDiam As Decimal
        Get
            Return Ui(Function() Main.nudCircDiam.Value)
        End Get
        Set(v As Decimal)
            Ui(Sub() Main.nudCircDiam.Value = v)
        End Set
    End Property

    Public Sub Ui(action As Action)
        EnsureStarted()
        _marshal.Invoke(action)
    End Sub

    Public Function Ui(Of T)(f As Func(Of T)) As T
        EnsureStarted()
        Return DirectCast(_marshal.Invoke(f), T)
    End Function

    ''' <summary>Runs an action on the UI thread without waiting (for one that opens a modal dialog).</summary>
    Public Sub UiPost(action As Action)
        EnsureStarted()
        _marshal.BeginInvoke(action)
    End Sub

    Public Function WaitFor(condition As Func(Of Boolean), Optional timeoutMs As Integer = 10000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            If Ui(condition) Then Return True
            Thread.Sleep(50)
        Loop While sw.ElapsedMilliseconds < timeoutMs
        Return False
    End Function

    ''' <summary>Runs the action with dialogs that hold fragment answered by button.</summary>
    Public Sub Answer(fragment As String, button As String, action As Action)
        Answers(fragment) = button
        Try
            action()
        Finally
            Answers.Remove(fragment)
        End Try
    End Sub

    ''' <summary>The dialogs seen since the call, after a short settle.</summary>
    Public Function SeenDuring(action As Action, Optional settleMs As Integer = 300) As List(Of String)
        Dim n As Integer
        SyncLock Seen
            n = Seen.Count
        End SyncLock
        action()
        Thread.Sleep(settleMs)
        Ui(Sub() Application.DoEvents())
        SyncLock Seen
            Return Seen.Skip(n).ToList()
        End SyncLock
    End Function

    Private _ready As Boolean
    ''' <summary>At start: the main window's saved and actual location, then the viewer's.</summary>
    Public StartLocations As Point()

    Private Sub EnsureStarted()
        If _ready Then Return
        SyncLock _started
            If _host Is Nothing AndAlso _startError Is Nothing Then
                Directory.CreateDirectory(CameraDir)
                Using bmp As New Bitmap(640, 480), g = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.FillRectangle(Brushes.Black, 200, 140, 240, 200)
                    g.FillRectangle(Brushes.Black, 560, 400, 20, 20)
                    bmp.Save(Path.Combine(CameraDir, "part.png"), Imaging.ImageFormat.Png)
                End Using
                Environment.SetEnvironmentVariable("MINODOR_CAMERA_DIR", CameraDir)
                Dim t As New Thread(AddressOf UiThread) With {.IsBackground = True, .Name = "plug-in UI"}
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
                ' The message loop ends before the test domain unloads, so no paint is cut off.
                AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                                     Try
                                                                         _marshal.Invoke(New Action(AddressOf Application.ExitThread))
                                                                         t.Join(5000)
                                                                     Catch ex As Exception
                                                                     End Try
                                                                 End Sub
                _started.WaitOne()
                Dim answerer As New Thread(AddressOf AnswerDialogs) With {.IsBackground = True}
                answerer.Start()
                If Not WaitFor(Function() Main IsNot Nothing AndAlso Main.Visible AndAlso Viewer IsNot Nothing AndAlso Viewer.Visible, 60000) Then
                    Throw New TimeoutException("The plug-in's windows did not open: " & String.Join(" | ", Seen))
                End If
                Thread.Sleep(1000)
                StartLocations = Ui(Function() {My.MySettings.Default.MainFormLocation, Main.Location, My.MySettings.Default.ViewFormLocation, Viewer.Location})
                _ready = True
            End If
            If _startError IsNot Nothing Then Throw New Exception("The plug-in did not start", _startError)
        End SyncLock
    End Sub

    Private Sub UiThread()
        Try
            _marshal = New Control()
            Dim h = _marshal.Handle
            _host = New UCCNCHost.PluginHost(GetType(UCCNCplugin).Assembly.Location)
        Catch ex As Exception
            _startError = ex
            _started.Set()
            Return
        End Try
        _started.Set()
        _marshal.BeginInvoke(New Action(AddressOf _host.Start))
        Application.Run()
    End Sub

    ' Every 100 ms: a modal dialog of the plug-in's (any form but the two windows) is recorded and
    ' answered: by a test's handler, by Answers, else Cancel, else No, else its accept button.
    Private Sub AnswerDialogs()
        Do
            Thread.Sleep(100)
            Try
                _marshal.Invoke(New Action(AddressOf AnswerOnce))
            Catch ex As Exception
            End Try
        Loop
    End Sub

    Private Sub AnswerOnce()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim text = String.Join(" ", Descendants(f).OfType(Of Label)().Select(Function(l) l.Text).Concat(
                                        Descendants(f).OfType(Of TextBox)().Where(Function(b) b.ReadOnly).Select(Function(b) b.Text)))
            SyncLock Seen
                If Seen.Count = 0 OrElse Not Object.ReferenceEquals(f.Tag, Seen) Then Seen.Add(f.Text & ": " & text)
            End SyncLock
            f.Tag = Seen
            If DialogHandler IsNot Nothing AndAlso DialogHandler(f) Then Continue For
            Dim buttons = Descendants(f).OfType(Of Button)().Where(Function(b) b.Visible AndAlso b.Enabled).ToList()
            Dim pick As Button = Nothing
            For Each a In Answers
                If text.Contains(a.Key) OrElse f.Text.Contains(a.Key) Then pick = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = a.Value)
                If pick IsNot Nothing Then Exit For
            Next
            If pick Is Nothing Then pick = TryCast(f.CancelButton, Button)
            If pick Is Nothing Then pick = buttons.FirstOrDefault(Function(b) b.DialogResult = DialogResult.No)
            If pick Is Nothing Then pick = TryCast(f.AcceptButton, Button)
            If pick Is Nothing Then pick = buttons.FirstOrDefault()
            If pick IsNot Nothing Then pick.PerformClick() Else f.Close()
        Next
    End Sub

    Public Iterator Function Descendants(c As Control) As IEnumerable(Of Control)
        For Each child As Control In c.Controls
            Yield child
            For Each d In Descendants(child)
                Yield d
            Next
        Next
    End Function
End Module
