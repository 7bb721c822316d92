' Stand-in for Emgu.CV.UI's ImageBox: a PictureBox whose Image takes a Mat (shown as a bitmap copy,
' marshalled to the UI thread when set from another thread) and whose FunctionalMode
' RightClickMenu offers saving the shown picture.
Imports System.Drawing.Imaging

Namespace Emgu.CV.UI
    Public Class ImageBox
        Inherits PictureBox

        ''' <summary>
        ''' Emgu's ImageBox also has the PanAndZoom and Everything modes, which this stub does not
        ''' offer.
        ''' </summary>
        Public Enum FunctionalModeOption
            Minimum = 0
            RightClickMenu = 1
        End Enum

        Private _mode As FunctionalModeOption = FunctionalModeOption.Minimum
        Private _image As IInputArray
        Private _shown As Bitmap
        Private ReadOnly _lock As New Object
        Private _pending As Bitmap, _hasPending As Boolean, _posted As Boolean

        Public Property FunctionalMode As FunctionalModeOption
            Get
                Return _mode
            End Get
            Set(value As FunctionalModeOption)
                _mode = value
                If value = FunctionalModeOption.RightClickMenu Then
                    Dim menu As New ContextMenuStrip()
                    ' The menu here holds only a save item, while Emgu's right-click menu also
                    ' offers zoom and other image operations.
                    menu.Items.Add("Save Image...", Nothing, AddressOf SaveImage)
                    ContextMenuStrip = menu
                Else
                    ContextMenuStrip = Nothing
                End If
            End Set
        End Property

        ''' <summary>The image shown: a Mat (copied into the PictureBox's bitmap) or Nothing.</summary>
        Public Shadows Property Image As IInputArray
            Get
                Return _image
            End Get
            Set(value As IInputArray)
                _image = value
                Dim bmp As Bitmap = Nothing
                If value IsNot Nothing Then
                    Dim m = CvInvoke.M(value)
                    If m.Rows > 0 AndAlso m.Cols > 0 Then bmp = CvInvoke.ToBitmap(m)
                End If
                If InvokeRequired Then
                    Dim post As Boolean
                    SyncLock _lock
                        If _pending IsNot Nothing Then _pending.Dispose()
                        _pending = bmp : _hasPending = True
                        post = Not _posted : _posted = True
                    End SyncLock
                    If post Then
                        Try
                            BeginInvoke(New MethodInvoker(AddressOf ShowPending))
                        Catch ex As InvalidOperationException
                            SyncLock _lock
                                _posted = False : _hasPending = False
                                If _pending IsNot Nothing Then _pending.Dispose() : _pending = Nothing
                            End SyncLock
                        End Try
                    End If
                Else
                    SyncLock _lock
                        If _pending IsNot Nothing Then _pending.Dispose()
                        _pending = Nothing : _hasPending = False
                    End SyncLock
                    Show(bmp)
                End If
            End Set
        End Property

        Private Sub ShowPending()
            Dim bmp As Bitmap, has As Boolean
            SyncLock _lock
                bmp = _pending : has = _hasPending
                _pending = Nothing : _hasPending = False : _posted = False
            End SyncLock
            If has Then Show(bmp)
        End Sub

        Private Overloads Sub Show(bmp As Bitmap)
            If IsDisposed Then
                If bmp IsNot Nothing Then bmp.Dispose()
                Return
            End If
            Dim old = _shown
            MyBase.Image = bmp
            _shown = bmp
            If old IsNot Nothing Then old.Dispose()
        End Sub

        Private Sub SaveImage(sender As Object, e As EventArgs)
            If MyBase.Image Is Nothing Then Return
            Using dlg As New SaveFileDialog With {.Filter = "PNG image|*.png|Bitmap|*.bmp|JPEG image|*.jpg", .FileName = "image.png"}
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                Dim fmt = {ImageFormat.Png, ImageFormat.Bmp, ImageFormat.Jpeg}(Math.Max(0, dlg.FilterIndex - 1))
                MyBase.Image.Save(dlg.FileName, fmt)
            End Using
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                SyncLock _lock
                    If _pending IsNot Nothing Then _pending.Dispose() : _pending = Nothing
                End SyncLock
                MyBase.Image = Nothing
                If _shown IsNot Nothing Then _shown.Dispose() : _shown = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
