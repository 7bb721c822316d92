Imports System.IO
Imports System.Net
Imports System.Reflection
Imports Microsoft.Win32
Imports MinoDor
Imports Xunit

''' <summary>Settings, licence and help, through the main form's own buttons.</summary>
Public Class SettingsLicenceTests
    Private Shared ReadOnly Property F As RalteNia_Form
        Get
            ' Read anew on each use, so it always gives the fixture's current main form.
            Return Plugin.Main
        End Get
    End Property

    ' A user's click on b (also on a page of a closed settings window); the dialogs shown meanwhile.
    Private Shared Function Press(b As Control) As String
        ' OnClick is invoked by reflection instead of PerformClick, because PerformClick does
        ' nothing on a control that cannot be selected. The result joins the dialogs seen with " |
        ' " and is "" when none appeared.
        Return String.Join(" | ", Plugin.SeenDuring(Sub() Plugin.Ui(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {EventArgs.Empty}))))
    End Function

    ' A control the form keeps Private, found by its name.
    Private Shared Function Ctl(name As String) As Control
        ' Searches every nested control. It throws if no control has that name.
        Return F.Controls.Find(name, True)(0)
    End Function

    Private Shared Function Field(name As String) As Object
        ' Reads a private field of the form by reflection. A wrong name leaves GetField with
        ' Nothing and the call fails.
        Return GetType(RalteNia_Form).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
    End Function

    <Fact>
    Public Sub FreshMachineGetsTheFirstRunChoiceAndTheTrial()
        ' Checks the dialogs recorded while the fixture started the plug-in. A copy is taken on
        ' the UI thread.
        Assert.Contains(Plugin.Ui(Function() Plugin.Seen.ToList()), Function(s) s.Contains("No saved settings were found"))
        Assert.Contains("-- Demo Mode -- 20 days remaining.", Plugin.Ui(Function() F.Text))
    End Sub

    <Fact>
    Public Sub SavedSettingsLoadAgainAndADamagedFileFallsBackToTheNewestBackup()
        Dim live = Paths.pathXMLSettings & "MinoDor.xml"
        ' The value is saved as 0.35 and then changed to 0.5, so the reload shows where the value
        ' came from.
        CircDiam = 0.35D
        Press(F.btnSaveSettings)
        Assert.True(File.Exists(Paths.pathXMLSettings & "MinoDorViewer.xml"))
        CircDiam = 0.5D
        Plugin.Ui(Sub() F.LoadSettings())                ' a good file is loaded, and kept as a backup
        Assert.Equal(0.35D, CircDiam)
        CircDiam = 0.5D
        File.WriteAllText(live, "<damaged")
        ' The damaged file triggers a prompt. Answering Yes loads the newest backup, kept by the
        ' load above, which holds 0.35.
        Plugin.Answer("is damaged or empty", "Yes", Sub() Plugin.Ui(Sub() F.LoadSettings()))
        Assert.Equal(0.35D, CircDiam)
        ' Saves again so the live file is valid for later tests.
        Press(F.btnSaveSettings)
    End Sub

    <Fact>
    Public Sub FirstRunImportOfAFileThatIsNotXmlSaysCouldNotLoad()
        Dim live = Paths.pathXMLSettings & "MinoDor.xml", bad = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(bad, "these are not settings")
        ' The live settings are moved aside so the first-run prompt appears. The Finally block
        ' moves them back.
        If File.Exists(live) Then File.Move(live, bad & ".live")
        Plugin.Answers("No saved settings were found") = "Import file..."
        ' The handler types the bad path into the editable combo box of the file dialog and
        ' accepts it.
        Plugin.DialogHandler = Function(d)
                                   Dim box = Plugin.Descendants(d).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                   If box Is Nothing Then Return False
                                   box.Text = bad : DirectCast(d.AcceptButton, Button).PerformClick() : Return True
                               End Function
        Try
            Assert.Contains("Could not load " & bad, String.Join(" | ", Plugin.SeenDuring(Sub() Plugin.Ui(Sub() F.LoadSettings()))))
        Finally
            Plugin.DialogHandler = Nothing
            Plugin.Answers.Remove("No saved settings were found")
            If File.Exists(bad & ".live") Then File.Move(bad & ".live", live)
        End Try
    End Sub

    ''' <summary>
    ''' Opened writable. The name comes from the form's own private field.
    ''' </summary>
    Private Shared Function LicenceKey() As RegistryKey
        ' Opened under the name the code reads it by (Mono caches a key's values per name).
        Return Registry.CurrentUser.OpenSubKey("Software\\" & CStr(Field("kstrRegSubKeyName")), True)
    End Function

    <Fact>
    Public Sub ValidateKeyRefusesAWrongKeyAndIgnoresAnEmptyOne()
        Plugin.Ui(Sub()
                      F.lblVKStatus.Text = "unchanged"
                      F.txtKeyToValidate.Text = ""
                  End Sub)
        ' An empty key leaves the status label as it was.
        Press(F.btnValidateKey)
        Assert.Equal("unchanged", Plugin.Ui(Function() F.lblVKStatus.Text))
        Plugin.Ui(Sub() F.txtKeyToValidate.Text = "ABCD-EFGH-1234-5678")
        Press(F.btnValidateKey)
        Assert.Equal("Incorrect ID or key entered!", Plugin.Ui(Function() F.lblVKStatus.Text))
        ' A refused key writes no USERID value.
        Assert.Null(LicenceKey().GetValue("USERID"))
    End Sub

    <Fact>
    Public Sub AnOldTrialStartDisablesRunAndTheDxfButtons()
        Dim regNames = {"UserSettings", "operatingsystem", "GUID", "Enable"}
        Dim reg = regNames.Select(Function(n) LicenceKey().GetValue(n)).ToArray()
        Dim s = My.MySettings.Default
        Dim kept = {s.UserSettings, s.OperatingSystem, s.GUID, s.Enable}
        Dim recording = Plugin.Ui(Function() F.cbRecordDXF.Checked)
        ' The code's own store of the trial start, written as CreateRegKeys writes it, 40 days back.
        Dim pass = New Encryption.Data(CStr(Field("CodeKeyText")))
        ' Forty days back is past the 20-day trial the first-run test shows.
        Dim start = Date.Today.AddDays(-40)
        ' Day, month and year are each encrypted with the form's key text and written as hex into
        ' the first three of the four names.
        Dim values = {start.Day, start.Month, start.Year}
        For i = 0 To 2
            LicenceKey().SetValue(regNames(i), New Encryption.Symmetric(Encryption.Symmetric.Provider.Rijndael, True).Encrypt(New Encryption.Data(values(i).ToString()), pass).ToHex())
        Next
        Try
            Assert.Contains("The trial period has expired", Press(F.btnApplicationStatus))
            Assert.Contains("-- Trial Expired --", Plugin.Ui(Function() F.Text))
            Assert.False(Plugin.Ui(Function() Ctl("btnRunStop").Enabled OrElse F.btnDXFOpen.Enabled OrElse F.btnDXFSave.Enabled OrElse
                                             Ctl("btnDXFRecPt").Enabled OrElse F.cbRecordDXF.Enabled OrElse F.cbRecordDXF.Checked))
        Finally
            ' All four names are restored. A name that had no value before is deleted, not left
            ' behind.
            For i = 0 To 3
                If reg(i) Is Nothing Then LicenceKey().DeleteValue(regNames(i), False) Else LicenceKey().SetValue(regNames(i), reg(i))
            Next
            s.UserSettings = kept(0) : s.OperatingSystem = kept(1) : s.GUID = kept(2) : s.Enable = kept(3)
            s.Save()
            ' Checking the status again makes the form re-read the restored licence, so the
            ' buttons are enabled again before the last assertion.
            Press(F.btnApplicationStatus)
            Plugin.Ui(Sub() F.cbRecordDXF.Checked = recording)
        End Try
        Assert.True(Plugin.Ui(Function() Ctl("btnRunStop").Enabled AndAlso F.btnDXFOpen.Enabled AndAlso F.cbRecordDXF.Enabled))
    End Sub

    <Fact>
    Public Sub HelpSaysSoWhenTheManualIsMissing()
        Assert.Contains("Manual 'MinoDor-Manual.html' not found", Press(F.btnHELP))
    End Sub

    ''' <summary>An http address on this machine where nothing listens.</summary>
    Private Shared Function FreeLoopbackUrl() As String
        ' Port 0 lets the system pick a free port. Stopping the listener leaves nothing listening
        ' on it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return "http://" & IPAddress.Loopback.ToString() & ":" & port & "/"
    End Function

    <Fact>
    Public Sub CheckForNewVersionReadsTheVersionFile()
        Dim url = FreeLoopbackUrl()
        Dim oldUrl = Paths.url
        Using server As New HttpListener()
            server.Prefixes.Add(url)
            server.Start()
            ' Only one request is answered, with body "99.0.0", which is all the version check
            ' needs.
            server.BeginGetContext(Sub(ar)
                                       Dim ctx = server.EndGetContext(ar)
                                       Dim body = Text.Encoding.ASCII.GetBytes("99.0.0")
                                       ctx.Response.OutputStream.Write(body, 0, body.Length)
                                       ctx.Response.Close()
                                   End Sub, Nothing)
            ' The version URL is pointed at the local listener and restored in Finally.
            Paths.url = url & "MinoDorVersion.txt"
            Try
                Assert.Contains("A newer version of MinoDor is available: 99.0.0", Press(F.btnVersionCheck))
            Finally
                Paths.url = oldUrl
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CheckForNewVersionShowsNothingWhenTheServerCannotBeReached()
        Dim oldUrl = Paths.url
        Paths.url = FreeLoopbackUrl() & "MinoDorVersion.txt"
        Try
            ' When the server cannot be reached, no dialog appears, so Press returns "".
            Assert.Equal("", Press(F.btnVersionCheck))
        Finally
            Paths.url = oldUrl
        End Try
    End Sub
End Class
