Imports System.IO
Imports CraftyViewer.STL_Tools
Imports Xunit

''' <summary>
''' The viewer's file readers, as frmViewer.ReadSelectedFileSTL and the drag-drop handler use them.
''' </summary>
Public Class ViewerFileTests

    Private Shared Function TempFile(ext As String) As String
        ' A random name in the temp folder with the given extension, so files from different tests
        ' never collide.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    Private Shared Sub AssertBounds(reader As STLReader, mesh As TriangleMesh())
        Dim lo = reader.GetMinMeshPosition(mesh), hi = reader.GetMaxMeshPosition(mesh)
        ' The corners of both triangles together span X -1 to 4, Y 2 to 5 and Z -3 to 0.5, which
        ' gives these minimum and maximum positions.
        Assert.Equal({-1.0F, 2.0F, -3.0F}, {lo.X, lo.Y, lo.Z})
        Assert.Equal({4.0F, 5.0F, 0.5F}, {hi.X, hi.Y, hi.Z})
    End Sub

    ''' <summary>
    ''' Six vertices, three for each triangle; each triangle contributes one minimum or maximum.
    ''' </summary>
    Private Shared ReadOnly Corners As Single()() = {
        New Single() {-1, 2, 0}, New Single() {4, 3, -3}, New Single() {0, 5, 0.5F},
        New Single() {0, 2, 0}, New Single() {1, 2, 0}, New Single() {0, 3, 0}}

    <Fact>
    Public Sub BinaryStlReadsTrianglesAndBounds()
        Dim f = TempFile(".stl")
        Using w As New BinaryWriter(File.Create(f))
            ' Binary STL layout: an 80-byte header, a UInt32 triangle count, then for each
            ' triangle a normal of three floats, three vertices of three floats each, and a UInt16
            ' attribute.
            w.Write(New Byte(79) {})
            w.Write(2UI)
            For t = 0 To 1
                w.Write(0F) : w.Write(0F) : w.Write(1.0F)
                For k = 0 To 2
                    For Each v In Corners(t * 3 + k)
                        w.Write(v)
                    Next
                Next
                w.Write(CUShort(0))
            Next
        End Using
        Dim reader As New STLReader(f)
        Dim mesh = reader.ReadFile()
        Assert.False(reader.Get_Process_Error())
        Assert.Equal(2, mesh.Length)
        AssertBounds(reader, mesh)
    End Sub

    <Fact>
    Public Sub PointFileReadsClosedOutlineWithComponentBounds()
        Dim f = TempFile(".perim")
        ' A header and three rows: ReadFile returns four points, the last repeating the first
        ' row's X of 1, so the outline is closed.
        File.WriteAllText(f, "x,y,z" & vbLf & "1,5,9" & vbLf & "3,2,7" & vbLf & "-4,-2,-1" & vbLf)
        Dim reader As New XYZReader(f)
        Dim pts = reader.ReadFile()
        ' Opening with FileShare.None succeeds only if the reader has closed the file.
        Using File.Open(f, FileMode.Open, FileAccess.ReadWrite, FileShare.None) ' the reader has let the file go
        End Using
        Assert.Equal(4, pts.Count)
        Assert.Equal(1.0F, pts(3).X)
        Dim lo = reader.GetMinMeshPosition(pts.ToArray()), hi = reader.GetMaxMeshPosition(pts.ToArray())
        Assert.Equal({-4.0F, -2.0F, -1.0F}, {lo.X, lo.Y, lo.Z})
        Assert.Equal({3.0F, 5.0F, 9.0F}, {hi.X, hi.Y, hi.Z})
        File.WriteAllText(f, "outline" & vbLf & "1,5" & vbLf) ' a header with no comma: warned of and skipped
        ' The header line with no comma is skipped, leaving the one data row; the read runs on the
        ' UI thread, where the warning is shown.
        Assert.Single(Plugin.Ui(Function() New XYZReader(f).ReadFile(False)))
    End Sub

End Class
