' Flattens an array of triangles into the parallel float arrays a renderer draws from: positions,
' per-vertex normals and per-vertex colours. Each array holds three values per vertex and nine per
' triangle, in the same triangle order. Normals and colours both come from one face normal per
' triangle, so every vertex of a triangle shares its normal and shade.
Imports System.Drawing

Namespace CraftyViewer.STL_Tools
Module STLExport
    ''' <summary>
    ''' Order is vert1, vert2, vert3, each as X, Y, Z; an empty array yields an empty result.
    ''' </summary>
    Function Get_Mesh_Vertices(meshArray As TriangleMesh()) As Single()
        Dim VertArray As New List(Of Single)

        For meshCounter As Integer = 0 To (meshArray.Length - 1)
            ''Add first vertice data
            VertArray.Add(meshArray(meshCounter).vert1.x)
            VertArray.Add(meshArray(meshCounter).vert1.y)
            VertArray.Add(meshArray(meshCounter).vert1.z)
            ''Add Second vertice data
            VertArray.Add(meshArray(meshCounter).vert2.x)
            VertArray.Add(meshArray(meshCounter).vert2.y)
            VertArray.Add(meshArray(meshCounter).vert2.z)
            'Add Third Vertice data
            VertArray.Add(meshArray(meshCounter).vert3.x)
            VertArray.Add(meshArray(meshCounter).vert3.y)
            VertArray.Add(meshArray(meshCounter).vert3.z)
        Next

        Return VertArray.ToArray
    End Function


    ''' <summary>
    ''' Unit normal from the cross product of edges vert1→vert2 and vert1→vert3, so its direction
    ''' follows the vertex winding. When the length is near zero, as for a degenerate triangle, the
    ''' raw near-zero vector is returned unnormalised.
    ''' </summary>
    Private Sub ComputeFaceNormal(tri As TriangleMesh, ByRef nx As Single, ByRef ny As Single, ByRef nz As Single)

        Dim ax As Single = tri.vert2.x - tri.vert1.x
        Dim ay As Single = tri.vert2.y - tri.vert1.y
        Dim az As Single = tri.vert2.z - tri.vert1.z

        Dim bx As Single = tri.vert3.x - tri.vert1.x
        Dim by As Single = tri.vert3.y - tri.vert1.y
        Dim bz As Single = tri.vert3.z - tri.vert1.z

        '' cross A and B
        nx = ay * bz - az * by
        ny = az * bx - ax * bz
        nz = ax * by - ay * bx

        Dim dist As Single = Math.Sqrt(nx * nx + ny * ny + nz * nz)
        If dist > 0.0000001F Then
            nx /= dist
            ny /= dist
            nz /= dist
        End If


    End Sub
    Function Get_Mesh_Normals(meshArray As TriangleMesh()) As Single()
        Dim NormArray As New List(Of Single)

        Dim nx, ny, nz As Single


        For meshCounter As Integer = 0 To (meshArray.Length - 1)

            ComputeFaceNormal(meshArray(meshCounter), nx, ny, nz)

            ' Repeated once per vertex so the array lines up with Get_Mesh_Vertices, giving flat
            ' shading.
            For verts As Integer = 1 To 3
                NormArray.Add(nx)
                NormArray.Add(ny)
                NormArray.Add(nz)
            Next

        Next

        Return NormArray.ToArray

    End Function
    Function Get_Mesh_Colors(meshArray As TriangleMesh(), baseColor As Color) As Single()
        Dim nx, ny, nz As Single


        ' Fixed light direction; its length is 0.9, so normalising gives about (0.667, 0.667,
        ' 0.333).
        Dim lx As Single = 0.6
        Dim ly As Single = 0.6
        Dim lz As Single = 0.3

        'normalise L
        Dim ld As Single = Math.Sqrt(lx * lx + ly * ly + lz * lz)
        lx /= ld
        ly /= ld
        lz /= ld


        Dim colR As Single = baseColor.R / 255.0F
        Dim colG As Single = baseColor.G / 255.0F
        Dim colB As Single = baseColor.B / 255.0F


        Dim ColorArray As New List(Of Single)


        For meshCounter As Integer = 0 To (meshArray.Length - 1)

            ComputeFaceNormal(meshArray(meshCounter), nx, ny, nz)

            ' Abs lights both sides of a face alike, whatever the winding. The shade runs from
            ' 0.35 (edge-on or degenerate) to 1; a normal of (0,0,1) gives 0.35 + 0.65 × 0.333 ≈
            ' 0.567.
            Dim shade As Single = 0.35F + 0.65F * Math.Abs(nx * lx + ny * ly + nz * lz)
            ' Clamps rounding above 1 so no channel exceeds the base colour.
            If shade > 1 Then shade = 1


            For verts As Integer = 1 To 3

                ColorArray.Add(colR * shade)
                ColorArray.Add(colG * shade)
                ColorArray.Add(colB * shade)

            Next

        Next

        Return ColorArray.ToArray


    End Function


End Module
End Namespace
