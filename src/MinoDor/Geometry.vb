Namespace MinoDor.Geometry
''' <summary>
''' Plane geometry helpers for the wizards and the camera overlay. Angles are in radians.
''' </summary>
Public NotInheritable Class Points

    Public Shared Function PtDistance(a As Point, b As Point) As Double
        Return Math.Sqrt(CDbl(b.X - a.X) ^ 2 + CDbl(b.Y - a.Y) ^ 2)
    End Function

    ''' <summary>
    ''' Direction from a to b, counterclockwise from +X, in -π..π.
    ''' </summary>
    Public Shared Function AngleBetPts(a As PointF, b As PointF) As Double
        Return Math.Atan2(CDbl(b.Y) - a.Y, CDbl(b.X) - a.X)
    End Function

End Class

Public NotInheritable Class Circles

    ''' <summary>
    ''' The circle through three points; throws when they lie on one line.
    ''' </summary>
    Public Shared Sub CircThreePt(p1 As PointF, p2 As PointF, p3 As PointF, ByRef center As PointF, ByRef radius As Double)
        Dim ax As Double = p1.X, ay As Double = p1.Y
        Dim bx As Double = p2.X - ax, by As Double = p2.Y - ay
        Dim cx As Double = p3.X - ax, cy As Double = p3.Y - ay
        Dim d As Double = 2 * (bx * cy - by * cx)
        If d = 0 Then Throw New ArgumentException("The three points lie on one line.")
        Dim ux As Double = (cy * (bx * bx + by * by) - by * (cx * cx + cy * cy)) / d
        Dim uy As Double = (bx * (cx * cx + cy * cy) - cx * (bx * bx + by * by)) / d
        center = New PointF(CSng(ax + ux), CSng(ay + uy))
        radius = Math.Sqrt(ux * ux + uy * uy)
    End Sub

End Class

Public NotInheritable Class CircleFit

    ''' <summary>
    ''' Least-squares circle (algebraic fit about the points' mean); throws when the points lie
    ''' on one line.
    ''' </summary>
    Public Shared Sub LeastSquareCircle(points As List(Of PointF), ByRef center As PointF, ByRef radius As Double)
        Dim n As Integer = points.Count
        If n < 3 Then Throw New ArgumentException("At least three points are needed.")
        Dim mx As Double = points.Average(Function(p) CDbl(p.X))
        Dim my As Double = points.Average(Function(p) CDbl(p.Y))
        Dim suu, svv, suv, suuu, svvv, suvv, svuu As Double
        For Each p In points
            Dim u As Double = p.X - mx, v As Double = p.Y - my
            suu += u * u : svv += v * v : suv += u * v
            suuu += u * u * u : svvv += v * v * v
            suvv += u * v * v : svuu += v * u * u
        Next
        Dim det As Double = suu * svv - suv * suv
        If det = 0 Then Throw New ArgumentException("The points lie on one line.")
        Dim r1 As Double = (suuu + suvv) / 2, r2 As Double = (svvv + svuu) / 2
        Dim uc As Double = (r1 * svv - r2 * suv) / det
        Dim vc As Double = (r2 * suu - r1 * suv) / det
        center = New PointF(CSng(mx + uc), CSng(my + vc))
        radius = Math.Sqrt(uc * uc + vc * vc + (suu + svv) / n)
    End Sub

End Class

Public NotInheritable Class Intersections

    ''' <summary>
    ''' Crossing of the infinite lines p1-p2 and p3-p4; False when they are parallel.
    ''' </summary>
    Public Shared Function FindIntersection(p1 As PointF, p2 As PointF, p3 As PointF, p4 As PointF, ByRef result As PointF) As Boolean
        Dim d1x As Double = p2.X - p1.X, d1y As Double = p2.Y - p1.Y
        Dim d2x As Double = p4.X - p3.X, d2y As Double = p4.Y - p3.Y
        Dim den As Double = d1x * d2y - d1y * d2x
        If Math.Abs(den) <= 0.000000000001 * Math.Sqrt((d1x * d1x + d1y * d1y) * (d2x * d2x + d2y * d2y)) Then Return False
        Dim t As Double = ((CDbl(p3.X) - p1.X) * d2y - (CDbl(p3.Y) - p1.Y) * d2x) / den
        result = New PointF(CSng(p1.X + t * d1x), CSng(p1.Y + t * d1y))
        Return True
    End Function

End Class

Public NotInheritable Class Arcs

    ''' <summary>
    ''' True when start → mid → end turns clockwise (Y up); False for counterclockwise or a line.
    ''' </summary>
    Public Shared Function getSweepFlagFromThreePoints(startPt As PointF, midPt As PointF, endPt As PointF) As Boolean
        Dim cross As Double = (CDbl(midPt.X) - startPt.X) * (CDbl(endPt.Y) - midPt.Y) -
                              (CDbl(midPt.Y) - startPt.Y) * (CDbl(endPt.X) - midPt.X)
        Return cross < 0
    End Function

End Class
End Namespace
