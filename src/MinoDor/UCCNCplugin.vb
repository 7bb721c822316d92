''' <summary>
''' The plug-in's start class. The host finds it by its name, creates it and calls its events by
''' name: Getproperties_event, Init_event, Startup_event, Loop_event (on the host's loop thread),
''' Buttonpress_event, Configure_event, Showup_event and Shutdown_event. The forms reach the host
''' and each other through it.
''' </summary>
Public Class UCCNCplugin
    Friend UC As Plugininterface.Entry
    Friend MyForm As MinoDor.RalteNia_Form
    Friend ViewForm As MinoDor.frmViewer
    ''' <summary>
    ''' Closeform sets LoopStop, then waits while LoopWorking is True, before the forms close.
    ''' </summary>
    Friend LoopStop As Boolean = False
    Friend LoopWorking As Boolean = False
    ''' <summary>
    ''' The host button (or hotkey) code that shows the plug-in, set in ConfigForm; 0 is none.
    ''' </summary>
    Friend OpenButtonCode As Integer = 0

    ' Name and version are read by the main form (title, version label, licence), so they are
    ' filled here, before the host calls Init_event and any form loads.
    Public Function Getproperties_event(ByVal Properties As Plugininterface.Entry.Pluginproperties) As Plugininterface.Entry.Pluginproperties
        Properties.author = "MinoDor"
        Properties.pluginname = "MinoDor"
        Properties.pluginversion = Me.GetType().Assembly.GetName().Version.ToString(3)
        Return Properties
    End Function

    ' UC must be set before any form is built: both constructors read it.
    Public Sub Init_event(ByVal UC As Plugininterface.Entry)
        Me.UC = UC
        OpenButtonCode = MinoDor.ConfigForm.LoadButtonCode()
    End Sub

    Public Sub Startup_event()
        ShowPlugin()
    End Sub

    Public Sub Showup_event()
        ShowPlugin()
    End Sub

    Public Sub Loop_event()
        If LoopStop Then Return
        LoopWorking = True
        ' The forms read the host through their own timers, so the loop has no work of its own.
        LoopWorking = False
    End Sub

    Public Sub Buttonpress_event(ByVal buttonnumber As Integer, ByVal onscreen As Boolean)
        If OpenButtonCode <> 0 AndAlso buttonnumber = OpenButtonCode Then
            ShowPlugin()
        End If
    End Sub

    Public Sub Configure_event()
        Using f As New MinoDor.ConfigForm(Me)
            f.ShowDialog()
        End Using
    End Sub

    ' The main form's FormClosing saves and starts Closeform, which closes both forms.
    Public Sub Shutdown_event()
        If MyForm IsNot Nothing AndAlso Not MyForm.IsDisposed Then
            If MyForm.InvokeRequired Then
                MyForm.BeginInvoke(New MethodInvoker(AddressOf MyForm.Close))
            Else
                MyForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Brings the open forms to the front, or builds new ones when there are none or they were
    ''' closed. The viewer is shown before the main form so its Shown runs first: the main form's
    ''' Shown fills the viewer's layer list, and the viewer's Shown needs MyForm already set.
    ''' </summary>
    Private Sub ShowPlugin()
        If MyForm IsNot Nothing AndAlso Not MyForm.IsDisposed Then
            If MyForm.InvokeRequired Then
                MyForm.BeginInvoke(New MethodInvoker(AddressOf ShowPlugin))
                Return
            End If
            If MyForm.WindowState = FormWindowState.Minimized Then MyForm.WindowState = FormWindowState.Normal
            ' A hidden viewer is shown again the way the main form's Show Viewer button does it.
            If ViewForm IsNot Nothing AndAlso Not ViewForm.IsDisposed Then
                If ViewForm.Visible Then ViewForm.BringToFront() Else MyForm.btnViewer_Click(Nothing, EventArgs.Empty)
            End If
            MyForm.BringToFront()
            MyForm.Activate()
            Return
        End If
        ' Closeform left LoopStop set and ViewForm pointing at the disposed viewer.
        LoopStop = False
        MyForm = New MinoDor.RalteNia_Form(Me)
        ViewForm = New MinoDor.frmViewer(Me)
        ViewForm.Show()
        ViewForm.m_MagnetWinForms.AssignHandle(ViewForm.Handle)
        MyForm.Show()
    End Sub
End Class
