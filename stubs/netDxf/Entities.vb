' Stand-in for the netDxf library: the entity kinds the plug-in records, draws, picks and counts
' (Point, Line, Circle, Arc, Polyline, LightWeightPolyline; Text, Face3d, Ellipse, Insert, Solid
' and Hatch only by layer).

Namespace netDxf.Entities

    Public Interface IEntityObject
        Property Layer As Tables.Layer
    End Interface

    Public Interface IPolyline
        Inherits IEntityObject
    End Interface

    ''' <summary>Only the kinds the plug-in names; formatted, the spelling is what the user sees.</summary>
    Public Enum EntityType
        Arc
        Circle
        Line
        Point
        Polyline
        Solid
        Text
        Ellipse
        Face3D
        Hatch
        Insert
    End Enum

    ''' <summary>Common part of every entity: its layer, never Nothing (layer "0" by default and in
    ''' place of Nothing). Entities compare by reference.</summary>
    Public MustInherit Class EntityObject
        Implements IEntityObject

        Private mLayer As New Tables.Layer("0")

        Public Property Layer As Tables.Layer Implements IEntityObject.Layer
            Get
                Return mLayer
            End Get
            Set(value As Tables.Layer)
                mLayer = If(value, New Tables.Layer("0"))
            End Set
        End Property
    End Class

    Public Class Point
        Inherits EntityObject

        Public Sub New()
        End Sub

        Public Sub New(location As Vector3)
            Me.Location = location
        End Sub

        Public Property Location As Vector3
    End Class

    Public Class Line
        Inherits EntityObject

        Public Sub New()
        End Sub

        Public Sub New(startPoint As Vector3, endPoint As Vector3)
            Me.StartPoint = startPoint
            Me.EndPoint = endPoint
        End Sub

        Public Property StartPoint As Vector3
        Public Property EndPoint As Vector3
    End Class

    Public Class Circle
        Inherits EntityObject

        Public Sub New()
        End Sub

        Public Sub New(center As Vector3, radius As Double)
            Me.Center = center
            Me.Radius = radius
        End Sub

        Public Property Center As Vector3
        Public Property Radius As Double
    End Class

    ''' <summary>Counter-clockwise arc from StartAngle to EndAngle, in degrees, both kept in [0, 360).</summary>
    Public Class Arc
        Inherits EntityObject

        Private mStart, mEnd As Double

        Public Sub New(center As Vector3, radius As Double, startAngle As Double, endAngle As Double)
            Me.Center = center
            Me.Radius = radius
            Me.StartAngle = startAngle
            Me.EndAngle = endAngle
        End Sub

        Public Property Center As Vector3
        Public Property Radius As Double

        Public Property StartAngle As Double
            Get
                Return mStart
            End Get
            Set(value As Double)
                mStart = Normalize(value)
            End Set
        End Property

        Public Property EndAngle As Double
            Get
                Return mEnd
            End Get
            Set(value As Double)
                mEnd = Normalize(value)
            End Set
        End Property

        Private Shared Function Normalize(a As Double) As Double
            a = a Mod 360
            Return If(a < 0, a + 360, a)
        End Function

        ''' <summary>The arc as an open polyline of precision straight segments, on the same layer.</summary>
        Public Function ToPolyline(precision As Integer) As Polyline
            Dim n As Integer = Math.Max(1, precision)
            Dim sweep As Double = mEnd - mStart
            If sweep <= 0 Then sweep += 360
            Dim pl As New Polyline With {.Layer = Layer, .Elevation = Center.Z}
            For i As Integer = 0 To n
                Dim a As Double = (mStart + sweep * i / n) * Math.PI / 180
                pl.Vertexes.Add(New PolylineVertex(New Vector2(Center.X + Radius * Math.Cos(a), Center.Y + Radius * Math.Sin(a)), 0))
            Next
            Return pl
        End Function
    End Class

    Public Class PolylineVertex
        Public Sub New(location As Vector2, bulge As Double)
            Me.Location = location
            Me.Bulge = bulge
        End Sub

        Public Property Location As Vector2
        ''' <summary>Tangent of a quarter of the included angle of the arc to the next vertex;
        ''' positive turns counter-clockwise, 0 is a straight segment.</summary>
        Public Property Bulge As Double
    End Class

    ''' <summary>A 2D polyline (R12 POLYLINE) at height Elevation.</summary>
    Public Class Polyline
        Inherits EntityObject
        Implements IPolyline

        Public ReadOnly Property Vertexes As New List(Of PolylineVertex)
        Public Property IsClosed As Boolean
        Friend Property Elevation As Double

        ''' <summary>
        ''' The outline as points: each bulged segment gets bulgePrecision points inside it, unless
        ''' its chord is shorter than bulgeThreshold; a point within weldThreshold of the one before
        ''' it is dropped. The segment back to the first vertex is included only when IsClosed, and
        ''' the first point is not repeated at the end.
        ''' </summary>
        Public Function PoligonalVertexes(bulgePrecision As Integer, weldThreshold As Double, bulgeThreshold As Double) As List(Of Vector2)
            Dim result As New List(Of Vector2)
            Dim n As Integer = Vertexes.Count
            If n = 0 Then Return result
            Dim add = Sub(p As Vector2)
                          If result.Count = 0 OrElse Not result(result.Count - 1).Equals(p, weldThreshold) Then result.Add(p)
                      End Sub
            For i As Integer = 0 To If(IsClosed, n - 1, n - 2)
                Dim p1 As Vector2 = Vertexes(i).Location, p2 As Vector2 = Vertexes((i + 1) Mod n).Location
                Dim bulge As Double = Vertexes(i).Bulge
                add(p1)
                Dim chord As Double = Vector2.Distance(p1, p2)
                If MathHelper.IsZero(bulge) OrElse bulgePrecision <= 0 OrElse chord < bulgeThreshold Then Continue For
                ' Centre: from the chord's midpoint along its left normal by (chord/2)/tan(θ/2),
                ' θ the signed included angle; this lands on the right side for clockwise or
                ' more-than-half arcs.
                Dim theta As Double = 4 * Math.Atan(bulge)
                Dim h As Double = chord / 2 / Math.Tan(theta / 2)
                Dim cx As Double = (p1.X + p2.X) / 2 - (p2.Y - p1.Y) / chord * h
                Dim cy As Double = (p1.Y + p2.Y) / 2 + (p2.X - p1.X) / chord * h
                Dim r As Double = Math.Sqrt((p1.X - cx) ^ 2 + (p1.Y - cy) ^ 2)
                Dim a0 As Double = Math.Atan2(p1.Y - cy, p1.X - cx)
                For j As Integer = 1 To bulgePrecision
                    Dim a As Double = a0 + theta * j / (bulgePrecision + 1)
                    Dim pc As New Vector2(cx + r * Math.Cos(a), cy + r * Math.Sin(a))
                    If Not pc.Equals(p2, weldThreshold) Then add(pc)
                Next
            Next
            If IsClosed Then
                If result.Count > 1 AndAlso result(result.Count - 1).Equals(result(0), weldThreshold) Then result.RemoveAt(result.Count - 1)
            Else
                add(Vertexes(n - 1).Location)
            End If
            Return result
        End Function
    End Class

    ''' <summary>An LWPOLYLINE read from a file; the plug-in works on its ToPolyline copy.</summary>
    Public Class LightWeightPolyline
        Inherits EntityObject
        Implements IPolyline

        Friend ReadOnly Vertexes As New List(Of PolylineVertex)
        Friend IsClosed As Boolean
        Friend Elevation As Double

        ''' <summary>A Polyline with the same vertices, bulges, closed flag and Layer instance.</summary>
        Public Function ToPolyline() As Polyline
            Dim pl As New Polyline With {.Layer = Layer, .IsClosed = IsClosed, .Elevation = Elevation}
            pl.Vertexes.AddRange(Vertexes)
            Return pl
        End Function
    End Class

    ' Kinds the plug-in only counts per layer. They are read from files but not written back.
    Public Class Text
        Inherits EntityObject
    End Class

    Public Class Face3d
        Inherits EntityObject
    End Class

    Public Class Ellipse
        Inherits EntityObject
    End Class

    Public Class Insert
        Inherits EntityObject
    End Class

    Public Class Solid
        Inherits EntityObject
    End Class

    Public Class Hatch
        Inherits EntityObject
    End Class

End Namespace
