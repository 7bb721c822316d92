Imports Xunit

''' <summary>The plug-in starts from the host stand-in through its start class.</summary>
Public Class StartTests
    <Fact>
    Public Sub BothWindowsOpenAndTheDroShowsTheMachine()
        Plugin.UC.Code("G0 X12.5 Y-3")
        Assert.True(Plugin.WaitFor(Function() Plugin.UC.IsMoving() = False AndAlso Math.Abs(Plugin.UC.GetXpos() - 12.5) < 0.001))
        Assert.True(Plugin.Ui(Function() Plugin.Main.Visible AndAlso Plugin.Viewer.Visible))
        Assert.True(Plugin.WaitFor(Function() Plugin.Main.LabelXAxis.Text = "12.5000"), Plugin.Ui(Function() Plugin.Main.LabelXAxis.Text))
    End Sub
End Class
