Imports System.IO
Imports System.Reflection
Imports MinoDor
Imports Xunit

''' <summary>Defaults, backups, tooltips and the licence identity, through the main form's own controls.</summary>
Public Class DefaultsTests
    ''' <summary>
    ''' Each test acts on the shared main form, so each one puts back the files and values it
    ''' changes.
    ''' </summary>
    Private Shared ReadOnly Property F As RalteNia_Form
        Get
            Return Plugin.Main
        End Get
    End Property

    ' A user's click on b; the dialogs shown meanwhile.
    Private Shared Function Press(b As Control) As String
        ' OnClick raises Click directly, so this also reaches a control whose window is not open.
        ' The texts of the dialogs shown are joined with " | ", giving an empty string when none
        ' appeared.
        Return String.Join(" | ", Plugin.SeenDuring(Sub() Plugin.Ui(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(b, {EventArgs.Empty}))))
    End Function

    ' A button the form builds in code and keeps Private (its page may sit in a closed settings window).
    Private Shared Function Ctl(name As String) As Control
        ' Only a field is looked up. For an unknown name GetField returns Nothing and the call
        ' fails.
        Return DirectCast(GetType(RalteNia_Form).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), Control)
    End Function

    ' Save current as defaults, answering INCH (Yes) or METRIC (No).
    Private Shared Function SaveAsDefaults(answer As String) As String
        ' A dialog whose text contains this phrase gets the given answer. The entry is removed in
        ' Finally so it answers nothing later.
        Plugin.Answers("as the new defaults") = answer
        Try
            Return Press(Ctl("btnSaveAsDefaults"))
        Finally
            Plugin.Answers.Remove("as the new defaults")
        End Try
    End Function

    Private Shared Sub DropDefaults(units As String)
        For Each name In {"MinoDor-defaults-", "MinoDorViewer-defaults-"}
            ' File.Delete ignores a missing file, so cleanup passes whether or not the save wrote
            ' both files.
            File.Delete(Paths.pathXMLDefaults & name & units & ".xml")
        Next
    End Sub

    <Fact>
    Public Sub SaveAsDefaultsWritesBothFilesWithoutTheCameraChoice()
        Try
            Assert.Contains("Defaults saved to", SaveAsDefaults("Yes"))
            Dim main = File.ReadAllText(Paths.pathXMLDefaults & "MinoDor-defaults-in.xml")
            Assert.Contains("nudCircDiam", main)
            Assert.DoesNotContain("cbCamIndex", main)
            Assert.True(File.Exists(Paths.pathXMLDefaults & "MinoDorViewer-defaults-in.xml"))
        Finally
            DropDefaults("in")
        End Try
    End Sub

    <Fact>
    Public Sub AFreshStartAnsweredInchLoadsTheInchDefaults()
        ' With the live settings file gone, LoadSettings takes the no-saved-settings path and asks
        ' for units.
        File.Delete(Paths.pathXMLSettings & "MinoDor.xml")
        Plugin.Ui(Sub()
                      ' Both values are moved away from the inch defaults, so the assertions prove
                      ' that the load wrote them.
                      F.nudJogStep.Value = 0
                      Plugin.Viewer.btnBackgroundColor.BackColor = Color.White
                  End Sub)
        Plugin.Answer("No saved settings were found", "Inch", Sub() Plugin.Ui(Sub() F.LoadSettings()))
        Assert.Equal(0.1D, Plugin.Ui(Function() F.nudJogStep.Value))
        ' Colours are compared by ToArgb because Color equality also compares how a colour was
        ' made, not only its value.
        Assert.Equal(Color.Black.ToArgb(), Plugin.Ui(Function() Plugin.Viewer.btnBackgroundColor.BackColor.ToArgb()))
    End Sub

    <Fact>
    Public Sub SetDefaultsMmLoadsTheMetricDefaults()
        Try
            ' The metric defaults must load without any dialog. Finally returns to the inch
            ' defaults for the other tests.
            Assert.Equal("", Press(F.btnDefaultMM))
            Assert.Equal(2.5D, Plugin.Ui(Function() F.nudJogStep.Value))
            Assert.Equal(250D, Plugin.Ui(Function() Plugin.Viewer.nudGridSpan.Value))
        Finally
            Press(F.btnDefaultInch)
        End Try
    End Sub

    <Fact>
    Public Sub RestoreFromBackupLoadsThePickedBackupAndWritesItOverTheLiveFile()
        Dim kept = CircDiam
        Dim live = Paths.pathXMLSettings & "MinoDor.xml"
        ' The date in the name, 2999-12-31, is what the dialog handler and the answer below use to
        ' find this backup.
        Dim backup = Path.Combine(Paths.pathXMLSettings, "Backups", "MinoDor_29991231_235959.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(backup))
        CircDiam = 0.41D
        Plugin.Ui(Sub() F.SerialiseMainSettings(backup))
        ' The value changes after the backup is written, so the restore shows up as a change back
        ' to 0.41.
        CircDiam = 0.5D
        ' Only a dialog holding a ListBox is handled: the backup is picked by its date and
        ' accepted. Other dialogs get False.
        Plugin.DialogHandler = Function(dlg)
                                   Dim list = Plugin.Descendants(dlg).OfType(Of ListBox)().FirstOrDefault()
                                   If list Is Nothing Then Return False
                                   list.SelectedItem = list.Items.Cast(Of Object)().First(Function(i) i.ToString().Contains("2999-12-31"))
                                   dlg.AcceptButton.PerformClick()
                                   Return True
                               End Function
        Plugin.Answers("Restore Main window settings, 2999-12-31") = "Yes"
        Try
            Assert.Contains("Restored Main window settings, 2999-12-31 23:59:59.", Press(Ctl("btnRestoreBackup")))
            Assert.Equal(0.41D, CircDiam)
            ' The restore also writes the backup over the live file, so the two texts must match.
            Assert.Equal(File.ReadAllText(backup), File.ReadAllText(live))
        Finally
            Plugin.DialogHandler = Nothing
            Plugin.Answers.Remove("Restore Main window settings, 2999-12-31")
            File.Delete(backup)
            CircDiam = kept
            ' Saving again rewrites the live file with the kept diameter, which undoes the restore
            ' on disk.
            Press(F.btnSaveSettings)
        End Try
    End Sub

    <Fact>
    Public Sub TooltipSwitchReachesMainWindowViewerAndWizards()
        ' The viewer's tooltip sits in a private field; it is read here to check that it follows
        ' the switch.
        Dim viewerTips = DirectCast(GetType(frmViewer).GetField("mTips", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Plugin.Viewer), ToolTip)
        Dim wizard = Plugin.Ui(Function()
                                   Dim w As New CircleForm(F)
                                   w.Show()
                                   Return w
                               End Function)
        Dim was = Plugin.Ui(Function() F.cbToolTipsEnable.Checked)
        Try
            ' Switching to the opposite state and back tests both directions and ends in the state
            ' the test found.
            For Each state In {Not was, was}
                Plugin.Ui(Sub() F.cbToolTipsEnable.Checked = state)
                Assert.Equal({state, state, state}, Plugin.Ui(Function() {F.ttMain.Active, viewerTips.Active, wizard.ttMain.Active}))
            Next
        Finally
            Plugin.Ui(Sub() wizard.Close())
        End Try
    End Sub

    <Fact>
    Public Sub CopyToClipboardCopiesTheIdentity()
        Plugin.Ui(Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(
                      F.lnkCopyToClipboard, {New LinkLabelLinkClickedEventArgs(F.lnkCopyToClipboard.Links(0))}))
        Dim id = Plugin.Ui(Function() F.txtVKClientName.Text)
        ' A non-empty identity is required first; otherwise an empty clipboard could match an
        ' empty text box.
        Assert.NotEqual("", id)
        Assert.Equal(id, Plugin.Ui(Function() Clipboard.GetText()))
    End Sub
End Class
