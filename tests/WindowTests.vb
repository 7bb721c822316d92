Imports System.Reflection
Imports MinoDor
Imports Xunit

''' <summary>The "open" button code, window positions, the settings pop-out windows, the side panels and the pins.</summary>
Public Class WindowTests
    ''' <summary>
    ''' The main form that every test here drives; each UI access goes through Plugin.Ui or
    ''' Plugin.UiPost rather than touching it directly.
    ''' </summary>
    Private Shared ReadOnly Property F As RalteNia_Form
        Get
            Return Plugin.Main
        End Get
    End Property

    ''' <summary>
    ''' Control has no public way to raise Click, so the protected OnClick is invoked by reflection,
    ''' firing the same handlers a real click would.
    ''' </summary>
    Private Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub TheOpenButtonCodeShowsTheHiddenViewerWhenPressedOnTheHost()
        ' Answers the ConfigForm dialog by entering 4242 and pressing its accept button; it
        ' returns True only for a ConfigForm and False for any other dialog.
        Plugin.DialogHandler = Function(d)
                                   If TypeOf d IsNot ConfigForm Then Return False
                                   DirectCast(d.Controls.Find("nudButtonCode", True)(0), NumericUpDown).Value = 4242
                                   DirectCast(d, ConfigForm).AcceptButton.PerformClick()
                                   Return True
                               End Function
        Try
            ' The button sits in the General Settings window, popped out of the main form.
            Plugin.UiPost(Sub() Click(DirectCast(GetType(RalteNia_Form).GetProperty("btnConfigForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), Control)))
            ' The dialog is answered asynchronously after UiPost, so the test polls until the
            ' accepted value reaches Start.OpenButtonCode.
            Assert.True(Plugin.WaitFor(Function() Plugin.Start.OpenButtonCode = 4242))
            ' Hides the viewer first, so that the later host button press is what must make it
            ' visible again.
            Plugin.Ui(Sub() F.btnViewer_Click(Nothing, EventArgs.Empty))
            Assert.False(Plugin.Ui(Function() Plugin.Viewer.Visible))
            Plugin.Ui(Sub() Plugin.Host.PressButton(4242))
            ' The press is also handled asynchronously; both the viewer and the toggle button's
            ' caption must update within 3000 ms.
            Assert.True(Plugin.WaitFor(Function() Plugin.Viewer.Visible AndAlso F.btnViewer.Text = "Hide Viewer", 3000))
        Finally
            Plugin.DialogHandler = Nothing
            ' Restores the shown viewer if the press failed. The code is then reset and its saved
            ' file deleted, so later tests start with no open button code.
            If Not Plugin.Ui(Function() Plugin.Viewer.Visible) Then Plugin.Ui(Sub() F.btnViewer_Click(Nothing, EventArgs.Empty))
            Plugin.Start.OpenButtonCode = 0
            IO.File.Delete(Paths.pathXMLSettings & "OpenButtonCode.txt")
        End Try
    End Sub

    <Fact>
    Public Sub HideViewerLeavesNoViewerWindowOnScreen()
        ' btnViewer_Click toggles the viewer, so this hides it and the Finally block shows it
        ' again.
        Plugin.Ui(Sub() F.btnViewer_Click(Nothing, EventArgs.Empty))
        Try
            Assert.Equal("Show Viewer", Plugin.Ui(Function() F.btnViewer.Text))
            ' Mono's own record of whether the viewer's X window is mapped
            Dim hwnd = Type.GetType("System.Windows.Forms.Hwnd, System.Windows.Forms")
            ' Checks the native window's Mapped state in Mono's Hwnd record, not only the Visible
            ' flag.
            Assert.False(Plugin.Ui(Function() CBool(hwnd.GetProperty("Mapped").GetValue(hwnd.GetMethod("ObjectFromHandle").Invoke(Nothing, {Plugin.Viewer.Handle})))))
        Finally
            Plugin.Ui(Sub() F.btnViewer_Click(Nothing, EventArgs.Empty))
        End Try
    End Sub

    <Fact>
    Public Sub SavedWindowPositionsAreAppliedAtStart()
        ' Entries are compared in pairs: 0 with 1, and 2 with 3.
        Dim p = Plugin.StartLocations
        Assert.Equal(p(0), p(1))
        Assert.Equal(p(2), p(3))
    End Sub

    <Fact>
    Public Sub GeneralSettingsOpensInItsOwnWindowOwnedByTheMainForm()
        Dim item = Plugin.Ui(Function() DirectCast(F.msMain.Items("SettingsToolStripMenuItem"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "General Settings..."))
        Plugin.Ui(Sub() item.PerformClick())
        ' Searching only OwnedForms by title makes the assertion also prove ownership by the main
        ' form.
        Dim win = Plugin.Ui(Function() F.OwnedForms.FirstOrDefault(Function(o) o.Text = "MinoDor: General Settings"))
        Assert.NotNull(win)
        Try
            Dim btn = Plugin.Ui(Function() win.Controls.Find("btnConfigForm", True).Single())
            ' sized to its content: the button lies inside the window's client area
            Assert.True(Plugin.Ui(Function() win.Visible AndAlso win.ClientRectangle.Contains(win.RectangleToClient(btn.RectangleToScreen(btn.ClientRectangle)))))
        Finally
            ' Hidden rather than closed, so the window stays available to later tests.
            Plugin.Ui(Sub() win.Hide())
        End Try
    End Sub

    <Fact>
    Public Sub HidingASidePanelAndShowingItAgainLeavesTheRunGoing()
        ' Each pair holds a hide/show button and the panel it toggles.
        For Each side In {New Control() {F.btnLeftPanelHide, F.pnlCamera}, New Control() {F.btnHideRightPanel, F.pnlRightSide}}
            ' The width is recorded so that a second press must restore the panel at its original
            ' size.
            Dim full = Plugin.Ui(Function() side(1).Width)
            Plugin.Ui(Sub() DirectCast(side(0), Button).PerformClick())
            Assert.True(Plugin.WaitFor(Function() Not side(1).Visible))
            Plugin.Ui(Sub() DirectCast(side(0), Button).PerformClick())
            Assert.True(Plugin.WaitFor(Function() side(1).Visible AndAlso side(1).Width = full))
        Next
    End Sub

    <Fact>
    Public Sub BothPinsSetTopMostAndLoadTheirIcon()
        ' Runs with pin True and then False, so both directions of the setting are checked.
        For Each pin In {True, False}
            Dim icons = Plugin.Ui(Function() {Plugin.Viewer.tsbPinTopmost.Image, F.cbTopMost.BackgroundImage})
            Dim shown = Plugin.SeenDuring(Sub() Plugin.Ui(Sub()
                                                              Plugin.Viewer.tsbPinTopmost.PerformClick()
                                                              F.cbTopMost.Checked = pin
                                                          End Sub))
            ' SeenDuring must report nothing for the two pin actions.
            Assert.Empty(shown)
            Assert.True(Plugin.Ui(Function() Plugin.Viewer.TopMost = pin AndAlso F.TopMost = pin))
            Assert.True(Plugin.Ui(Function() Plugin.Viewer.tsbPinTopmost.Image IsNot icons(0) AndAlso F.cbTopMost.BackgroundImage IsNot icons(1)))
        Next
    End Sub
End Class
