' Stand-in for Emgu.CV.Util's VectorOfPoint and VectorOfVectorOfPoint (point lists of contours).
Imports System.Collections.Generic

Namespace Emgu.CV.Util
    ''' <summary>A list of pixel points, e.g. one contour.</summary>
    Public Class VectorOfPoint
        Implements IInputOutputArray, IDisposable

        Friend ReadOnly Points As New List(Of Point)

        Public Sub New()
        End Sub

        Public Sub New(values As Point())
            Points.AddRange(values)
        End Sub

        Public Function ToArray() As Point()
            Return Points.ToArray()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A list of point lists, e.g. the contours of an image.</summary>
    Public Class VectorOfVectorOfPoint
        Implements IInputOutputArray, IDisposable

        Friend ReadOnly Items As New List(Of VectorOfPoint)

        Public ReadOnly Property Size As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As VectorOfPoint
            Get
                Return Items(index)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Items.Clear()
        End Sub
    End Class
End Namespace
