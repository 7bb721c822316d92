' Holds a height map built from a list of X, Y, Z points, and answers height and position queries
' over it. Points arrive through Load, CreateGrid or direct edits to MapPointsList. Update then
' rebuilds the Points grid by ranking the distinct X and Y values, and recomputes the bounding box
' and height range. InterpolateZ and GetCoordinates read Points, Min, Max, SizeX and SizeY
' together, so Update has to run after any change to MapPointsList. Save writes the list back out
' as comma-separated text with a header row.
Imports OpenTK
Imports CraftyViewer.STL_Tools

Namespace CraftyViewer.STL_Tools
Public Class Heatmap
    ''' <summary>
    ''' Source points, in the order they were added or read. Nothing here refreshes Points or the
    ''' bounds when this list changes, so callers edit it and then call Update.
    ''' </summary>
    Public MapPointsList As New List(Of HmapPoint)
    ''' <summary>
    ''' Height grid indexed (column, row) by the rank of each distinct X and Y value in ascending
    ''' order, so Points(0,0) sits at Min.x, Min.y. A cell is Nothing when no source point has that
    ''' exact X and Y pair.
    ''' </summary>
    Public Points As Double?(,) 'Heatmap Coordinates Array

    Dim _SizeX, _SizeY As Integer '# of Columns and Rows
    Public Property SizeX As Integer
        Get
            Return _SizeX
        End Get
        Set(value As Integer)
            _SizeX = value
        End Set
    End Property
    Public Property SizeY As Integer
        Get
            Return _SizeY
        End Get
        Set(value As Integer)
            _SizeY = value
        End Set
    End Property
    ''' <summary>
    ''' Counts grid cells, not source points. It exceeds MapPointsList.Count when the grid has gaps,
    ''' and falls below it when points share coordinates.
    ''' </summary>
    Public ReadOnly Property TotalPoints As Integer
        Get
            Return SizeX * SizeY
        End Get
    End Property
    Dim _Min, _Max As Vector3
    Public Property Min As Vector3
        Get
            Return _Min
        End Get
        Set(Value As Vector3)
            _Min = Value
        End Set
    End Property
    Public Property Max As Vector3
        Get
            Return _Max
        End Get
        Set(Value As Vector3)
            _Max = Value
        End Set
    End Property
    Public ReadOnly Property Delta As Vector3
        Get
            Return Max - Min
        End Get
    End Property
    Dim _MinHeight, _MaxHeight As Double
    Public Property MinHeight As Double
        Get
            Return _MinHeight
        End Get
        Set(Value As Double)
            _MinHeight = Value
        End Set
    End Property
    Public Property MaxHeight As Double
        Get
            Return _MaxHeight
        End Get
        Set(Value As Double)
            _MaxHeight = Value
        End Set
    End Property
    Public Event MapUpdated As Action

    Private processError As Boolean

    Sub New()
        ' Starts the height range inverted, so it reads as empty until Update computes it from the
        ' points.
        MinHeight = Double.MaxValue
        MaxHeight = Double.MinValue
    End Sub

    ''' <summary>
    ''' Spacing between adjacent columns, assuming evenly spaced X values; for Min.x 0, Max.x 10 and
    ''' SizeX 6 it is 2.
    ''' </summary>
    Public ReadOnly Property GridX As Double
        Get
            Return ((Max.x - Min.x) / (SizeX - 1))
        End Get
    End Property
    Public ReadOnly Property GridY As Double
        Get
            Return ((Max.y - Min.y) / (SizeY - 1))
        End Get
    End Property

    ''' <summary>
    ''' Bilinear interpolation of the height at a world X, Y from the four surrounding cells of
    ''' Points. Positions outside the bounding box return MaxHeight instead of a blend.
    ''' </summary>
    Public Function InterpolateZ(ByVal x As Double, ByVal y As Double) As Double
        If x > Max.x OrElse x < Min.x OrElse y > Max.y OrElse y < Min.y Then Return MaxHeight

        x -= Min.x
        y -= Min.y

        ' Converts to fractional grid indices; with Min 0, Max 10 and six columns and rows, x 3
        ' becomes 1.5 and y 5 becomes 2.5.
        x /= GridX
        y /= GridY

        ' Neighbouring cell indices, which for the example are x1 1, x2 2, y1 2, y2 3. On an exact
        ' grid line floor and ceiling agree, the fraction is zero, and the blend uses a single
        ' column or row.
        Dim x1 = CInt(Math.Floor(x))
        Dim y1 = CInt(Math.Floor(y))
        Dim x2 = CInt(Math.Ceiling(x))
        Dim y2 = CInt(Math.Ceiling(y))

        Dim dx = x - x1 'Percent
        Dim dy = y - y1 'Percent

        ' Blends along X on the upper row (ac) and the lower row (bd), then blends those along Y;
        ' with dx and dy both 0.5 the result is the average of the four corner heights.
        Dim ac = Points(x2, y2) * dx + Points(x1, y2) * (1 - dx)
        Dim bd = Points(x2, y1) * dx + Points(x1, y1) * (1 - dx)
        Dim p = ac * dy + bd * (1 - dy)
        Return p
    End Function

    ''' <summary>
    ''' Inverse of the index mapping used by InterpolateZ: index 2 with Min.x 0, Max.x 10 and six
    ''' columns gives x 4.
    ''' </summary>
    Public Function GetCoordinates(x As Integer, y As Integer) As Vector2
        Return New Vector2(x * (Delta.x / (SizeX - 1)) + Min.x, y * (Delta.y / (SizeY - 1)) + Min.y)
    End Function
    Public Function GetCoordinates(Index As Tuple(Of Integer, Integer)) As Vector2
        Return GetCoordinates(Index.Item1, Index.Item2)
    End Function
    ''' <summary>
    ''' Any exception is swallowed. An empty list resets Min, Max and the heights to opposite
    ''' extremes, so no point lies within the map.
    ''' </summary>
    Public Sub Update()
        ' This only resets the fields, and the calls below still run. On an empty array the bound
        ' calculations throw, the Catch absorbs it, and these reset values stay in place.
        If MapPointsList.Count = 0 Then
            _Min = New Vector3(Single.MaxValue, Single.MaxValue, Single.MaxValue)
            _Max = New Vector3(Single.MinValue, Single.MinValue, Single.MinValue)
            _MinHeight = Double.MaxValue
            _MaxHeight = Double.MinValue
        End If
        Try
            ' SortMapToArray sets SizeX and SizeY even when the grid has gaps, but replaces Points
            ' only when every cell is filled. After a list with gaps, Points still holds the last
            ' complete grid.
            SortMapToArray(MapPointsList.ToArray)
            GetMinMeshPosition(MapPointsList.ToArray())
            GetMaxMeshPosition(MapPointsList.ToArray)
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Clear()
        MapPointsList.Clear()
        Update()
    End Sub
    Public Sub Load(filePath As String)
        ' The en-US culture stays set on this thread after the call returns.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        processError = False

        Dim Reader As New HmapReader(filePath)
        ' Replaces the list object rather than refilling it, so references to the old list held
        ' elsewhere no longer follow the map.
        MapPointsList = Reader.ReadFile(False)

        Update()
    End Sub
    Public Sub Save()
        Dim saveFile As New SaveFileDialog()


        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
        processError = False

        Dim dirOutput As String
        Dim FileNamestring As String = ""
        dirOutput = MinoDor.Paths.pathOutputs
        If MapPointsList.Count = 0 Then 'No Need to save, Health check done by calling function
            MessageBox.Show("No data to save, please record some points for the perimeter file")
        Else

            Try
                ' A failure to create the folder is ignored, and the dialog still opens with it as
                ' the starting directory.
                If Not (System.IO.Directory.Exists(dirOutput)) Then
                    System.IO.Directory.CreateDirectory(dirOutput)
                End If

            Catch ex As Exception
            End Try
            saveFile.InitialDirectory = dirOutput


            saveFile.FileName = "Heightmap" & ".hmap"
            saveFile.DefaultExt = ".hmap"

            If saveFile.ShowDialog = DialogResult.OK Then
                If saveFile.FileName IsNot "" Then
                    Try

                        FileNamestring = saveFile.FileName
                        ' The header write replaces any existing contents, then each point is
                        ' appended.
                        My.Computer.FileSystem.WriteAllText(FileNamestring, "X, Y, Z" & Environment.NewLine, False)
                        For Each ProbePt In MapPointsList
                            ' Values are joined under the en-US culture set above, so decimals use
                            ' a point and cannot be confused with the comma separators; the
                            ' isProbed flag is not written.
                            My.Computer.FileSystem.WriteAllText(FileNamestring, ProbePt.x & "," & ProbePt.y & "," & ProbePt.z & Environment.NewLine, True)
                        Next
                    Catch ex As Exception
                        MessageBox.Show("Error saving perim file")
                    End Try

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns a scattered point list into the Points grid by ranking distinct X and Y values. It
    ''' returns False, leaving Points unchanged, when any X, Y pair has no point. For (0,0), (5,0),
    ''' (0,5) and (5,5) the grid is 2 by 2; drop (5,5) and Points(1,1) stays Nothing, so it fails.
    ''' </summary>
    Public Function SortMapToArray(PtList As Vector3()) As Boolean
        Dim ListSuccess As Boolean = True
        Dim xList As New List(Of Double), yList As New List(Of Double)
        Dim x, y As Integer, tZ As Double?
        Dim countX As Integer = 0, countY As Integer = 0
        For x = 0 To PtList.Length - 1
            ' Columns and rows are found by exact floating-point equality, so coordinates must
            ' match exactly to share a column.
            If Not xList.Contains(PtList(x).x) Then

                countX += 1
                xList.Add(PtList(x).x)
            End If
            If Not yList.Contains(PtList(x).y) Then

                countY += 1
                yList.Add(PtList(x).y)
            End If
        Next
        SizeX = countX
        SizeY = countY
        ' Sorting makes array indices increase with world coordinates, which GetCoordinates and
        ' InterpolateZ rely on.
        xList.Sort()
        yList.Sort()


        Dim myArray(0 To SizeX - 1, 0 To SizeY - 1) As Double?
        For x = 0 To countX - 1
            For y = 0 To countY - 1
                tZ = Nothing
                ' Scans every point for each cell; when several points share an X and Y, the last
                ' one in the list wins.
                For Each ProbePt In PtList
                    If ProbePt.x = xList(x) AndAlso ProbePt.y = yList(y) Then tZ = ProbePt.z

                Next
                myArray(x, y) = tZ
            Next

        Next
        For x = 0 To countX - 1
            For y = 0 To countY - 1

                ' IsNumeric is False for an empty cell, which marks the grid incomplete.
                If Not IsNumeric(myArray(x, y)) Then ListSuccess = False
            Next
        Next
        If ListSuccess Then
            Me.Points = myArray
        End If
        Return ListSuccess

    End Function
    ''' <summary>
    ''' Only probed points go to the vertex builder. GetGridVertices takes the complementary set, so
    ''' together they cover the whole list.
    ''' </summary>
    Public Function GetMapVertices() As Single()
        Dim ProbedList As New List(Of HmapPoint)
        For Each pt In MapPointsList
            If pt.isProbed Then ProbedList.Add(pt)
        Next
        Return XYZExport.Get_Mesh_Vertices(ProbedList.ToArray)
    End Function
    Public Function GetGridVertices() As Single()
        Dim GridList As New List(Of HmapPoint)

        For Each pt In MapPointsList
            If Not pt.isProbed Then GridList.Add(pt)

        Next
        Return XYZExport.Get_Mesh_Vertices(GridList.ToArray)
    End Function

    Public Function PtWithinMap(x As Double, y As Double) As Boolean
        ' Bounds are inclusive on all four edges.
        If x >= _Min.x AndAlso x <= _Max.x AndAlso y >= _Min.y AndAlso y <= _Max.y Then
            Return True

        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Each axis is minimised independently, so Min can be a corner that no single point occupies.
    ''' Enumerable.Min throws on an empty array, which Update catches.
    ''' </summary>
    Public Function GetMinMeshPosition(ByVal meshArray As Vector3()) As Vector3
        Dim minPos As New Vector3(0, 0, 0)
        minPos.x = meshArray.Min(Function(i) i.x)
        minPos.y = meshArray.Min(Function(i) i.y)
        minPos.z = meshArray.Min(Function(i) i.z)
        _Min = minPos
        _MinHeight = minPos.z
        Return minPos
    End Function
    ''' <summary>
    ''' Each axis is maximised independently, like GetMinMeshPosition, and MaxHeight takes the
    ''' largest Z.
    ''' </summary>
    Public Function GetMaxMeshPosition(ByVal meshArray As Vector3()) As Vector3
        Dim maxPos As New Vector3(0, 0, 0)
        maxPos.x = meshArray.Max(Function(i) i.x)
        maxPos.y = meshArray.Max(Function(i) i.y)
        maxPos.z = meshArray.Max(Function(i) i.z)
        _Max = maxPos
        _MaxHeight = maxPos.z
        Return maxPos
    End Function

    ''' <summary>
    ''' Fills MapPointsList with a flat grid (Z 0, unprobed) spaced by steps, then rebuilds the map;
    ''' any previous points are discarded.
    ''' </summary>
    Public Sub CreateGrid(steps As Double, xmin As Double, ymin As Double, xmax As Double, ymax As Double)
        MapPointsList.Clear()

        ' Extends each far edge up to a whole number of steps: steps 2, xmin 0 and xmax 5 give
        ' xmax 6 and columns at 0, 2, 4 and 6.
        ymax = ymin + Math.Ceiling((ymax - ymin) / steps) * steps
        xmax = xmin + Math.Ceiling((xmax - xmin) / steps) * steps

        Dim x As Double, y As Double
        Dim xloop As Integer = 0
        Dim yloop As Integer = 0
        Dim pointCount As Integer = 0
        Dim startPos As Short = 0
        Try
            For xloop = 0 To ((xmax - xmin) / steps)
                For yloop = 0 To ((ymax - ymin) / steps)
                    x = xmin + xloop * steps
                    ' Columns alternate direction, the first running down from ymax and the next
                    ' up from ymin, so consecutive list entries form a serpentine path. Update
                    ' re-sorts by coordinate, so Points does not depend on this order.
                    If startPos = 1 Then
                        y = ymin + yloop * (steps)
                    Else
                        y = ymax - yloop * (steps)
                    End If

                    Try
                        pointCount += 1
                        Dim Ptd As HmapPoint = New HmapPoint(x, y, 0, False)
                        MapPointsList.Add(Ptd)
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try

                Next
                If startPos = 1 Then
                    startPos = 0
                Else
                    startPos = 1
                End If

            Next
        Catch ex As Exception
            MessageBox.Show("Loop error")
        End Try
        Update()
    End Sub
End Class
End namespace
