Imports System.IO
Imports System.Threading

Namespace CraftyViewer.STL_Tools
''' <summary>
''' Reads an ASCII or binary STL file into an array of triangles.
''' </summary>
Public Class STLReader

    Public path As String      'STL file path
    Private processError As Boolean

    Public Sub New(Optional filePath As String = "")
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        Me.path = filePath
        Me.processError = False
    End Sub

    Public Function Get_Process_Error() As Boolean
        Return processError
    End Function

    ''' <summary>
    ''' A file that starts with "solid" and holds "endsolid" is read as ASCII, any other as binary.
    ''' On a failure the process error is set and the triangles read so far come back.
    ''' </summary>
    Public Function ReadFile() As TriangleMesh()
        Dim meshList As New List(Of TriangleMesh)
        Try
            Dim bytes As Byte() = File.ReadAllBytes(path)
            Dim head As String = System.Text.Encoding.ASCII.GetString(bytes, 0, Math.Min(bytes.Length, 512))
            If head.TrimStart().StartsWith("solid") AndAlso System.Text.Encoding.ASCII.GetString(bytes).Contains("endsolid") Then
                ReadASCIIFile(meshList)
            Else
                ReadBinaryFile(bytes, meshList)
            End If
        Catch ex As Exception
            processError = True
        End Try
        Return meshList.ToArray
    End Function

    ' An empty mesh (a failed read) has both bounds at the origin.
    Public Function GetMinMeshPosition(meshArray() As TriangleMesh) As Vector3
        Dim verts = AllVertices(meshArray)
        If verts.Count = 0 Then Return New Vector3(0, 0, 0)
        Return New Vector3(verts.Min(Function(v) v.X), verts.Min(Function(v) v.Y), verts.Min(Function(v) v.Z))
    End Function

    Public Function GetMaxMeshPosition(meshArray() As TriangleMesh) As Vector3
        Dim verts = AllVertices(meshArray)
        If verts.Count = 0 Then Return New Vector3(0, 0, 0)
        Return New Vector3(verts.Max(Function(v) v.X), verts.Max(Function(v) v.Y), verts.Max(Function(v) v.Z))
    End Function

    Private Shared Function AllVertices(meshArray() As TriangleMesh) As List(Of Vector3)
        Dim verts As New List(Of Vector3)
        For Each m In meshArray
            verts.Add(m.vert1)
            verts.Add(m.vert2)
            verts.Add(m.vert3)
        Next
        Return verts
    End Function

    ''' <summary>
    ''' Each "vertex x y z" line fills the next corner; every third corner closes a facet.
    ''' </summary>
    Private Sub ReadASCIIFile(meshList As List(Of TriangleMesh))
        Dim corners As New List(Of Vector3)
        For Each line In File.ReadLines(path)
            Dim parts = line.Trim().Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length = 4 AndAlso parts(0) = "vertex" Then
                corners.Add(New Vector3(Convert.ToSingle(parts(1)), Convert.ToSingle(parts(2)), Convert.ToSingle(parts(3))))
                If corners.Count = 3 Then
                    meshList.Add(New TriangleMesh With {.vert1 = corners(0), .vert2 = corners(1), .vert3 = corners(2)})
                    corners.Clear()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' An 80-byte header, a 32-bit triangle count, then 50 bytes a triangle: the normal, three
    ''' corners and a 2-byte attribute.
    ''' </summary>
    Private Sub ReadBinaryFile(bytes As Byte(), meshList As List(Of TriangleMesh))
        Dim count As UInteger = BitConverter.ToUInt32(bytes, 80)
        For t As Integer = 0 To CInt(count) - 1
            Dim offset As Integer = 84 + t * 50 + 12
            Dim corner = Function(k As Integer) New Vector3(BitConverter.ToSingle(bytes, offset + k * 12), BitConverter.ToSingle(bytes, offset + k * 12 + 4), BitConverter.ToSingle(bytes, offset + k * 12 + 8))
            meshList.Add(New TriangleMesh With {.vert1 = corner(0), .vert2 = corner(1), .vert3 = corner(2)})
        Next
    End Sub

End Class
End Namespace
