' Stand-in for Emgu.CV's VideoCapture (a camera device). Each image file in the camera folder is
' one camera, in name order: MINODOR_CAMERA_DIR if that environment variable is set, otherwise the
' "cameras" folder beside the host program (Application.StartupPath). The chosen file is served at
' the requested size (scaled to cover, centre-cropped), ImageGrabbed fires on a background thread
' at the requested rate (30/s by default), and Retrieve gives the frame as BGR with flips applied.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Emgu.CV.CvEnum

Namespace Emgu.CV
    ''' <summary>The camera folder and its image files, shared with DirectShowLib's device list.</summary>
    Friend NotInheritable Class CameraFiles
        Private Shared ReadOnly Extensions As String() = {".png", ".jpg", ".jpeg", ".bmp", ".gif", ".tif", ".tiff"}

        Friend Shared Function Folder() As String
            Dim dir = Environment.GetEnvironmentVariable("MINODOR_CAMERA_DIR")
            If Not String.IsNullOrEmpty(dir) Then Return dir
            Return Path.Combine(Application.StartupPath, "cameras")
        End Function

        ''' <summary>Full paths of the image files, sorted by file name.</summary>
        Friend Shared Function List() As String()
            Dim dir = Folder()
            If Not Directory.Exists(dir) Then Return New String() {}
            Dim files = Directory.GetFiles(dir).Where(Function(f) Extensions.Contains(Path.GetExtension(f).ToLowerInvariant())).ToList()
            files.Sort(Function(a, b) StringComparer.OrdinalIgnoreCase.Compare(Path.GetFileName(a), Path.GetFileName(b)))
            Return files.ToArray()
        End Function
    End Class

    Public Class VideoCapture
        Implements IDisposable

        Public Enum API
            Any = 0
            DShow = 700
        End Enum

        ''' <summary>Raised on the capture thread for every frame after Start.</summary>
        Public Event ImageGrabbed As EventHandler

        Private ReadOnly _lock As New Object
        Private _source As Bitmap
        Private _width, _height As Integer
        Private _fps As Double = 30
        Private _frame As Byte()
        Private _thread As Thread
        Private _running As Boolean
        Private _disposed As Boolean

        ''' <summary>Opens camera <paramref name="camIndex"/>; throws when there is no such file.</summary>
        Public Sub New(camIndex As Integer, Optional captureApi As API = API.Any)
            Dim files = CameraFiles.List()
            If camIndex < 0 OrElse camIndex >= files.Length Then
                Throw New ArgumentException("No camera with index " & camIndex & " (" & files.Length & " image file(s) in " & CameraFiles.Folder() & ").")
            End If
            Using fs As New FileStream(files(camIndex), FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                  img = System.Drawing.Image.FromStream(fs)
                _source = New Bitmap(img)
            End Using
            _width = _source.Width : _height = _source.Height
        End Sub

        Public ReadOnly Property Width As Integer
            Get
                Return _width
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return _height
            End Get
        End Property

        Public Property FlipHorizontal As Boolean
        Public Property FlipVertical As Boolean

        ''' <summary>Frame width, height and rate; other properties are not supported (False).</summary>
        Public Function SetCaptureProperty(prop As CapProp, value As Double) As Boolean
            If value <= 0 Then Return False
            SyncLock _lock
                Select Case prop
                    Case CapProp.FrameWidth : _width = CInt(value) : _frame = Nothing
                    Case CapProp.FrameHeight : _height = CInt(value) : _frame = Nothing
                    Case CapProp.Fps : _fps = value
                    Case Else : Return False
                End Select
            End SyncLock
            Return True
        End Function

        Public Sub Start()
            SyncLock _lock
                If _running OrElse _disposed Then Return
                _running = True
                _thread = New Thread(AddressOf GrabLoop) With {.IsBackground = True, .Name = "Camera stand-in"}
                _thread.Start()
            End SyncLock
        End Sub

        ''' <summary>Stops raising ImageGrabbed; returns at once (safe from any thread).</summary>
        Public Sub [Stop]()
            Volatile.Write(_running, False)
        End Sub

        Private Sub GrabLoop()
            Dim sw = Stopwatch.StartNew(), nextTick As Double = 0
            Do While Volatile.Read(_running)
                Dim wait = nextTick - sw.Elapsed.TotalMilliseconds
                If wait > 0 Then Thread.Sleep(CInt(Math.Ceiling(wait)))
                If Not Volatile.Read(_running) Then Exit Do
                Try
                    RaiseEvent ImageGrabbed(Me, EventArgs.Empty)
                Catch ex As Exception
                    Trace.WriteLine("ImageGrabbed handler failed: " & ex.ToString())
                End Try
                nextTick = Math.Max(nextTick + 1000.0 / _fps, sw.Elapsed.TotalMilliseconds)
            Loop
        End Sub

        ''' <summary>Copies the current frame (8-bit BGR, flips applied) into <paramref name="image"/>.</summary>
        Public Function Retrieve(image As IOutputArray, Optional flag As Integer = 0) As Boolean
            Dim w, h As Integer, src As Byte()
            SyncLock _lock
                If _disposed Then Return False
                If _frame Is Nothing Then _frame = Render(_width, _height)
                w = _width : h = _height : src = _frame
            End SyncLock
            Dim fh = FlipHorizontal, fv = FlipVertical, o = src
            If fh OrElse fv Then
                o = New Byte(src.Length - 1) {}
                For y = 0 To h - 1
                    Dim sy = If(fv, h - 1 - y, y)
                    For x = 0 To w - 1
                        Dim s = (sy * w + If(fh, w - 1 - x, x)) * 3, d = (y * w + x) * 3
                        o(d) = src(s) : o(d + 1) = src(s + 1) : o(d + 2) = src(s + 2)
                    Next
                Next
            End If
            CvInvoke.M(image).PutBytes(h, w, 3, o)
            Return True
        End Function

        ''' <summary>The source picture scaled to cover w x h and centre-cropped, as BGR bytes.</summary>
        Private Function Render(w As Integer, h As Integer) As Byte()
            Dim o(w * h * 3 - 1) As Byte
            Using bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                Using g = Graphics.FromImage(bmp)
                    g.InterpolationMode = InterpolationMode.HighQualityBilinear
                    g.PixelOffsetMode = PixelOffsetMode.HighQuality
                    Dim scale = Math.Max(w / CDbl(_source.Width), h / CDbl(_source.Height))
                    Dim dw = _source.Width * scale, dh = _source.Height * scale
                    g.DrawImage(_source, CSng((w - dw) / 2), CSng((h - dh) / 2), CSng(dw), CSng(dh))
                End Using
                Dim bd = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                For y = 0 To h - 1
                    Marshal.Copy(bd.Scan0 + y * bd.Stride, o, y * w * 3, w * 3)
                Next
                bmp.UnlockBits(bd)
            End Using
            Return o
        End Function

        ''' <summary>Stops and releases the camera; waits briefly for the capture thread unless called on it.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
            Dim t = _thread
            If t IsNot Nothing AndAlso t IsNot Thread.CurrentThread Then t.Join(2000)
            SyncLock _lock
                _disposed = True
                If _source IsNot Nothing Then _source.Dispose() : _source = Nothing
                _frame = Nothing
            End SyncLock
        End Sub
    End Class
End Namespace
