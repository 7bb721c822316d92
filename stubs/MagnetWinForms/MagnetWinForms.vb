' Stand-in for the MagnetWinForms library (window magnet): written from the plug-in's calls
' (New MagnetWinForms.MagnetWinForms(form), AssignHandle, ReleaseHandle, DestroyHandle, the
' cast to NativeWindow).

Namespace MagnetWinForms

    ''' <summary>
    ''' Makes a form's edges stick to the edges of the other registered forms and of the
    ''' screen's working area while it is moved. The constructor registers the form as a snap
    ''' target only; the form itself snaps while this window is attached to its handle
    ''' (AssignHandle, after Show). Moves are seen through the form's Move event, which is raised
    ''' under Mono as under Windows.
    ''' </summary>
    Public Class MagnetWinForms
        Inherits NativeWindow

        ''' <summary>Distance in pixels within which an edge snaps.</summary>
        Private Const SnapDistance As Integer = 10

        Private Shared ReadOnly Registered As New List(Of MagnetWinForms)
        Private ReadOnly mForm As Form
        Private mSnapping As Boolean

        Public Sub New(form As Form)
            mForm = form
            If form Is Nothing Then Return
            SyncLock Registered
                Registered.Add(Me)
            End SyncLock
            AddHandler form.Move, AddressOf Form_Move
            AddHandler form.Disposed, Sub(s, e)
                                          SyncLock Registered
                                              Registered.Remove(Me)
                                          End SyncLock
                                      End Sub
        End Sub

        Private Sub Form_Move(sender As Object, e As EventArgs)
            If mSnapping OrElse Handle = IntPtr.Zero OrElse mForm.WindowState <> FormWindowState.Normal Then Return
            Dim r As Rectangle = mForm.Bounds
            Dim dx As Integer = SnapDistance + 1, dy As Integer = SnapDistance + 1
            ' Inside the working area: edges stick to its edges.
            Dim wa As Rectangle = Screen.FromRectangle(r).WorkingArea
            Nearest(dx, wa.Left - r.Left) : Nearest(dx, wa.Right - r.Right)
            Nearest(dy, wa.Top - r.Top) : Nearest(dy, wa.Bottom - r.Bottom)
            ' Other visible registered windows: outside edges meet, same edges line up.
            Dim others As MagnetWinForms()
            SyncLock Registered
                others = Registered.ToArray()
            End SyncLock
            For Each m As MagnetWinForms In others
                Dim f As Form = m.mForm
                If m Is Me OrElse f Is mForm OrElse f.IsDisposed OrElse Not f.Visible OrElse
                   f.WindowState = FormWindowState.Minimized Then Continue For
                Dim t As Rectangle = f.Bounds
                If r.Top <= t.Bottom + SnapDistance AndAlso r.Bottom >= t.Top - SnapDistance Then
                    Nearest(dx, t.Right - r.Left) : Nearest(dx, t.Left - r.Right)
                    Nearest(dx, t.Left - r.Left) : Nearest(dx, t.Right - r.Right)
                End If
                If r.Left <= t.Right + SnapDistance AndAlso r.Right >= t.Left - SnapDistance Then
                    Nearest(dy, t.Bottom - r.Top) : Nearest(dy, t.Top - r.Bottom)
                    Nearest(dy, t.Top - r.Top) : Nearest(dy, t.Bottom - r.Bottom)
                End If
            Next
            If Math.Abs(dx) > SnapDistance Then dx = 0
            If Math.Abs(dy) > SnapDistance Then dy = 0
            If dx = 0 AndAlso dy = 0 Then Return
            mSnapping = True
            Try
                mForm.Location = New Point(r.X + dx, r.Y + dy)
            Finally
                mSnapping = False
            End Try
        End Sub

        ''' <summary>Keeps in <paramref name="best"/> the smaller of it and <paramref name="offset"/>, by size.</summary>
        Private Shared Sub Nearest(ByRef best As Integer, offset As Integer)
            If Math.Abs(offset) < Math.Abs(best) Then best = offset
        End Sub

    End Class

End Namespace
