Imports Xunit
Imports Xunit.Abstractions

<Assembly: TestCollectionOrderer("LastCollectionOrderer", "Tests")>

''' <summary>Runs ShutdownTests after every other test: it closes the plug-in the others share.</summary>
Public Class LastCollectionOrderer
    Implements ITestCollectionOrderer
    Public Function OrderTestCollections(collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName.Contains(NameOf(ShutdownTests)))
    End Function
End Class

''' <summary>Closing the main window saves, restores the host's jog mode and closes both windows.</summary>
Public Class ShutdownTests
    <Fact>
    Public Sub ClosingTheMainWindowSavesRestoresJogModeAndClosesBothWindows()
        Dim settingsFile = IO.Path.Combine(Application.StartupPath, "plugins", "MinoDor", "Settings", "MinoDor.xml")
        Dim main = Plugin.Main, viewer = Plugin.Viewer
        Plugin.Ui(Sub() main.cbAutoSaveSettings.Checked = True)
        If IO.File.Exists(settingsFile) Then IO.File.Delete(settingsFile)
        Plugin.UC.Callbutton(162) ' the host's jog mode to step; the plug-in started in continuous
        Assert.True(Plugin.WaitFor(Function() Plugin.UC.GetLED(146)))
        Plugin.UiPost(Sub() main.Close())
        Assert.True(Plugin.WaitFor(Function() main.IsDisposed AndAlso viewer.IsDisposed, 20000))
        Assert.True(Plugin.Start.LoopStop)
        Assert.True(IO.File.Exists(settingsFile))
        Assert.True(Plugin.UC.GetLED(145) AndAlso Not Plugin.UC.GetLED(146))
    End Sub
End Class
