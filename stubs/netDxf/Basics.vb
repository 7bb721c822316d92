' Stand-in for the netDxf library: the small value types and tables the plug-in calls
' (Vector2, Vector3, MathHelper, AciColor, Header.DxfVersion, Tables.Layer,
' Tables.ApplicationRegistry, Blocks.Block) and the list the document keeps its contents in.

Imports System.Collections.ObjectModel

Namespace netDxf

    Public Structure Vector3
        Public Property X As Double
        Public Property Y As Double
        Public Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

    Public Structure Vector2
        Public Property X As Double
        Public Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        ''' <summary>True when both coordinates differ by no more than threshold.</summary>
        Public Overloads Function Equals(other As Vector2, threshold As Double) As Boolean
            Return Math.Abs(X - other.X) <= threshold AndAlso Math.Abs(Y - other.Y) <= threshold
        End Function

        Public Shared Function Distance(u As Vector2, v As Vector2) As Double
            Return Math.Sqrt((v.X - u.X) * (v.X - u.X) + (v.Y - u.Y) * (v.Y - u.Y))
        End Function

        ''' <summary>Direction of the vector u, in radians from +X, in [0, 2π).</summary>
        Public Shared Function Angle(u As Vector2) As Double
            Dim a As Double = Math.Atan2(u.Y, u.X)
            Return If(a < 0, a + 2 * Math.PI, a)
        End Function

        Public Shared Operator -(u As Vector2, v As Vector2) As Vector2
            Return New Vector2(u.X - v.X, u.Y - v.Y)
        End Operator
    End Structure

    Public NotInheritable Class MathHelper
        Private Sub New()
        End Sub

        Public Shared Function IsZero(value As Double, Optional threshold As Double = 0.000000000001) As Boolean
            Return Math.Abs(value) <= threshold
        End Function
    End Class

    ''' <summary>
    ''' An AutoCAD Color Index colour. R12 files keep only the index (group 62), so a colour made
    ''' from RGB takes the nearest palette entry at once: what ToColor shows is what a saved file
    ''' gives back.
    ''' </summary>
    Public Class AciColor
        Private Shared ReadOnly Palette As Drawing.Color() = MakePalette()
        Friend ReadOnly Index As Short

        Public Sub New(r As Byte, g As Byte, b As Byte)
            Dim best As Integer = 7, bestD As Integer = Integer.MaxValue
            For i As Integer = 1 To 255
                Dim c = Palette(i)
                Dim d As Integer = (CInt(c.R) - r) ^ 2 + (CInt(c.G) - g) ^ 2 + (CInt(c.B) - b) ^ 2
                If d < bestD Then best = i : bestD = d
            Next
            Index = CShort(best)
        End Sub

        Friend Sub New(index As Integer)
            Me.Index = CShort(If(index < 1 OrElse index > 255, 7, index))
        End Sub

        Public Function ToColor() As Drawing.Color
            Return Palette(Index)
        End Function

        ' 1-9 are the named colours; 10-249 are 24 hues 15° apart, each in five shades at full and
        ' half saturation; 250-255 are greys.
        Private Shared Function MakePalette() As Drawing.Color()
            Dim p(255) As Drawing.Color
            Dim named As Integer() = {&H0, &HFF0000, &HFFFF00, &HFF00, &HFFFF, &HFF, &HFF00FF, &HFFFFFF, &H808080, &HC0C0C0}
            For i As Integer = 0 To 9
                p(i) = Drawing.Color.FromArgb(255, Drawing.Color.FromArgb(named(i)))
            Next
            Dim shade As Double() = {1.0, 0.65, 0.5, 0.3, 0.15}
            For i As Integer = 10 To 249
                Dim hue As Double = ((i - 10) \ 10) * 15 / 60.0
                Dim v As Double = shade(((i - 10) Mod 10) \ 2) * 255
                Dim s As Double = If(i Mod 2 = 0, 1.0, 0.5)
                Dim f(2) As Double
                For k As Integer = 0 To 2 ' r, g, b from the hue wheel (0 = red, 2 = green, 4 = blue)
                    Dim h As Double = (hue - k * 2 + 6) Mod 6
                    Dim w As Double = If(h <= 1 OrElse h >= 5, 1, If(h < 2, 2 - h, If(h > 4, h - 4, 0)))
                    f(k) = v * (1 - s + s * w)
                Next
                p(i) = Drawing.Color.FromArgb(255, CInt(f(0)), CInt(f(1)), CInt(f(2)))
            Next
            For i As Integer = 250 To 255
                Dim g As Integer = 51 + (i - 250) * 204 \ 5
                p(i) = Drawing.Color.FromArgb(255, g, g, g)
            Next
            Return p
        End Function
    End Class

End Namespace

Namespace netDxf.Header
    Public Enum DxfVersion
        Unknown
        AutoCad12
        AutoCad13
        AutoCad14
        AutoCad2000
        AutoCad2004
        AutoCad2007
        AutoCad2010
        AutoCad2013
        AutoCad2018
    End Enum
End Namespace

Namespace netDxf.Tables

    ''' <summary>A layer. Entities hold the same instance as the document's table, so a change of
    ''' name, colour or visibility shows through all of them.</summary>
    Public Class Layer
        Private mColor As New AciColor(7)

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public Property Name As String
        Public Property IsVisible As Boolean = True

        Public Property Color As AciColor
            Get
                Return mColor
            End Get
            Set(value As AciColor)
                mColor = If(value, New AciColor(7))
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Class ApplicationRegistry
        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

End Namespace

Namespace netDxf.Blocks
    Public Class Block
        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class
End Namespace

Namespace netDxf.Collections

    ''' <summary>The document's store for one kind of content. Each read hands out a snapshot, so
    ''' a viewer painting from it is not upset by entities a recorder adds meanwhile.</summary>
    Public NotInheritable Class DxfList(Of T As Class)
        Private ReadOnly items As New List(Of T)

        Friend Function Snapshot() As ReadOnlyCollection(Of T)
            SyncLock items
                Return New ReadOnlyCollection(Of T)(items.ToArray())
            End SyncLock
        End Function

        ''' <summary>Adds item unless this very object is held already.</summary>
        Friend Function Add(item As T) As Boolean
            SyncLock items
                If items.Any(Function(x) x Is item) Then Return False
                items.Add(item)
                Return True
            End SyncLock
        End Function

        Friend Function Remove(item As T) As Boolean
            SyncLock items
                Dim i As Integer = items.FindIndex(Function(x) x Is item)
                If i < 0 Then Return False
                items.RemoveAt(i)
                Return True
            End SyncLock
        End Function

        Friend Sub Replace(contents As IEnumerable(Of T))
            SyncLock items
                items.Clear()
                items.AddRange(contents)
            End SyncLock
        End Sub
    End Class

End Namespace
