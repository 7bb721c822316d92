Namespace MinoDor
''' <summary>
''' Inside "Using New Centered_MessageBox(owner)", the dialog opened on this thread is centred on
''' owner. RalteNiaMsgBox and the plug-in's other own dialogs ask for the current owner and open
''' centred on it; a framework dialog (colour or file dialog) that opens as a form of its own is
''' found among the open forms by a short timer and moved once. Blocks nest; Dispose ends this one.
''' </summary>
Friend NotInheritable Class Centered_MessageBox
    Implements IDisposable

    <ThreadStatic> Private Shared tOwners As List(Of Form)

    Private ReadOnly mOwner As Form
    Private ReadOnly mShownBefore As New List(Of Form)
    Private mTimer As Timer

    Public Sub New(ByVal owner As Form)
        mOwner = owner
        If tOwners Is Nothing Then tOwners = New List(Of Form)
        tOwners.Add(owner)
        For Each f As Form In Application.OpenForms
            If f.Visible Then mShownBefore.Add(f)
        Next
        ' A worker thread (not the owner's) opens no framework dialog, so it gets no timer.
        If owner IsNot Nothing AndAlso owner.InvokeRequired Then Return
        mTimer = New Timer With {.Interval = 15}
        AddHandler mTimer.Tick, AddressOf CentreNewDialog
        mTimer.Start()
    End Sub

    ''' <summary>The owner of the innermost block open on this thread, or Nothing.</summary>
    Friend Shared ReadOnly Property CurrentOwner As Form
        Get
            If tOwners Is Nothing OrElse tOwners.Count = 0 Then Return Nothing
            Return tOwners(tOwners.Count - 1)
        End Get
    End Property

    ' The first form shown since the block began is moved onto the owner, then the timer stops.
    ' (A dialog's form may exist, hidden, before the block.)
    Private Sub CentreNewDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso f IsNot mOwner AndAlso Not mShownBefore.Contains(f) Then
                mTimer.Stop()
                CentreOn(f, mOwner)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Places dialog in the middle of owner (a form or any shown control), kept on owner's
    ''' screen. With no shown owner the dialog is centred on the screen.
    ''' </summary>
    Friend Shared Sub CentreOn(ByVal dialog As Form, ByVal owner As Control)
        Dim area As Rectangle
        If owner IsNot Nothing AndAlso Not owner.IsDisposed AndAlso owner.Visible Then
            area = If(owner.Parent Is Nothing, owner.Bounds, owner.RectangleToScreen(owner.ClientRectangle))
        Else
            area = Screen.PrimaryScreen.WorkingArea
        End If
        Dim work As Rectangle = Screen.FromRectangle(area).WorkingArea
        Dim x As Integer = area.Left + (area.Width - dialog.Width) \ 2
        Dim y As Integer = area.Top + (area.Height - dialog.Height) \ 2
        x = Math.Max(work.Left, Math.Min(x, work.Right - dialog.Width))
        y = Math.Max(work.Top, Math.Min(y, work.Bottom - dialog.Height))
        dialog.StartPosition = FormStartPosition.Manual
        dialog.Location = New Point(x, y)
    End Sub

    Private mDisposed As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        If mDisposed Then Return
        mDisposed = True
        If mTimer IsNot Nothing Then
            mTimer.Stop()
            mTimer.Dispose()
        End If
        tOwners.RemoveAt(tOwners.LastIndexOf(mOwner))
    End Sub

End Class
End Namespace
