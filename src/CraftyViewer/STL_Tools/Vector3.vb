Namespace CraftyViewer.STL_Tools
''' <summary>
''' A plain 3-D point of Singles: mesh vertices, point-file points and heat-map grid points.
''' </summary>
Public Class Vector3
    Public X As Single
    Public Y As Single
    Public Z As Single

    Public Sub New(ByVal xVal As Single, ByVal yVal As Single, ByVal zVal As Single)
        X = xVal
        Y = yVal
        Z = zVal
    End Sub

    Public Shared Operator -(ByVal a As Vector3, ByVal b As Vector3) As Vector3
        Return New Vector3(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
    End Operator
End Class

''' <summary>
''' An x, y, z point with a fourth value a, as read by XYZAReader.
''' </summary>
Public Class Vector4
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public A As Single

    Public Sub New(ByVal xVal As Single, ByVal yVal As Single, ByVal zVal As Single, ByVal aVal As Single)
        X = xVal
        Y = yVal
        Z = zVal
        A = aVal
    End Sub
End Class

''' <summary>
''' One STL facet: its three corners.
''' </summary>
Public Class TriangleMesh
    Public vert1 As New Vector3(0, 0, 0)
    Public vert2 As New Vector3(0, 0, 0)
    Public vert3 As New Vector3(0, 0, 0)
End Class

Module XYZExport
    ''' <summary>
    ''' Flat list of three floats per point, X, Y, Z in order.
    ''' </summary>
    Function Get_Mesh_Vertices(points As Vector3()) As Single()
        Dim VertArray As New List(Of Single)
        For Each p In points
            VertArray.Add(p.X)
            VertArray.Add(p.Y)
            VertArray.Add(p.Z)
        Next
        Return VertArray.ToArray
    End Function
End Module
End Namespace

Namespace MyGeometry
''' <summary>
''' The pointer ray: the origin and direction un-projected from the mouse position.
''' </summary>
Public Class Ray
    Public Origin As OpenTK.Vector3
    Public Direction As OpenTK.Vector3
End Class
End Namespace
