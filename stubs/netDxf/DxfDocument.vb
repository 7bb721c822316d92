' Stand-in for the netDxf library: DxfDocument (layers and entities, Load and Save of ASCII DXF)
' and DxfReader (finds a file's version).

Imports System.Collections.ObjectModel
Imports netDxf.Collections
Imports netDxf.Entities
Imports netDxf.Tables

Namespace netDxf

    Public Class DxfDocument
        ' Layers keep their insertion order: callers match combo index, grid row and Layers(i).
        Friend ReadOnly LayerList As New DxfList(Of Layer)
        Friend ReadOnly PointList As New DxfList(Of Point)
        Friend ReadOnly LineList As New DxfList(Of Line)
        Friend ReadOnly CircleList As New DxfList(Of Circle)
        Friend ReadOnly ArcList As New DxfList(Of Arc)
        Friend ReadOnly PolylineList As New DxfList(Of IPolyline)
        Friend ReadOnly TextList As New DxfList(Of Text)
        Friend ReadOnly FaceList As New DxfList(Of Face3d)
        Friend ReadOnly EllipseList As New DxfList(Of Ellipse)
        Friend ReadOnly InsertList As New DxfList(Of Insert)
        Friend ReadOnly SolidList As New DxfList(Of Solid)
        Friend ReadOnly HatchList As New DxfList(Of Hatch)
        Friend ReadOnly BlockList As New DxfList(Of Blocks.Block)

        Public ReadOnly Property Layers As ReadOnlyCollection(Of Layer)
            Get
                Return LayerList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Points As ReadOnlyCollection(Of Point)
            Get
                Return PointList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Lines As ReadOnlyCollection(Of Line)
            Get
                Return LineList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Circles As ReadOnlyCollection(Of Circle)
            Get
                Return CircleList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Arcs As ReadOnlyCollection(Of Arc)
            Get
                Return ArcList.Snapshot()
            End Get
        End Property
        ''' <summary>Polyline and LightWeightPolyline entities.</summary>
        Public ReadOnly Property Polylines As ReadOnlyCollection(Of IPolyline)
            Get
                Return PolylineList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Texts As ReadOnlyCollection(Of Text)
            Get
                Return TextList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Faces3d As ReadOnlyCollection(Of Face3d)
            Get
                Return FaceList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Ellipses As ReadOnlyCollection(Of Ellipse)
            Get
                Return EllipseList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Inserts As ReadOnlyCollection(Of Insert)
            Get
                Return InsertList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Solids As ReadOnlyCollection(Of Solid)
            Get
                Return SolidList.Snapshot()
            End Get
        End Property
        Public ReadOnly Property Hatches As ReadOnlyCollection(Of Hatch)
            Get
                Return HatchList.Snapshot()
            End Get
        End Property
        ''' <summary>Block definitions read from the file's BLOCKS section (their entities are not
        ''' in the drawing lists).</summary>
        Public ReadOnly Property Blocks As ReadOnlyCollection(Of Blocks.Block)
            Get
                Return BlockList.Snapshot()
            End Get
        End Property

        ''' <summary>The table's layer of that name (compared ignoring case), or Nothing.</summary>
        Public Function GetLayer(name As String) As Layer
            Return Layers.FirstOrDefault(Function(l) String.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Removes a layer from the table. Throws when there is no such layer or when an
        ''' entity of the document still uses it.</summary>
        Public Sub RemoveLayer(name As String)
            Dim layer As Layer = GetLayer(name)
            If layer Is Nothing Then Throw New ArgumentException("There is no layer named """ & name & """.")
            If AllEntities().Any(Function(e) String.Equals(e.Layer.Name, layer.Name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New InvalidOperationException("Layer """ & layer.Name & """ is still used by entities of the drawing.")
            End If
            LayerList.Remove(layer)
        End Sub

        ''' <summary>
        ''' Adds an entity. Its layer becomes the table's layer of the same name, or joins the table
        ''' at the end when there is none; this layer stays even after the entity is removed. An
        ''' entity held already is not added twice (False).
        ''' </summary>
        Public Function AddEntity(entity As IEntityObject) As Boolean
            If entity Is Nothing Then Throw New ArgumentNullException(NameOf(entity))
            SyncLock LayerList
                Dim known As Layer = GetLayer(entity.Layer.Name)
                If known Is Nothing Then LayerList.Add(entity.Layer) Else entity.Layer = known
            End SyncLock
            If TypeOf entity Is Point Then Return PointList.Add(entity)
            If TypeOf entity Is Line Then Return LineList.Add(entity)
            If TypeOf entity Is Circle Then Return CircleList.Add(entity)
            If TypeOf entity Is Arc Then Return ArcList.Add(entity)
            If TypeOf entity Is IPolyline Then Return PolylineList.Add(entity)
            If TypeOf entity Is Text Then Return TextList.Add(entity)
            If TypeOf entity Is Face3d Then Return FaceList.Add(entity)
            If TypeOf entity Is Ellipse Then Return EllipseList.Add(entity)
            If TypeOf entity Is Insert Then Return InsertList.Add(entity)
            If TypeOf entity Is Solid Then Return SolidList.Add(entity)
            If TypeOf entity Is Hatch Then Return HatchList.Add(entity)
            Throw New ArgumentException("Unsupported entity kind " & entity.GetType().Name & ".")
        End Function

        ''' <summary>
        ''' Removes an entity; False when the document does not hold it. The entity keeps its
        ''' Layer and the layer stays in the table. Callers always pass False as the second
        ''' argument; it changes nothing here.
        ''' </summary>
        Public Function RemoveEntity(entity As IEntityObject, Optional isBlockEntity As Boolean = False) As Boolean
            If entity Is Nothing Then Throw New ArgumentNullException(NameOf(entity))
            Return PointList.Remove(TryCast(entity, Point)) OrElse LineList.Remove(TryCast(entity, Line)) OrElse
                CircleList.Remove(TryCast(entity, Circle)) OrElse ArcList.Remove(TryCast(entity, Arc)) OrElse
                PolylineList.Remove(TryCast(entity, IPolyline)) OrElse TextList.Remove(TryCast(entity, Text)) OrElse
                FaceList.Remove(TryCast(entity, Face3d)) OrElse EllipseList.Remove(TryCast(entity, Ellipse)) OrElse
                InsertList.Remove(TryCast(entity, Insert)) OrElse SolidList.Remove(TryCast(entity, Solid)) OrElse
                HatchList.Remove(TryCast(entity, Hatch))
        End Function

        Friend Function AllEntities() As IEnumerable(Of IEntityObject)
            Return Points.Cast(Of IEntityObject).Concat(Lines).Concat(Circles).Concat(Arcs).Concat(Polylines).
                Concat(Texts).Concat(Faces3d).Concat(Ellipses).Concat(Inserts).Concat(Solids).Concat(Hatches)
        End Function

        ''' <summary>Replaces this document's contents with the ASCII DXF file's. Throws on a file it
        ''' cannot read; the document is then left as it was.</summary>
        Public Sub Load(path As String)
            DxfFile.Read(path, Me)
        End Sub

        ''' <summary>
        ''' Writes the document as ASCII DXF R12 (AC1009), whatever version is asked for: points,
        ''' lines, circles, arcs and polylines (a LightWeightPolyline as POLYLINE), and every layer,
        ''' empty ones too. Texts, 3D faces, ellipses, inserts, solids and hatches are not written.
        ''' Throws on failure.
        ''' </summary>
        Public Sub Save(path As String, version As Header.DxfVersion)
            DxfFile.Write(path, Me)
        End Sub
    End Class

    ''' <summary>Opens a DXF file only to tell its version ($ACADVER).</summary>
    Public Class DxfReader
        Private ReadOnly path As String
        Private bytes As Byte()

        Public Sub New(path As String)
            Me.path = path
        End Sub

        ''' <summary>Unknown until Read has found it; never Nothing.</summary>
        Public ReadOnly Property Version As Header.DxfVersion = Header.DxfVersion.Unknown

        Public Sub Open()
            bytes = IO.File.ReadAllBytes(path)
        End Sub

        ''' <summary>Reads the whole file as group code/value pairs; throws on a binary or malformed file.</summary>
        Public Sub Read()
            If bytes Is Nothing Then Throw New InvalidOperationException("DxfReader.Open has not been called.")
            DxfFile.ReadPairs(bytes, _Version)
        End Sub

        Public Sub Close()
            bytes = Nothing
        End Sub
    End Class

End Namespace
