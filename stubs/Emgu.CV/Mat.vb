' Stand-in for Emgu.CV's Mat (an image matrix over contiguous unmanaged memory), its array
' interfaces, ScalarArray and Moments.
Imports System.Runtime.InteropServices
Imports Emgu.CV.CvEnum
Imports Emgu.CV.Structure

Namespace Emgu.CV
    Public Interface IInputArray
    End Interface

    Public Interface IOutputArray
    End Interface

    Public Interface IInputOutputArray
        Inherits IInputArray, IOutputArray
    End Interface

    ''' <summary>One scalar used as an array argument (e.g. InRange bounds).</summary>
    Public Class ScalarArray
        Implements IInputArray

        Friend ReadOnly Value As MCvScalar

        Public Sub New(scalar As MCvScalar)
            Value = scalar
        End Sub
    End Class

    ''' <summary>Spatial moments of a shape.</summary>
    Public Class Moments
        ''' <summary>
        ''' Only M00, M10 and M01 are kept here, while Emgu's Moments also carries the higher
        ''' spatial, central and normalised moments.
        ''' </summary>
        Public Property M00 As Double
        Public Property M10 As Double
        Public Property M01 As Double
    End Class

    ''' <summary>
    ''' A rows x cols matrix of 1..4 channels of 8U, 32S, 32F or 64F elements in unmanaged memory
    ''' (AllocHGlobal), so DataPointer stays put. A region Mat shares its parent's memory.
    ''' </summary>
    Public Class Mat
        Implements IInputOutputArray, IDisposable

        Private Class Block
            Public Ptr As IntPtr
            Public Refs As Integer = 1
            Public Sub New(bytes As Integer)
                Ptr = Marshal.AllocHGlobal(Math.Max(1, bytes))
            End Sub
            Public Sub Release()
                If Threading.Interlocked.Decrement(Refs) = 0 Then Free()
            End Sub
            Private Sub Free()
                If Ptr <> IntPtr.Zero Then Marshal.FreeHGlobal(Ptr) : Ptr = IntPtr.Zero
                GC.SuppressFinalize(Me)
            End Sub
            Protected Overrides Sub Finalize()
                If Ptr <> IntPtr.Zero Then Marshal.FreeHGlobal(Ptr) : Ptr = IntPtr.Zero
            End Sub
        End Class

        Private _block As Block
        Private _offset As Integer
        Private _rows, _cols, _ch, _step As Integer
        Private _depth As DepthType = DepthType.Cv8U

        Public Sub New()
        End Sub

        Friend Sub New(rows As Integer, cols As Integer, depth As DepthType, channels As Integer)
            Create(rows, cols, depth, channels)
        End Sub

        ''' <summary>A region of <paramref name="parent"/>; throws when it is not inside.</summary>
        Public Sub New(parent As Mat, roi As Rectangle)
            ' A region with zero width or height is refused here with ArgumentOutOfRangeException,
            ' while OpenCV accepts an empty region and reports an out-of-bounds one as a
            ' CvException.
            If roi.X < 0 OrElse roi.Y < 0 OrElse roi.Width <= 0 OrElse roi.Height <= 0 OrElse
               roi.Right > parent._cols OrElse roi.Bottom > parent._rows Then
                Throw New ArgumentOutOfRangeException(NameOf(roi), "The region is outside the image.")
            End If
            _block = parent._block
            Threading.Interlocked.Increment(_block.Refs)
            _rows = roi.Height : _cols = roi.Width : _ch = parent._ch : _depth = parent._depth
            _step = parent._step
            _offset = parent._offset + roi.Y * _step + roi.X * _ch * ElemSize(_depth)
        End Sub

        Public ReadOnly Property Rows As Integer
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As Integer
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Width As Integer
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Height As Integer
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Size As System.Drawing.Size
            Get
                Return New System.Drawing.Size(_cols, _rows)
            End Get
        End Property

        Public ReadOnly Property DataPointer As IntPtr
            Get
                If _block Is Nothing Then Return IntPtr.Zero
                Return _block.Ptr + _offset
            End Get
        End Property

        ''' <summary>
        ''' NumberOfChannels and Depth are Friend here, so only this assembly sees them, whereas
        ''' Emgu's Mat exposes both publicly.
        ''' </summary>
        Friend ReadOnly Property NumberOfChannels As Integer
            Get
                Return _ch
            End Get
        End Property

        Friend ReadOnly Property Depth As DepthType
            Get
                Return _depth
            End Get
        End Property

        ''' <summary>A deep, contiguous copy.</summary>
        Public Function Clone() As Mat
            Dim m As New Mat()
            If _rows > 0 Then
                m.Create(_rows, _cols, _depth, _ch)
                m.PutRaw(GetRaw())
            End If
            Return m
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If _block IsNot Nothing Then _block.Release()
            _block = Nothing
            _rows = 0 : _cols = 0 : _step = 0 : _offset = 0
        End Sub

        ''' <summary>
        ''' Any depth other than 8U and 64F is sized at 4 bytes here, so Cv8S, Cv16U, Cv16S and
        ''' Cv16F get a size unlike OpenCV's 1 or 2 bytes.
        ''' </summary>
        Friend Shared Function ElemSize(d As DepthType) As Integer
            Select Case d
                Case DepthType.Cv8U : Return 1
                Case DepthType.Cv64F : Return 8
                Case Else : Return 4
            End Select
        End Function

        ''' <summary>(Re)allocates unless the shape is already right; keeps the memory then.</summary>
        Friend Sub Create(rows As Integer, cols As Integer, depth As DepthType, channels As Integer)
            If _block IsNot Nothing AndAlso rows = _rows AndAlso cols = _cols AndAlso depth = _depth AndAlso channels = _ch Then Return
            Dispose()
            _rows = rows : _cols = cols : _depth = depth : _ch = channels
            _step = cols * channels * ElemSize(depth)
            _block = New Block(rows * _step)
        End Sub

        ''' <summary>All elements as contiguous raw bytes.</summary>
        Friend Function GetRaw() As Byte()
            Dim rowBytes = _cols * _ch * ElemSize(_depth)
            Dim buf(_rows * rowBytes - 1) As Byte
            For y = 0 To _rows - 1
                Marshal.Copy(DataPointer + y * _step, buf, y * rowBytes, rowBytes)
            Next
            Return buf
        End Function

        Friend Sub PutRaw(buf As Byte())
            Dim rowBytes = _cols * _ch * ElemSize(_depth)
            For y = 0 To _rows - 1
                Marshal.Copy(buf, y * rowBytes, DataPointer + y * _step, rowBytes)
            Next
        End Sub

        ''' <summary>8-bit data (other depths are saturated to 0..255).</summary>
        Friend Function GetBytes() As Byte()
            If _depth = DepthType.Cv8U Then Return GetRaw()
            Dim f = GetSingles()
            Dim b(f.Length - 1) As Byte
            For i = 0 To f.Length - 1
                b(i) = Sat(f(i))
            Next
            Return b
        End Function

        Friend Sub PutBytes(rows As Integer, cols As Integer, channels As Integer, data As Byte())
            Create(rows, cols, DepthType.Cv8U, channels)
            PutRaw(data)
        End Sub

        ''' <summary>The elements of any depth as Single values.</summary>
        Friend Function GetSingles() As Single()
            Dim raw = GetRaw()
            Dim n = _rows * _cols * _ch
            Dim f(n - 1) As Single
            Select Case _depth
                Case DepthType.Cv8U
                    For i = 0 To n - 1 : f(i) = raw(i) : Next
                Case DepthType.Cv32F
                    Buffer.BlockCopy(raw, 0, f, 0, raw.Length)
                Case DepthType.Cv32S
                    Dim a(n - 1) As Integer
                    Buffer.BlockCopy(raw, 0, a, 0, raw.Length)
                    For i = 0 To n - 1 : f(i) = a(i) : Next
                Case DepthType.Cv64F
                    Dim a(n - 1) As Double
                    Buffer.BlockCopy(raw, 0, a, 0, raw.Length)
                    For i = 0 To n - 1 : f(i) = CSng(a(i)) : Next
            End Select
            Return f
        End Function

        ''' <summary>Stores Single values in the given depth (8U saturated and rounded).</summary>
        Friend Sub PutSingles(rows As Integer, cols As Integer, channels As Integer, depth As DepthType, data As Single())
            Create(rows, cols, depth, channels)
            Dim n = data.Length
            Dim raw(n * ElemSize(depth) - 1) As Byte
            Select Case depth
                Case DepthType.Cv8U
                    For i = 0 To n - 1 : raw(i) = Sat(data(i)) : Next
                Case DepthType.Cv32F
                    Buffer.BlockCopy(data, 0, raw, 0, raw.Length)
                Case DepthType.Cv32S
                    Dim a(n - 1) As Integer
                    For i = 0 To n - 1 : a(i) = CInt(Math.Round(data(i))) : Next
                    Buffer.BlockCopy(a, 0, raw, 0, raw.Length)
                Case DepthType.Cv64F
                    Dim a(n - 1) As Double
                    For i = 0 To n - 1 : a(i) = data(i) : Next
                    Buffer.BlockCopy(a, 0, raw, 0, raw.Length)
            End Select
            PutRaw(raw)
        End Sub

        Friend Sub PutInts(rows As Integer, cols As Integer, channels As Integer, data As Integer())
            Create(rows, cols, DepthType.Cv32S, channels)
            Dim raw(data.Length * 4 - 1) As Byte
            Buffer.BlockCopy(data, 0, raw, 0, raw.Length)
            PutRaw(raw)
        End Sub

        Friend Sub PutDoubles(rows As Integer, cols As Integer, channels As Integer, data As Double())
            Create(rows, cols, DepthType.Cv64F, channels)
            Dim raw(data.Length * 8 - 1) As Byte
            Buffer.BlockCopy(data, 0, raw, 0, raw.Length)
            PutRaw(raw)
        End Sub

        Friend Shared Function Sat(v As Single) As Byte
            If v <= 0 Then Return 0
            If v >= 255 Then Return 255
            Return CByte(Math.Round(v))
        End Function
        Public Shared Function Zeros(rows As Integer, cols As Integer, type As DepthType, channels As Integer) As Mat
            Dim z As New Mat(rows, cols, type, channels)
            z.PutRaw(New Byte(rows * cols * channels * ElemSize(type) - 1) {})
            Return z
        End Function
        Public Sub CopyTo(m As IOutputArray, Optional mask As IInputArray = Nothing)
            Dim d = CvInvoke.M(m), src = GetRaw(), es = NumberOfChannels * ElemSize(Depth)
            If mask Is Nothing Then d.Create(Rows, Cols, Depth, NumberOfChannels) : d.PutRaw(src) : Return
            Dim mk = CvInvoke.M(mask).GetBytes()
            If d.Rows <> Rows OrElse d.Cols <> Cols OrElse d.Depth <> Depth OrElse d.NumberOfChannels <> NumberOfChannels Then
                d.Create(Rows, Cols, Depth, NumberOfChannels) : d.PutRaw(New Byte(src.Length - 1) {})
            End If
            Dim o = d.GetRaw()
            For i = 0 To mk.Length - 1
                If mk(i) <> 0 Then Array.Copy(src, i * es, o, i * es, es)
            Next
            d.PutRaw(o)
        End Sub
    End Class
End Namespace
