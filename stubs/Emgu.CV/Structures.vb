' Stand-in for Emgu.CV.Structure: MCvScalar, Bgr and LineSegment2D as the project's code uses them.
Namespace Emgu.CV.Structure
    ''' <summary>Up to four values; for colours in BGR order (V0 = blue).</summary>
    Public Structure MCvScalar
        Public V0 As Double
        Public V1 As Double
        Public V2 As Double
        Public V3 As Double

        Public Sub New(v0 As Double, Optional v1 As Double = 0, Optional v2 As Double = 0, Optional v3 As Double = 0)
            Me.V0 = v0 : Me.V1 = v1 : Me.V2 = v2 : Me.V3 = v3
        End Sub

        Friend Function Item(i As Integer) As Double
            Select Case i
                Case 0 : Return V0
                Case 1 : Return V1
                Case 2 : Return V2
                Case Else : Return V3
            End Select
        End Function
    End Structure

    ''' <summary>A colour held as blue, green, red.</summary>
    Public Structure Bgr
        ''' <summary>
        ''' Blue, green and red are private fields here, whereas Emgu's Bgr exposes them as Blue,
        ''' Green and Red properties.
        ''' </summary>
        Private ReadOnly b As Double, g As Double, r As Double

        Public Sub New(color As System.Drawing.Color)
            b = color.B : g = color.G : r = color.R
        End Sub

        Public ReadOnly Property MCvScalar As MCvScalar
            Get
                Return New MCvScalar(b, g, r, 0)
            End Get
        End Property
    End Structure

    ''' <summary>A line segment between two pixel points.</summary>
    Public Structure LineSegment2D
        ''' <summary>
        ''' Only the endpoints and Length exist here, while Emgu's LineSegment2D also offers
        ''' Direction.
        ''' </summary>
        Private ReadOnly _p1 As System.Drawing.Point, _p2 As System.Drawing.Point

        Public Sub New(p1 As System.Drawing.Point, p2 As System.Drawing.Point)
            _p1 = p1 : _p2 = p2
        End Sub

        Public ReadOnly Property P1 As System.Drawing.Point
            Get
                Return _p1
            End Get
        End Property

        Public ReadOnly Property P2 As System.Drawing.Point
            Get
                Return _p2
            End Get
        End Property

        Public ReadOnly Property Length As Double
            Get
                Dim dx As Double = _p2.X - _p1.X, dy As Double = _p2.Y - _p1.Y
                Return Math.Sqrt(dx * dx + dy * dy)
            End Get
        End Property
    End Structure
End Namespace
