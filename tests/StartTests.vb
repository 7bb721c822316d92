Imports Xunit

''' <summary>The plug-in starts from the host stand-in through its start class.</summary>
Public Class StartTests
    <Fact>
    Public Sub BothWindowsOpenAndTheDroShowsTheMachine()
        ' The move is entered through the host's G-code entry, and the wait requires the machine
        ' to have stopped within 0.001 of X 12.5 before the windows are checked.
        Plugin.UC.Code("G0 X12.5 Y-3")
        Assert.True(Plugin.WaitFor(Function() Plugin.UC.IsMoving() = False AndAlso Math.Abs(Plugin.UC.GetXpos() - 12.5) < 0.001))
        Assert.True(Plugin.Ui(Function() Plugin.Main.Visible AndAlso Plugin.Viewer.Visible))
        ' The main window's DRO shows four decimals, so 12.5 reads "12.5000"; the label's current
        ' text, read on the UI thread, is the failure message if the wait runs out.
        Assert.True(Plugin.WaitFor(Function() Plugin.Main.LabelXAxis.Text = "12.5000"), Plugin.Ui(Function() Plugin.Main.LabelXAxis.Text))
    End Sub

    <Fact>
    Public Sub AnExceptionEscapingAClickHandlerIsShownAndTheHostGoesOn()
        Dim label = Plugin.Main.lblVKStatus
        Dim fails As EventHandler = Sub() Throw New InvalidOperationException("a slip in a click handler")
        ' Installs the host's exception display on the UI thread; the Finally block takes
        ' ShowException off Application.ThreadException again.
        Plugin.Ui(AddressOf UCCNCHost.Program.ShowExceptionsAndGoOn)
        ' Answers the message box that carries the exception text with Ignore, so the dialog
        ' closes and the message loop carries on.
        Plugin.Answers("a slip in a click handler") = "Ignore"
        AddHandler label.Click, fails
        Try
            ' A left click on the label, posted to the message loop as a user's click is.
            Dim swf = GetType(Control).Assembly, msg = swf.GetType("System.Windows.Forms.Msg")
            ' PostMessage is looked up by its exact parameters (handle, Msg, wParam, lParam), so
            ' the click is queued and handled by the message loop instead of calling the handler
            ' directly.
            Dim post = swf.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
            Dim h = Plugin.Ui(Function() label.Handle)
            Dim seen = Plugin.SeenDuring(Sub()
                                             post.Invoke(Nothing, {h, [Enum].ToObject(msg, &H201), New IntPtr(1), New IntPtr(&H20002)}) ' button down at (2, 2)
                                             post.Invoke(Nothing, {h, [Enum].ToObject(msg, &H202), IntPtr.Zero, New IntPtr(&H20002)}) ' button up
                                         End Sub, 1000)
            Assert.Contains(seen, Function(s) s.Contains("a slip in a click handler"))
            Assert.True(Plugin.Ui(Function() Plugin.Main.Visible AndAlso Plugin.Viewer.Visible))
        Finally
            RemoveHandler label.Click, fails
            RemoveHandler Application.ThreadException, AddressOf UCCNCHost.Program.ShowException
            Plugin.Answers.Remove("a slip in a click handler")
        End Try
    End Sub
End Class
