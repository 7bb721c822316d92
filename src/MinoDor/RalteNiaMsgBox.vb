Namespace MinoDor
''' <summary>
''' The plug-in's message box and input box: small forms of its own that open centred on the
''' owner of the current Centered_MessageBox block, else on the owner passed, else on the screen.
''' A call from a worker thread is carried over to the owner's thread.
''' </summary>
Friend Module RalteNiaMsgBox

    ''' <summary>
    ''' Every Show overload only fills in defaults and passes to ShowBox: no caption gives "", no
    ''' buttons gives OK alone and no icon gives none. Overloads without an owner pass Nothing, so
    ''' they centre only on the current Centered_MessageBox owner, if there is one.
    ''' </summary>
    Friend Function Show(ByVal text As String) As DialogResult
        Return ShowBox(Nothing, text, "", MessageBoxButtons.OK, MessageBoxIcon.None)
    End Function

    Friend Function Show(ByVal owner As IWin32Window, ByVal text As String) As DialogResult
        Return ShowBox(owner, text, "", MessageBoxButtons.OK, MessageBoxIcon.None)
    End Function

    Friend Function Show(ByVal text As String, ByVal caption As String) As DialogResult
        Return ShowBox(Nothing, text, caption, MessageBoxButtons.OK, MessageBoxIcon.None)
    End Function

    Friend Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String) As DialogResult
        Return ShowBox(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.None)
    End Function

    Friend Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult
        Return ShowBox(Nothing, text, caption, buttons, MessageBoxIcon.None)
    End Function

    Friend Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult
        Return ShowBox(owner, text, caption, buttons, MessageBoxIcon.None)
    End Function

    Friend Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return ShowBox(Nothing, text, caption, buttons, icon)
    End Function

    ''' <summary>The MsgBox form: MsgBoxStyle's button and icon values are MessageBox's.</summary>
    Friend Function Show(ByVal prompt As Object, ByVal style As MsgBoxStyle, ByVal title As Object) As DialogResult
        ' The low three bits of the style select the buttons and bits 4 to 6 the icon, so YesNo
        ' (4) Or Critical (16) gives buttons 4, YesNo, and icon 16, Error. Higher style bits, such
        ' as the default-button choice, are dropped.
        Return ShowBox(Nothing, Convert.ToString(prompt), Convert.ToString(title),
                       CType(style And 7, MessageBoxButtons), CType(style And &H70, MessageBoxIcon))
    End Function

    ''' <summary>
    ''' Asks for one line of text; x and y place the box's top-left corner on the screen, -1 and -1
    ''' centre it. Cancel, or closing the box, gives "".
    ''' </summary>
    Friend Function InputBox(ByVal prompt As String, ByVal title As String, ByVal defaultResponse As String,
                             ByVal xPos As Integer, ByVal yPos As Integer) As String
        ' Unlike ShowBox, which falls back to an owner argument, InputBox falls back to the active
        ' form. When there is neither, Nothing is passed on to CentreOn and ShowModal.
        Dim centreOn As Control = Centered_MessageBox.CurrentOwner
        If centreOn Is Nothing Then centreOn = Form.ActiveForm
        ' Invoke runs InputOn on the thread that owns the control and blocks the calling thread
        ' until the box is closed. The boxed result is then cast back to String.
        If centreOn IsNot Nothing AndAlso centreOn.InvokeRequired Then
            Return CStr(centreOn.Invoke(New Func(Of String)(Function() InputOn(centreOn, prompt, title, defaultResponse, xPos, yPos))))
        End If
        Return InputOn(centreOn, prompt, title, defaultResponse, xPos, yPos)
    End Function

    Private Function InputOn(ByVal centreOn As Control, ByVal prompt As String, ByVal title As String,
                             ByVal defaultResponse As String, ByVal xPos As Integer, ByVal yPos As Integer) As String
        ' Return tb.Text is evaluated before End Using disposes the form and its controls, so the
        ' typed text is still readable.
        Using f As New Form With {.Text = title, .ClientSize = New Size(350, 130)}
            Dim lbl As New Label With {.Text = prompt, .Location = New Point(10, 10), .Size = New Size(330, 54)}
            Dim tb As New TextBox With {.Text = defaultResponse, .Location = New Point(10, 68), .Width = 330}
            f.Controls.Add(lbl)
            f.Controls.Add(tb)
            ' AddButtons places the buttons from ClientSize, so ClientSize must already be set.
            ' For 350x130 the OK and Cancel buttons sit at x 172 and 258, y 92.
            AddButtons(f, MessageBoxButtons.OKCancel)
            ' Centring happens only when both coordinates are -1. A pair such as (-1, 200) is used
            ' as a manual screen position.
            If xPos = -1 AndAlso yPos = -1 Then
                Centered_MessageBox.CentreOn(f, centreOn)
            Else
                f.StartPosition = FormStartPosition.Manual
                f.Location = New Point(xPos, yPos)
            End If
            ' Cancel, Esc and closing the box all give "", so an emptied text box and a cancel
            ' return the same value.
            If ShowModal(f, centreOn) <> DialogResult.OK Then Return ""
            Return tb.Text
        End Using
    End Function

    Private Function ShowBox(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String,
                             ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Dim centreOn As Control = Centered_MessageBox.CurrentOwner
        ' A current Centered_MessageBox owner takes precedence over the owner argument. An owner
        ' that is not a Control is not used for centring or ownership.
        If centreOn Is Nothing Then centreOn = TryCast(owner, Control)
        If centreOn IsNot Nothing AndAlso centreOn.InvokeRequired Then
            Return CType(centreOn.Invoke(New Func(Of DialogResult)(Function() ShowOn(centreOn, text, caption, buttons, icon))), DialogResult)
        End If
        Return ShowOn(centreOn, text, caption, buttons, icon)
    End Function

    Private Function ShowOn(ByVal centreOn As Control, ByVal text As String, ByVal caption As String,
                            ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        ' Order matters: the label is measured and the client size set first, then the buttons are
        ' placed against that final size, and the form is centred last.
        Using f As New Form With {.Text = caption}
            Dim left As Integer = 12
            Dim sysIcon As Icon = IconOf(icon)
            If sysIcon IsNot Nothing Then
                f.Controls.Add(New PictureBox With {.Image = sysIcon.ToBitmap(), .Location = New Point(12, 12), .Size = New Size(32, 32)})
                left = 56
            End If
            ' Text wraps at 420 pixels. For a measured 200x30 with no icon, the label is 204x34
            ' and its bottom is 48, so the client size becomes 280x100.
            Dim textSize As Size = TextRenderer.MeasureText(If(text, ""), f.Font, New Size(420, 0), TextFormatFlags.WordBreak)
            Dim lbl As New Label With {.Text = text, .Location = New Point(left, 14), .Size = New Size(textSize.Width + 4, textSize.Height + 4)}
            f.Controls.Add(lbl)
            ' The extra 52 pixels hold the button row, whose top is 38 pixels above the bottom
            ' edge. The 280 minimum leaves room for a three-button row.
            f.ClientSize = New Size(Math.Max(left + lbl.Width + 12, 280), Math.Max(lbl.Bottom, 44) + 52)
            AddButtons(f, buttons)
            Centered_MessageBox.CentreOn(f, centreOn)
            Return ShowModal(f, centreOn)
        End Using
    End Function

    ''' <summary>
    ''' MessageBoxIcon names share values (Hand and Stop are Error, Exclamation is Warning, Asterisk
    ''' is Information), so those names also reach these cases. None, or any other value, gives
    ''' Nothing, and ShowOn then adds no picture and starts the text at 12.
    ''' </summary>
    Private Function IconOf(ByVal icon As MessageBoxIcon) As Icon
        Select Case icon
            Case MessageBoxIcon.Error : Return SystemIcons.Error
            Case MessageBoxIcon.Question : Return SystemIcons.Question
            Case MessageBoxIcon.Warning : Return SystemIcons.Warning
            Case MessageBoxIcon.Information : Return SystemIcons.Information
        End Select
        Return Nothing
    End Function

    ' The buttons sit in a row at the bottom right. The first is the default; Cancel, or the only
    ' button, answers the Esc key.
    Private Sub AddButtons(ByVal f As Form, ByVal buttons As MessageBoxButtons)
        Dim results As DialogResult()
        ' OK, and any value not listed here, gives a single OK button.
        Select Case buttons
            Case MessageBoxButtons.OKCancel : results = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case MessageBoxButtons.YesNoCancel : results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : results = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.RetryCancel : results = {DialogResult.Retry, DialogResult.Cancel}
            Case Else : results = {DialogResult.OK}
        End Select
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.MinimizeBox = False
        f.MaximizeBox = False
        f.ShowInTaskbar = False
        ' The row ends 12 pixels from the right edge: each button is 80 wide on an 86 step, and
        ' adding 6 removes the last gap. On a 280-wide form three buttons start at 16, 102 and
        ' 188.
        Dim x As Integer = f.ClientSize.Width - 12 - results.Length * 86 + 6
        For Each r As DialogResult In results
            ' The caption is the enum name, such as Yes or Retry, and clicking a button closes the
            ' modal form with its DialogResult.
            Dim b As New Button With {.Text = r.ToString(), .DialogResult = r, .Size = New Size(80, 26),
                                      .Location = New Point(x, f.ClientSize.Height - 38)}
            f.Controls.Add(b)
            If f.AcceptButton Is Nothing Then f.AcceptButton = b
            ' For YesNo neither condition holds, so no button answers Esc.
            If r = DialogResult.Cancel OrElse results.Length = 1 Then f.CancelButton = b
            x += 86
        Next
    End Sub

    ''' <summary>Shows f modally, owned by the form of owner when that form is shown.</summary>
    Friend Function ShowModal(ByVal f As Form, ByVal owner As Control) As DialogResult
        ' A Nothing owner, a control outside any form, or a form that is hidden or disposed falls
        ' through to the plain ShowDialog, which takes the active window as owner.
        Dim ownerForm As Form = If(owner Is Nothing, Nothing, owner.FindForm())
        If ownerForm IsNot Nothing AndAlso ownerForm.Visible AndAlso Not ownerForm.IsDisposed Then Return f.ShowDialog(ownerForm)
        Return f.ShowDialog()
    End Function

End Module
End Namespace
