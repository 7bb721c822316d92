' Startup and shutdown for the plugin's main form. The constructor takes the UCCNC interface from
' the calling plugin. Load restores window geometry and settings, checks axis velocities, fills
' the camera list, selects the active work coordinate system and applies the license state. Shown
' switches UCCNC to continuous jog, prepares the DXF layer and starts the camera. FormClosing
' cancels the first close request, saves data and restores the jog mode, then hands off to
' Closeform on a background thread. Closeform stops the camera and the plugin loop, sets MustClose
' and closes both forms on the UI thread.
Imports System
Imports System.Threading
Imports System.Linq
Imports System.Math
Imports Emgu.CV
Imports Emgu.CV.Structure
Imports Emgu.CV.CvEnum
Imports System.Reflection
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports MagnetWindows
Imports netDxf
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables
Imports netDxf.Blocks
Imports System.Text
Imports System.Windows.Forms
Imports SerialiserReference

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    Private WithEvents lblCaptureBoxTR As System.Windows.Forms.Label
    Private WithEvents lblCaptureBoxTL As System.Windows.Forms.Label
    Private WithEvents lblCaptureBoxLL As System.Windows.Forms.Label
    Private WithEvents lblCaptureBoxLR As System.Windows.Forms.Label


#Region "Global Declarations"
    Friend PluginMain As UCCNCplugin
    ''' <summary>
    ''' Gates FormClosing: while False, every close request is cancelled and turned into the
    ''' save-and-shutdown sequence. Closeform sets it True just before calling Close, so that second
    ''' close goes through.
    ''' </summary>
    Public MustClose As Boolean = False
    Public lastWorkCoord As Integer = 0
    Public lastG68 As Integer = 0
    Public lastThrProc As Boolean = False
    Public lastEstopCond As Boolean = False
    Public lastProbeTriggeredState As Boolean = False
    Public estopFlashTimer As New Stopwatch
    Public IsMovingFlag As Boolean = False
    Public abortflag As Boolean = False

    Public CurOffset As Offset = Offset.None

#Region "camera declarations"
    ''' <summary>
    ''' Shared, so this frame buffer is one value for every instance of the form, not one per form.
    ''' </summary>
    Private Shared _frame As Mat
    Friend _capture As VideoCapture = Nothing
    Dim lockVid As Boolean = False
    Dim colorLine2 As MCvScalar = New MCvScalar(0, 255, 0)
    Dim colorLine1 As MCvScalar = New MCvScalar(255, 0, 0)
    Dim colorMin As MCvScalar = New Bgr(Color.Aquamarine).MCvScalar
    Dim colorMax As MCvScalar = New Bgr(Color.Orange).MCvScalar
    Dim errorangleLast As Double = 0
    Dim targetInTol As Boolean = False
    Dim targetCount As Integer = 0  'number of passes with target in tolerance
    Dim targetcountLimit As Integer = 10 ' arbitrary
    Dim targetDistanceThresh As Integer = 10  ' target in tolerances pixels
    Dim IsSpindleFlag As Boolean = False
    Dim IsCamFlag As Boolean = False
#End Region

#Region "record coord points"
    ''' <summary>
    ''' FormClosing offers to save DXF/CSV data only when this count is above 1.
    ''' </summary>
    Public numrecpts As Integer = 0
    Public numrecptstemp As Integer = 0
    Public numrecptsLast As Integer = 0
    Public IsSaved As Boolean = False
#End Region

#Region "Auto tuning declarations"
    Dim xmaxVel As Double = 0
    Dim ymaxVel As Double = 0
    Dim zmaxVel As Double = 0
    Dim sw1 As Stopwatch = New Stopwatch
#End Region

#Region "oscope vars"

    Dim limitAngle As Boolean = False
    Dim limitcount As Integer = 0

    Dim fpsCount As Integer = 0

#End Region


    Dim CamAlive As Boolean = False

#Region "newdxf"
    Public dxfdoc As New netDxf.DxfDocument
    Public reccircpt As netDxf.Entities.Circle = New netDxf.Entities.Circle
    Public recline As netDxf.Entities.Line = New netDxf.Entities.Line
    Public ZData As Single = 0.0F
    Public dxfIsOpen As Boolean = False
    Public dxfCount As Integer = 1

    'path strings
    Dim plugpath As String = Application.StartupPath & "\plugins\MinoDor\"
    ''' <summary>
    ''' Both folder paths and fnametemp are built from plugpath when the field initialisers run, so
    ''' they are fixed once the form is constructed.
    ''' </summary>
    Dim plugpathinput As String = plugpath & "input\"
    Dim plugpathoutput As String = plugpath & "output\"
    'file name
    Dim fname As String = "MinoDor_data"
    Dim fnametemp As String = plugpath & fname
    Public sbCSV As New StringBuilder
    Public sbPerim As New StringBuilder
#End Region

#Region "License"
    Private kstrRegSubKeyName As String = "SelviVia\\MinoDor"
    Private mintTrialPeriod As Integer = 20
    Private mblnInTrial As Boolean = True
    Private mblnFullVersion As Boolean = False
    Private CodeKeyText As String = "YOUR_CODE_KEY"
    Dim IsLicensed As Boolean = False
    Dim IsDemo As Boolean = False
    Dim CntRemain As Integer = 0
#End Region  'license

    Private _autoTuneLock As New Object
#End Region


    Private Sub btnVersionCheck_Click(sender As System.Object, e As System.EventArgs) Handles btnVersionCheck.Click
        CheckVersionForNewer()
    End Sub

    ''' <summary>
    ''' Does nothing while thrMyProc holds a value. Otherwise it sends the plugin version and
    ''' Paths.url to the online check, but only when an internet connection is detected.
    ''' </summary>
    Private Sub CheckVersionForNewer()
        If thrMyProc Is Nothing Then
            Dim CurVersion As String = UC.Plugproperties.pluginversion
            Dim ck As New MyVersionCheck
            If ck.IsConnectedToInternet(Me) Then
                ck.CheckVerOnline(Me, CurVersion, Paths.url, False)
            End If
            ck = Nothing
        End If
    End Sub

#Region "init"
    ''' <summary>
    ''' UC is taken from the caller before InitializeComponent. The extra buttons and the
    ''' MagnetWinForms wrapper are created only after the designer controls exist.
    ''' </summary>
    Sub New(ByVal CallerPluginMain As UCCNCplugin)
        UC = CallerPluginMain.UC
        Me.PluginMain = CallerPluginMain
        InitializeComponent()
        AddSaveAsDefaultsButton()
        AddRestoreBackupButton()
        m_MagnetWinForms = New MagnetWinForms.MagnetWinForms(Me)
    End Sub

    Private Sub raltenia_form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The location and size are restored before the layout is built. Manual keeps Mono from
        ' centring the form after Load, over the restored location.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = My.Settings.MainFormLocation
        Me.Size = My.Settings.MainFormSize
        BuildSettingsLayout()
        InitSideButtonLabels()
        SetLeftPanelState(My.Settings.LeftPanelExpanded)
        SetRightPanelState(My.Settings.RightPanelExpanded)
        lblAppVersion.Text = UC.Plugproperties.pluginname & ", v " & UC.Plugproperties.pluginversion

        ' Each value is read once at load. Either velocity being 0 gives the load error, and the
        ' two differing gives the recommendation; for example X=0 with Y=3000 shows both messages
        ' one after the other.
        xmaxVel = UC.Getfielddouble(True, 9)
        ymaxVel = UC.Getfielddouble(True, 24)
        zmaxVel = UC.Getfielddouble(True, 39)
        ' Both warnings appear only when the error-message checkbox is ticked.
        If cbErrMsgEnable.Checked Then
            If xmaxVel = 0 Or ymaxVel = 0 Then
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "Error loading maximum axis velocity values from UCCNC.")
                End Using
            End If
            If xmaxVel <> ymaxVel Then
                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "Maximum Velocity settings for X and Y axis are not the same value.  It is recommended to set them to the same maximum value.  Please adjust UCCNC settings and restart plugin.")
                End Using
            End If
        End If

        ' Runs before the overlay colour restore and the view, jog and PID checks below, so those
        ' steps work from the loaded settings.
        LoadSettings()

        RestoreOverlayColorsFromXml(Paths.pathXMLSettings & MAIN_SETTINGS_FILE)
        UpdateDetectView()
        jogenabchangecheck()
        rbPIDchanged_check()
        ZeroPlaneZ()

        ' The list is rebuilt on every load. CamNumber becomes -1 if the rebuilt list leaves
        ' nothing selected.
        cbCamIndex.Items.Clear()
        Get_Camera_List(cbCamIndex)
        cbCamIndex.Update()
        CamNumber = cbCamIndex.SelectedIndex

        If cbToolTipsEnable.Checked Then
            Me.ttMain.Active = True
        Else
            Me.ttMain.Active = False
        End If

        'get current wrk coord and set current screen
        Dim x As Short
        ' The returned code is compared with 54 to 59. For example, 56 clicks btnG56 so its
        ' handler runs as if the user had pressed it; any other value leaves the work coordinate
        ' buttons untouched.
        x = UC.Getactualmodalcode(12)
        Try
            If x = 54 Then
                Me.btnG54.PerformClick()
            ElseIf x = 55 Then
                Me.btnG55.PerformClick()
            ElseIf x = 56 Then
                Me.btnG56.PerformClick()
            ElseIf x = 57 Then
                Me.btnG57.PerformClick()
            ElseIf x = 58 Then
                Me.btnG58.PerformClick()
            ElseIf x = 59 Then
                Me.btnG59.PerformClick()
            End If
        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Failed to get modal for woork coordinate system")
            End Using
        End Try

        ' The license info is loaded first, then the application status is worked out from it,
        ' then controls are enabled or disabled from that status; the order matters.
        LoadUCLicInfo()
        ApplicationLicStatus()
        LicenseEnabDisab()

        ' Pending window messages are pumped and the form repainted before Load returns.
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()
    End Sub

#End Region


    ''' <summary>
    ''' The LEDs are tested in a fixed order and the first one lit decides the mode. If none is lit,
    ''' the result falls back to JogStep.
    ''' </summary>
    Private Function getLastJogMode() As JogMode

        Dim res As JogMode
        If True = UC.GetLED(145) Then
            res = JogMode.JogCont
        ElseIf True = UC.GetLED(146) Then
            res = JogMode.JogStep
        ElseIf True = UC.GetLED(152) Then
            res = JogMode.MPGCont
        ElseIf True = UC.GetLED(153) Then
            res = JogMode.MPGSingle
        ElseIf True = UC.GetLED(154) Then
            res = JogMode.MPGMulti
        Else
            res = JogMode.JogStep
        End If
        Return res


    End Function

    ''' <summary>
    ''' Inverse of getLastJogMode: each mode is sent as its UCCNC button call. Unknown modes get the
    ''' JogStep button. FormClosing uses this to restore the mode recorded in Shown.
    ''' </summary>
    Private Sub setLastJogMode(ByVal jmode As JogMode)
        Select Case jmode
            Case JogMode.JogCont
                UC.Callbutton(161)
            Case JogMode.JogStep
                UC.Callbutton(162)
            Case JogMode.MPGCont
                UC.Callbutton(226)
            Case JogMode.MPGSingle
                UC.Callbutton(227)
            Case JogMode.MPGMulti
                UC.Callbutton(228)
            Case Else
                UC.Callbutton(162)
        End Select

    End Sub

    Private Sub raltenia_form_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Try
            ' The current mode is saved so FormClosing can restore it, and continuous jog is
            ' forced with the same button setLastJogMode uses for JogCont. If the UCCNC call
            ' throws, the error is swallowed and origJogMode keeps its earlier value.
            origJogMode = getLastJogMode()
            If origJogMode <> JogMode.JogCont Then
                UC.Callbutton(161)
            End If
        Catch ex As Exception
        End Try
        lblLoadedDXFPath.Text = ""
        dxfIsOpen = False
        btnDXFSave.Enabled = False

        If PluginMain.ViewForm IsNot Nothing Then
            Me.ViewForm = PluginMain.ViewForm
        End If

        ' Both layer lists are cleared before the default layer is created. EnsureActiveLayer runs
        ' now and again through BeginInvoke, so the second pass happens once the messages already
        ' queued have been processed.
        comboxLayer.Items.Clear()
        ViewForm.frmview_comboxLayer.Items.Clear()
        CreateInitialLayer()
        EnsureActiveLayer()
        Me.BeginInvoke(New MethodInvoker(AddressOf EnsureActiveLayer))

        Try
            If cbCheckVersionLoad.Checked Then
                CheckVersionForNewer()
            End If
        Catch ex As Exception
            If cbErrMsgEnable.Checked Then
                RalteNiaMsgBox.Show("version check error or no network connection")
            End If
        End Try

        ' UCCNC's own jogging follows the checkbox while the form is open; FormClosing always
        ' re-enables it.
        If cbDisableUCJog.Checked Then
            UC.Disablejog(True)
        Else
            UC.Disablejog(False)
        End If

        'set jog,power,feed alternate screens
        setScreens()
        setColorGrayMode()

        'start the camera now that Width / Height controls and the CaptureBox are fully laid out.
        AutoStartCamera()

    End Sub

    ''' <summary>
    ''' Make sure comboxLayer has a valid selected, active layer so entity edit/load works.
    ''' Creates the initial "Layer_0" if the drawing has no layers.
    ''' Returns True when there is an active layer after the call.
    ''' </summary>
    Friend Function EnsureActiveLayer() As Boolean
        ' A combo that already has a selection with non-empty text is accepted without touching
        ' the document.
        If comboxLayer.SelectedIndex >= 0 AndAlso comboxLayer.Text <> "" Then Return True
        Try
            ' Runs when either the document has no layers or the combo is empty.
            If dxfdoc.Layers.Count = 0 OrElse comboxLayer.Items.Count = 0 Then
                CreateInitialLayer()
            End If
            If comboxLayer.Items.Count > 0 Then
                ' Prefers "Layer_0" when listed, otherwise the first item; for example, items
                ' {"Top","Layer_0"} select index 1, while {"Top"} selects index 0. Exceptions are
                ' swallowed, and the return value reports whatever selection remains.
                Dim idx As Integer = comboxLayer.Items.IndexOf("Layer_0")
                comboxLayer.SelectedIndex = If(idx >= 0, idx, 0)
            End If
        Catch
        End Try
        Return comboxLayer.SelectedIndex >= 0 AndAlso comboxLayer.Text <> ""
    End Function

    ''' <summary>
    ''' The point is only a carrier that brings defaultlayer into dxfdoc through AddEntity, and it
    ''' is removed straight after. The view form then reloads its layer and entity lists from the
    ''' document.
    ''' </summary>
    Public Sub CreateInitialLayer()

        'defaults
        Dim drawcolor As New netDxf.AciColor(Color.Yellow.R, Color.Yellow.G, Color.Yellow.B)
        Dim defaultlayer As New netDxf.Tables.Layer("Layer_0") With {.Color = drawcolor, .IsVisible = True}
        Dim dt_Point = New netDxf.Entities.Point(New netDxf.Vector3(0, 0, 0)) With {.Layer = defaultlayer}
        dxfdoc.AddEntity(dt_Point)
        dxfdoc.RemoveEntity(dt_Point, False)

        ViewForm.reloadLayerList(dxfdoc)
        ViewForm.reloadEntityList(dxfdoc)

        ViewForm.RefreshLayers()

    End Sub

#Region "MAIN form overlay settings"

    ''' <summary>
    ''' An existing settings file is validated, and a damaged one can be replaced by the newest
    ''' backup. A missing file leads to a check of the old plugin-folder location, and failing that,
    ''' to first-run setup. Any exception ends in a generic error message, with settings left as far
    ''' as they had been loaded.
    ''' </summary>
    Public Sub LoadSettings()
        Try
            Dim xmlMainSettings As String = Paths.pathXMLSettings & MAIN_SETTINGS_FILE

            Dim pathXMLSettingsPriorV14 As String = Paths.pathPluginDir & MAIN_SETTINGS_FILE

            If File.Exists(xmlMainSettings) Then
                ' Guard against a zero-byte / truncated / corrupt file making the
                ' deserializer throw and silently reset everything to defaults.
                ' If the main file is bad, try the newest backup before giving up.
                Dim loadPath As String = xmlMainSettings
                If Not SettingsFiles.IsValidSettingsFile(xmlMainSettings) Then
                    Dim newest As String = SettingsFiles.NewestBackup(xmlMainSettings)
                    ' AndAlso ensures the Yes/No dialog is shown only when a backup exists.
                    ' Declining, or having no backup, sets the load-failed flag and keeps
                    ' defaults.
                    If newest IsNot Nothing AndAlso
                       RalteNiaMsgBox.Show("The settings file " & xmlMainSettings & " is damaged or empty." & vbCrLf & vbCrLf &
                                       "Load the newest backup instead?" & vbCrLf & newest,
                                       "Settings file damaged", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        loadPath = newest
                    Else
                        SettingsFiles.mMainSettingsLoadFailed = True
                        RalteNiaMsgBox.Show("The settings file " & xmlMainSettings & " could not be read. " &
                                        "Defaults are in use and settings will NOT be auto-saved this session, so the file isn't overwritten." & vbCrLf &
                                        "Backups are in the Backups folder beside it.",
                                        "Settings not loaded")
                    End If
                Else
                    ' A backup is taken only on the valid path, before the file is loaded.
                    SettingsFiles.BackupIfValid(xmlMainSettings)
                End If
                ' The load-failed flag blocks deserialisation, so a damaged file is never read
                ' into the form.
                If Not SettingsFiles.mMainSettingsLoadFailed Then
                    DeserialiseMainSettings(loadPath)
                End If

            Else

                If File.Exists(pathXMLSettingsPriorV14) Then

                    If RalteNiaMsgBox.Show("A MinoDor.xml settings file was found in the old location, Load it and move to new settings location?" & vbCrLf & vbCrLf & " NOTE:  Old format settings may not fully transfer/open.  Please check and update your settings after first run, or reload initial defaults from settings tab", "Load old XML file?", MessageBoxButtons.YesNo) = DialogResult.Yes Then

                        DeserialiseMainSettings(pathXMLSettingsPriorV14)
                        ' The copy runs before Kill, so the old file is deleted only after the
                        ' copy succeeded; a failure in either jumps to the generic error message.
                        FileCopy(pathXMLSettingsPriorV14, xmlMainSettings)
                        Kill(pathXMLSettingsPriorV14)

                    Else
                        FirstRunSetup()
                    End If

                Else

                    FirstRunSetup()

                End If

            End If

        Catch ex As Exception
            Using New Centered_MessageBox(Me)
                RalteNiaMsgBox.Show(Me, "Error loading saved settings from XML file.")
            End Using
        End Try
    End Sub

    Private Sub raltenia_form_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' While MustClose is False, the close is always cancelled; the real close comes later from
        ' Closeform.
        If MustClose = False Then

            e.Cancel = True

            If cbAutoSaveSettings.Checked Then
                Try
                    formsave(True)
                Catch ex As Exception
                    Using New Centered_MessageBox(Me)
                        RalteNiaMsgBox.Show(Me, "error saving settings")
                    End Using
                End Try
            End If

            ' The save prompt appears only when more than one point was recorded. Yes saves and
            ' closes the DXF; No, or too few points, replaces dxfdoc with an empty document.
            If dxfdoc IsNot Nothing And numrecpts > 1 Then
                Dim res As DialogResult
                ' Centered_MessageBox centers the modal dialog on this form, whose monitor may
                ' differ from the monitor that was current when the close was initiated.
                Using New Centered_MessageBox(Me)
                    res = RalteNiaMsgBox.Show(Me, "Save current DXF/CSV Data?  Yes to save, No to discard", "Save data?", MessageBoxButtons.YesNo)
                End Using

                If res = Windows.Forms.DialogResult.Yes Then
                    Try
                        saveDXF()
                        closeDXF()
                    Catch ex As Exception
                        Using New Centered_MessageBox(Me)
                            RalteNiaMsgBox.Show(Me, "file save error")
                        End Using
                    End Try
                Else
                    dxfdoc = New DxfDocument
                End If
            Else
                dxfdoc = New DxfDocument
            End If
            Try
                setLastJogMode(origJogMode)
            Catch ex As Exception
            End Try

            ' viewform closed on its own thread/dispatcher and can't run synchronously to 
            ' save its position, so do it here (before the view form is actually closed)
            If ViewForm.WindowState = FormWindowState.Normal Then
                My.Settings.ViewFormLocation = ViewForm.Location
                My.Settings.ViewFormSize = ViewForm.Size
            End If
            If Me.WindowState = FormWindowState.Normal Then
                My.Settings.MainFormLocation = Me.Location
                My.Settings.MainFormSize = Me.Size
            End If
            My.Settings.Save()
            ' end of view form settings saves

            UC.Disablejog(False)

            ' Closeform runs on its own thread, carrying the UI culture, so its wait of up to 5
            ' seconds for the plugin loop does not freeze the UI thread.
            Dim t As New Thread(AddressOf Closeform)
            t.CurrentCulture = Thread.CurrentThread.CurrentCulture
            t.Start()
        End If

    End Sub

    ''' <summary>
    ''' Try to marshal <paramref name="action"/> onto this form's UI thread.
    ''' </summary>
    ''' <returns>True when the action was handed to the UI thread (or run synchronously,
    ''' e.g. handle not created yet); False when the form is disposed or the cross-thread
    ''' call fails (e.g. during shutdown), in which case callers should just clean up locally.</returns>
    Private Function TryOnUiThread(ByVal action As System.Action) As Boolean
        Try
            If Me.IsDisposed Then
                Return False
            End If
            If Me.IsHandleCreated Then
                ' Invoke blocks the calling thread until the UI thread has run the action.
                Me.Invoke(action)
            Else
                action.Invoke()
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on the background thread started by FormClosing. It first stops the capture, then waits
    ''' for the plugin loop, then closes the forms through the UI thread; errors at each stage are
    ''' swallowed so the thread always finishes.
    ''' </summary>
    Public Sub Closeform()
        Try
            Try
                If _captureInProgress Then
                    If (_capture IsNot Nothing) Then
                        _capture.Stop()
                        ReleaseData()
                        ' This branch runs only while the flag is True, so the toggle sets it to
                        ' False.
                        _captureInProgress = Not _captureInProgress
                    End If
                End If
                VidThread = Nothing
                _capture = Nothing
                ' Update the on-screen label from the background thread via Invoke.
                TryOnUiThread(Sub() lblVidInfo.Text = "stopped")
            Catch ex As Exception
            End Try

            PluginMain.LoopStop = True
            Dim timecheck As Stopwatch = Stopwatch.StartNew()
            ' Polls every 10 ms; if LoopWorking never clears, the loop gives up after about 5000
            ' ms, roughly 500 polls.
            Do While (PluginMain.LoopWorking And (timecheck.ElapsedMilliseconds < 5000))
                Thread.Sleep(10)
            Loop

            ' Must be set before Me.Close below, so that FormClosing lets the close through
            ' instead of starting another shutdown.
            MustClose = True

            ' Close/dispose the view form and this form on the UI thread. The cross-thread
            ' Invoke can throw during shutdown (expected); swallow so we never hang the thread.
            TryOnUiThread(
            Sub()
                'close view form first
                Dim f As MinoDor.frmViewer = PluginMain.ViewForm
                If f IsNot Nothing AndAlso Not f.IsDisposed Then
                    Try
                        ' The magnet wrapper's handle is released and destroyed before the view
                        ' form closes, and the field is cleared.
                        If f.m_MagnetWinForms IsNot Nothing Then
                            f.m_MagnetWinForms.ReleaseHandle()
                            f.m_MagnetWinForms.DestroyHandle()
                            f.m_MagnetWinForms = Nothing
                        End If
                        f.Close()
                        f.Dispose()
                    Catch ex As Exception
                    End Try
                End If
                Try
                    If m_MagnetWinForms IsNot Nothing Then
                        m_MagnetWinForms.ReleaseHandle()
                        m_MagnetWinForms.DestroyHandle()
                        m_MagnetWinForms = Nothing
                    End If
                    ' This close re-enters FormClosing, which now passes because MustClose is
                    ' True; Dispose follows in the same UI-thread call.
                    Me.Close()
                    Me.Dispose()
                Catch ex As Exception

                End Try
            End Sub)
        Catch ex As Exception
        End Try



    End Sub

#End Region

End Class
End Namespace
