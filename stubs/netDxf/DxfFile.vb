' Stand-in for the netDxf library: reading and writing ASCII DXF (one group code line, one value
' line; numbers in the invariant culture). Reads HEADER ($ACADVER), the LAYER table, block names
' and the ENTITIES section; writes R12.

Imports System.Globalization
Imports System.Text
Imports netDxf.Entities
Imports netDxf.Header
Imports netDxf.Tables

Namespace netDxf

    Friend NotInheritable Class DxfFile
        Private Sub New()
        End Sub

        Friend Structure Pair
            Public Code As Integer
            Public Value As String
            Public Line As Integer
        End Structure

        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

        ' ---------------------------------------------------------------- reading

        ''' <summary>Splits the file into pairs up to 0/EOF and finds its version. Files before
        ''' AC1021 are single-byte text, later ones UTF-8.</summary>
        Friend Shared Function ReadPairs(bytes As Byte(), ByRef version As DxfVersion) As List(Of Pair)
            Dim text As String = Latin1.GetString(bytes)
            ' Binary DXF files are refused here, whereas netDxf reads binary DXF files as well as
            ' ASCII ones.
            If text.StartsWith("AutoCAD Binary DXF") Then Throw New NotSupportedException("Binary DXF files are not supported; save the drawing as ASCII DXF.")
            Dim lines As String() = text.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
            version = DxfVersion.Unknown
            For i As Integer = 0 To lines.Length - 3
                If lines(i).Trim() = "$ACADVER" Then version = VersionOf(lines(i + 2).Trim()) : Exit For
            Next
            If version >= DxfVersion.AutoCad2007 Then
                lines = New UTF8Encoding(False).GetString(bytes).TrimStart(ChrW(&HFEFF)).Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
            End If
            Dim pairs As New List(Of Pair)
            Dim k As Integer = 0
            While k < lines.Length
                If lines(k).Trim() = "" AndAlso lines.Skip(k).All(Function(s) s.Trim() = "") Then Exit While
                If k + 1 >= lines.Length Then Throw New FormatException("DXF line " & (k + 1) & ": group code without a value.")
                Dim code As Integer
                If Not Integer.TryParse(lines(k).Trim(), NumberStyles.Integer, Inv, code) Then
                    Throw New FormatException("DXF line " & (k + 1) & ": """ & lines(k).Trim() & """ is not a group code.")
                End If
                Dim p As New Pair With {.Code = code, .Value = lines(k + 1).Trim(), .Line = k + 2}
                pairs.Add(p)
                k += 2
                If code = 0 AndAlso p.Value = "EOF" Then Exit While
            End While
            Return pairs
        End Function

        Private Shared Function VersionOf(acadver As String) As DxfVersion
            Select Case acadver.ToUpperInvariant()
                Case "AC1009" : Return DxfVersion.AutoCad12
                Case "AC1012" : Return DxfVersion.AutoCad13
                Case "AC1014" : Return DxfVersion.AutoCad14
                Case "AC1015" : Return DxfVersion.AutoCad2000
                Case "AC1018" : Return DxfVersion.AutoCad2004
                Case "AC1021" : Return DxfVersion.AutoCad2007
                Case "AC1024" : Return DxfVersion.AutoCad2010
                Case "AC1027" : Return DxfVersion.AutoCad2013
                Case "AC1032" : Return DxfVersion.AutoCad2018
                Case Else : Return DxfVersion.Unknown
            End Select
        End Function

        ''' <summary>Parses the file into new lists and hands them to the document only when the
        ''' whole file was read.</summary>
        Friend Shared Sub Read(path As String, doc As DxfDocument)
            Dim version As DxfVersion
            Dim p As List(Of Pair) = ReadPairs(IO.File.ReadAllBytes(path), version)
            Dim layers As New List(Of Layer)
            Dim entities As New List(Of IEntityObject)
            Dim blocks As New List(Of Blocks.Block)
            Dim layerOf = Function(name As String) As Layer
                              If name = "" Then name = "0"
                              Dim l As Layer = layers.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                              If l Is Nothing Then l = New Layer(name) : layers.Add(l)
                              Return l
                          End Function

            Dim i As Integer = 0, section As String = "", table As String = ""
            While i < p.Count
                Dim recEnd As Integer = i + 1
                While recEnd < p.Count AndAlso p(recEnd).Code <> 0
                    recEnd += 1
                End While
                Dim rec As List(Of Pair) = p.GetRange(i + 1, recEnd - i - 1)
                Dim kind As String = If(p(i).Code = 0, p(i).Value.ToUpperInvariant(), "")
                Select Case kind
                    Case "SECTION" : section = Str(rec, 2, "").ToUpperInvariant() : table = ""
                    Case "ENDSEC" : section = ""
                    Case "EOF" : Exit While
                    Case "TABLE" : table = Str(rec, 2, "").ToUpperInvariant()
                    Case "ENDTAB" : table = ""
                    Case Else
                        If section = "TABLES" AndAlso table = "LAYER" AndAlso kind = "LAYER" Then
                            Dim name As String = Str(rec, 2, "")
                            ' The first record of a name wins, as in the plug-in's own repair.
                            If Not layers.Any(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase)) Then
                                Dim color As Integer = CInt(Num(rec, 62, 7))
                                Dim l As New Layer(If(name = "", "0", name))
                                l.Color = New AciColor(Math.Abs(color))
                                l.IsVisible = color >= 0 AndAlso (CInt(Num(rec, 70, 0)) And 1) = 0
                                layers.Add(l)
                            End If
                        ElseIf section = "BLOCKS" AndAlso kind = "BLOCK" Then
                            ' A block keeps only its name in this stub; netDxf also reads the
                            ' entities and attribute definitions inside each block.
                            blocks.Add(New Blocks.Block(Str(rec, 2, "")))
                        ElseIf section = "ENTITIES" AndAlso kind <> "" Then
                            ' A POLYLINE's VERTEX records follow it up to SEQEND.
                            Dim verts As New List(Of List(Of Pair))
                            If kind = "POLYLINE" Then
                                While recEnd < p.Count AndAlso p(recEnd).Code = 0 AndAlso p(recEnd).Value.ToUpperInvariant() = "VERTEX"
                                    Dim vEnd As Integer = recEnd + 1
                                    While vEnd < p.Count AndAlso p(vEnd).Code <> 0
                                        vEnd += 1
                                    End While
                                    verts.Add(p.GetRange(recEnd + 1, vEnd - recEnd - 1))
                                    recEnd = vEnd
                                End While
                            End If
                            Dim e As IEntityObject = Nothing
                            If CInt(Num(rec, 67, 0)) <> 1 Then e = MakeEntity(kind, rec, verts) ' paper space left out
                            If e IsNot Nothing Then
                                e.Layer = layerOf(Str(rec, 8, "0"))
                                entities.Add(e)
                            End If
                        End If
                End Select
                i = recEnd
            End While

            doc.LayerList.Replace(layers)
            doc.BlockList.Replace(blocks)
            doc.PointList.Replace(entities.OfType(Of Point))
            doc.LineList.Replace(entities.OfType(Of Line))
            doc.CircleList.Replace(entities.OfType(Of Circle))
            doc.ArcList.Replace(entities.OfType(Of Arc))
            doc.PolylineList.Replace(entities.OfType(Of IPolyline))
            doc.TextList.Replace(entities.OfType(Of Text))
            doc.FaceList.Replace(entities.OfType(Of Face3d))
            doc.EllipseList.Replace(entities.OfType(Of Ellipse))
            doc.InsertList.Replace(entities.OfType(Of Insert))
            doc.SolidList.Replace(entities.OfType(Of Solid))
            doc.HatchList.Replace(entities.OfType(Of Hatch))
        End Sub

        ''' <summary>One entity from its record. An extrusion of (0, 0, -1), as mirrored exports
        ''' write, is turned back into world coordinates: X and Z change sign, arcs swap their
        ''' angles about 90°, bulges change sign.</summary>
        Private Shared Function MakeEntity(kind As String, rec As List(Of Pair), verts As List(Of List(Of Pair))) As IEntityObject
            Dim flip As Boolean = Num(rec, 230, 1) < 0 AndAlso MathHelper.IsZero(Num(rec, 210, 0), 0.000001) AndAlso MathHelper.IsZero(Num(rec, 220, 0), 0.000001)
            Dim s As Double = If(flip, -1, 1)
            Dim at As New Vector3(Num(rec, 10, 0), Num(rec, 20, 0), Num(rec, 30, 0))
            Dim center As New Vector3(s * at.X, at.Y, s * at.Z)
            Select Case kind
                Case "POINT" : Return New Point(at) ' POINT and LINE are in world coordinates
                Case "LINE" : Return New Line(at, New Vector3(Num(rec, 11, 0), Num(rec, 21, 0), Num(rec, 31, 0)))
                Case "CIRCLE" : Return New Circle(center, Num(rec, 40, 0))
                Case "ARC"
                    Dim a0 As Double = Num(rec, 50, 0), a1 As Double = Num(rec, 51, 0)
                    Return If(flip, New Arc(center, Num(rec, 40, 0), 180 - a1, 180 - a0), New Arc(center, Num(rec, 40, 0), a0, a1))
                Case "LWPOLYLINE"
                    Dim lw As New LightWeightPolyline With {.IsClosed = (CInt(Num(rec, 70, 0)) And 1) <> 0, .Elevation = s * Num(rec, 38, 0)}
                    For Each q As Pair In rec
                        Select Case q.Code
                            Case 10 : lw.Vertexes.Add(New PolylineVertex(New Vector2(s * Dbl(q), 0), 0))
                            Case 20, 42
                                If lw.Vertexes.Count = 0 Then Throw New FormatException("DXF line " & q.Line & ": LWPOLYLINE value before its first vertex.")
                                Dim v As PolylineVertex = lw.Vertexes(lw.Vertexes.Count - 1)
                                If q.Code = 20 Then v.Location = New Vector2(v.Location.X, Dbl(q)) Else v.Bulge = s * Dbl(q)
                        End Select
                    Next
                    Return lw
                Case "POLYLINE"
                    Dim flags As Integer = CInt(Num(rec, 70, 0))
                    ' Polyface meshes are dropped here, while netDxf loads them as entities of
                    ' their own.
                    If (flags And (16 Or 64)) <> 0 Then Return Nothing ' polyface and mesh: not outlines
                    Dim pl As New Polyline With {.IsClosed = (flags And 1) <> 0, .Elevation = If((flags And 8) <> 0, 0, center.Z)}
                    For Each v In verts
                        If (CInt(Num(v, 70, 0)) And (16 Or 128)) <> 0 Then Continue For ' spline frame, face record
                        pl.Vertexes.Add(New PolylineVertex(New Vector2(s * Num(v, 10, 0), Num(v, 20, 0)), s * Num(v, 42, 0)))
                    Next
                    Return pl
                ' These six kinds become empty objects that carry only their layer; netDxf reads
                ' the geometry and properties of each of them.
                Case "TEXT" : Return New Text()
                Case "3DFACE" : Return New Face3d()
                Case "ELLIPSE" : Return New Ellipse()
                Case "INSERT" : Return New Insert()
                Case "SOLID" : Return New Solid()
                Case "HATCH" : Return New Hatch()
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared Function Str(rec As List(Of Pair), code As Integer, dflt As String) As String
            For Each q As Pair In rec
                If q.Code = code Then Return q.Value
            Next
            Return dflt
        End Function

        Private Shared Function Num(rec As List(Of Pair), code As Integer, dflt As Double) As Double
            For Each q As Pair In rec
                If q.Code = code Then Return Dbl(q)
            Next
            Return dflt
        End Function

        Private Shared Function Dbl(q As Pair) As Double
            Dim d As Double
            If Not Double.TryParse(q.Value, NumberStyles.Float, Inv, d) Then
                Throw New FormatException("DXF line " & q.Line & ": group " & q.Code & " value """ & q.Value & """ is not a number.")
            End If
            Return d
        End Function

        ' ---------------------------------------------------------------- writing (R12, AC1009)

        Friend Shared Sub Write(path As String, doc As DxfDocument)
            Dim sb As New StringBuilder()
            Dim put = Sub(code As Integer, value As Object)
                          Dim s As String = If(TypeOf value Is Double, DirectCast(value, Double).ToString("R", Inv), Convert.ToString(value, Inv))
                          sb.Append(code.ToString(Inv).PadLeft(3)).Append(vbCrLf).Append(s).Append(vbCrLf)
                      End Sub
            Dim xyz = Sub(code As Integer, v As Vector3)
                          put(code, v.X) : put(code + 10, v.Y) : put(code + 20, v.Z)
                      End Sub

            ' The table in its order (empty layers too), then any layer an entity uses that is not
            ' in the table, then layer "0" if still missing: reopened, the table's layers keep
            ' their positions.
            Dim entities As List(Of IEntityObject) = doc.AllEntities().ToList()
            Dim layers As New List(Of Layer)
            For Each l As Layer In doc.Layers.Concat(entities.Select(Function(e) e.Layer)).Concat({New Layer("0")})
                If Not layers.Any(Function(x) String.Equals(x.Name, l.Name, StringComparison.OrdinalIgnoreCase)) Then layers.Add(l)
            Next

            put(0, "SECTION") : put(2, "HEADER")
            put(9, "$ACADVER") : put(1, "AC1009")
            put(9, "$DWGCODEPAGE") : put(3, "ANSI_1252")
            put(0, "ENDSEC")

            put(0, "SECTION") : put(2, "TABLES")
            put(0, "TABLE") : put(2, "LTYPE") : put(70, 1)
            put(0, "LTYPE") : put(2, "CONTINUOUS") : put(70, 0) : put(3, "Solid line") : put(72, 65) : put(73, 0) : put(40, 0.0)
            put(0, "ENDTAB")
            put(0, "TABLE") : put(2, "LAYER") : put(70, layers.Count)
            For Each l As Layer In layers
                put(0, "LAYER") : put(2, l.Name) : put(70, 0)
                put(62, If(l.IsVisible, 1, -1) * l.Color.Index) : put(6, "CONTINUOUS")
            Next
            put(0, "ENDTAB")
            put(0, "ENDSEC")

            ' The BLOCKS section is written empty, whereas netDxf writes out the block definitions
            ' the document holds.
            put(0, "SECTION") : put(2, "BLOCKS") : put(0, "ENDSEC")

            put(0, "SECTION") : put(2, "ENTITIES")
            For Each e As IEntityObject In entities
                Dim layerName As String = e.Layer.Name
                If TypeOf e Is Point Then
                    put(0, "POINT") : put(8, layerName) : xyz(10, DirectCast(e, Point).Location)
                ElseIf TypeOf e Is Line Then
                    Dim ln = DirectCast(e, Line)
                    put(0, "LINE") : put(8, layerName) : xyz(10, ln.StartPoint) : xyz(11, ln.EndPoint)
                ElseIf TypeOf e Is Circle Then
                    Dim c = DirectCast(e, Circle)
                    put(0, "CIRCLE") : put(8, layerName) : xyz(10, c.Center) : put(40, c.Radius)
                ElseIf TypeOf e Is Arc Then
                    Dim a = DirectCast(e, Arc)
                    put(0, "ARC") : put(8, layerName) : xyz(10, a.Center) : put(40, a.Radius) : put(50, a.StartAngle) : put(51, a.EndAngle)
                ElseIf TypeOf e Is IPolyline Then
                    Dim pl As Polyline = If(TypeOf e Is LightWeightPolyline, DirectCast(e, LightWeightPolyline).ToPolyline(), DirectCast(e, Polyline))
                    put(0, "POLYLINE") : put(8, layerName) : put(66, 1) : xyz(10, New Vector3(0, 0, pl.Elevation)) : put(70, If(pl.IsClosed, 1, 0))
                    For Each v As PolylineVertex In pl.Vertexes
                        put(0, "VERTEX") : put(8, layerName) : xyz(10, New Vector3(v.Location.X, v.Location.Y, pl.Elevation))
                        If v.Bulge <> 0 Then put(42, v.Bulge)
                    Next
                    put(0, "SEQEND") : put(8, layerName)
                End If
            Next
            put(0, "ENDSEC")
            put(0, "EOF")

            IO.File.WriteAllText(path, sb.ToString(), Latin1)
        End Sub

    End Class

End Namespace
