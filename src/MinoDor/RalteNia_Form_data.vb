' Lets the user manage layers in the shared DXF document, open a DXF file into it, close or empty
' it, and record the current position as DXF entities, CSV rows or both. Every method works on the
' form's fields: dxfdoc holds the drawing, numrecpts counts the recorded or loaded entities,
' dxfCount counts successful loads, and dxfIsOpen and IsSaved track the document's state. Opening
' runs openDXF, then loadDXF, then RepairDuplicateLayerRecords, so a file with repeated layer
' names is read from a temporary copy. After each change, the viewer form's info box, layer list
' and entity list are reloaded from dxfdoc.
Imports System.IO
Imports System.Text
Imports System.Windows
Imports netDxf
Imports netDxf.Entities

Namespace MinoDor
Partial Public Class RalteNia_Form
    Inherits Form

    ''' <summary>
    ''' Asks for a layer name and a colour, adds the layer to dxfdoc, refreshes the viewer lists and
    ''' selects the new entry in the layer combo box. Cancelling either dialog ends the method
    ''' without changing the document.
    ''' </summary>
    Private Sub btnAddLayer_Click(sender As Object, e As EventArgs) Handles btnAddLayer.Click
        Dim mycolor As New ColorDialog
        Dim newLayerName As String = "newLayer"

        Try

            Using New Centered_MessageBox(Me)

                ' The default name comes from the current item count, so a combo box with 3 layers
                ' suggests "Layer_3". The position offsets place the box around the middle of this
                ' form.
                newLayerName = RalteNiaMsgBox.InputBox(
                "Enter Layer Name",
                "Add new Layer",
                "Layer_" & comboxLayer.Items.Count, [Left] + Width / 2 - 175, Top + Height / 2 - 100)

            End Using

            ' An empty answer leaves the document unchanged and only shows a message.
            If newLayerName = "" Then

                Using New Centered_MessageBox(Me)
                    RalteNiaMsgBox.Show(Me, "need to enter a layer name")
                End Using

                Exit Sub
            End If

            Using New Centered_MessageBox(Me)
                ' Any exception from the dialogs in this block is swallowed, and the method then
                ' carries on to build the layer.
                If mycolor.ShowDialog() <> DialogResult.OK Then Exit Sub
            End Using

        Catch ex As Exception

        End Try

        ' The colour picked in the dialog is converted from its red, green and blue parts into a
        ' DXF colour for the layer.
        Dim newColor = New AciColor(mycolor.Color.R, mycolor.Color.G, mycolor.Color.B)

        'General layer creation
        Try

            ' The layer only reaches the document through an entity that references it. A point at
            ' the origin is added to register the layer, then removed at once, so no entity stays
            ' behind.
            Dim layer As New Tables.Layer(newLayerName)
            layer.Color = newColor
            layer.IsVisible = True

            Dim dummyPoint As New Point(New Vector3(0, 0, 0))
            dummyPoint.Layer = layer

            'add layer's entity
            dxfdoc.AddEntity(dummyPoint)
            'remove dummy entity
            dxfdoc.RemoveEntity(dummyPoint, False)

            'clear viewer grids
            ViewForm.richTBoxDXFInfo.Clear()
            ViewForm.reloadLayerList(dxfdoc)
            ViewForm.reloadEntityList(dxfdoc)

        Catch ex As Exception
            RalteNiaMsgBox.Show(ex, MsgBoxStyle.OkOnly, Nothing)
        End Try

        'select newly added layer in PLugin combobox & set active layer
        Try

            ' Selecting the last index assumes the new layer is the last row of the reloaded
            ' viewer grid. An error here is ignored, so the layer still exists even if nothing is
            ' selected.
            comboxLayer.SelectedIndex = ViewForm.dgvLayers.Rows.Count - 1

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The layer named "centerlines" is never deleted from this button. For that name the click
    ''' does nothing, not even a message.
    ''' </summary>
    Private Sub btnDelLayer_Click(sender As Object, e As EventArgs) Handles btnDelLayer.Click
        If comboxLayer.Text = "centerlines" Then
            'since centerlines layer is added by default in DXF plane, refuse to delete
        Else
            DeleteLayer(comboxLayer.Text, comboxLayer.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Removes every point, line, arc, circle and polyline whose layer name equals LName, then asks
    ''' a second time before removing the layer itself. Other entity kinds, such as texts, ellipses
    ''' and inserts, are not scanned here. The viewer is reloaded whether or not the layer is
    ''' finally removed.
    ''' </summary>
    Public Sub DeleteLayer(LName As String, index As Integer)

        If RalteNiaMsgBox.Show(Me, "Delete all the Entities on layer " & LName & "?", "Delete entities?", MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub

        ' Each collection is walked from its last index down to 0. If removal shortens the
        ' collection, the indices not yet visited still refer to the same items.
        Dim points As System.Collections.ObjectModel.ReadOnlyCollection(Of Point) = dxfdoc.Points
        If points.Count <> 0 Then

            Dim i As Integer
            For i = points.Count - 1 To 0 Step -1

                If points.Item(i).Layer.Name = LName Then
                    dxfdoc.RemoveEntity(points.Item(i))
                End If

            Next
        End If

        Dim lines As System.Collections.ObjectModel.ReadOnlyCollection(Of Line) = dxfdoc.Lines
        If lines.Count <> 0 Then

            Dim i As Integer
            For i = lines.Count - 1 To 0 Step -1

                If lines.Item(i).Layer.Name = LName Then
                    dxfdoc.RemoveEntity(lines.Item(i))
                End If

            Next
        End If

        Dim arcs As System.Collections.ObjectModel.ReadOnlyCollection(Of Arc) = dxfdoc.Arcs
        If arcs.Count <> 0 Then

            Dim i As Integer
            For i = arcs.Count - 1 To 0 Step -1

                If arcs.Item(i).Layer.Name = LName Then
                    dxfdoc.RemoveEntity(arcs.Item(i))
                End If

            Next
        End If

        Dim circles As System.Collections.ObjectModel.ReadOnlyCollection(Of Circle) = dxfdoc.Circles
        If circles.Count <> 0 Then

            Dim i As Integer
            For i = circles.Count - 1 To 0 Step -1

                If circles.Item(i).Layer.Name = LName Then
                    dxfdoc.RemoveEntity(circles.Item(i))
                End If

            Next
        End If

        Dim polylines As System.Collections.ObjectModel.ReadOnlyCollection(Of IPolyline) = dxfdoc.Polylines
        If polylines.Count <> 0 Then

            Dim i As Integer
            For i = polylines.Count - 1 To 0 Step -1

                If polylines.Item(i).Layer.Name = LName Then
                    dxfdoc.RemoveEntity(polylines.Item(i))
                End If

            Next
        End If

        ' Entities already removed stay removed even if the user cancels here. A failure while
        ' removing the layer is reported with its message rather than thrown.
        If RalteNiaMsgBox.Show(Me, "Entities Deleted, Delete Layer now?", "Delete Layer?", MessageBoxButtons.OKCancel) = DialogResult.OK Then

            Try

                dxfdoc.RemoveLayer(LName)

            Catch ex As Exception
                RalteNiaMsgBox.Show(Me, "Error Deleting Layer: " & ex.Message)
            End Try
        End If

        ' The layer grid rows are cleared before reloading so that a deleted layer's row does not
        ' remain in the viewer.
        ViewForm.richTBoxDXFInfo.Clear()
        ViewForm.dgvLayers.Rows.Clear()
        ViewForm.reloadLayerList(dxfdoc)
        ViewForm.reloadEntityList(dxfdoc)
        ViewForm.RefreshLayers()

    End Sub

    ''' <summary>
    ''' Decides whether loading may proceed. When a document is already open and holds entities, the
    ''' user must confirm first; in every other case loadDXF runs directly.
    ''' </summary>
    Public Sub openDXF()

        If dxfIsOpen Then

            If numrecpts > 0 Then

                Dim answer As DialogResult

                Using New Centered_MessageBox(Me)
                    answer = RalteNiaMsgBox.Show(Me,
                                         "DXF is already opened.  Opening another file will append/merge the DXF data togeter.  Contine opening?",
                                         "Open another DXF?", MessageBoxButtons.YesNo)
                End Using

                If answer = DialogResult.Yes Then

                    ' loadDXF adds the entities it finds to the current numrecpts, so the counter
                    ' is zeroed first and ends up holding only the new document's count. dxfCount
                    ' rises only when a load succeeds, which is how a cancelled dialog or a failed
                    ' load is detected afterwards.
                    Dim previousCount As Integer = numrecpts
                    Dim previousLoads As Integer = dxfCount
                    numrecpts = 0

                    loadDXF()

                    ' nothing was loaded, so the current document keeps its count
                    If dxfCount = previousLoads Then numrecpts = previousCount

                End If

            Else

                loadDXF()

            End If
        Else

            loadDXF()

        End If

    End Sub

    ''' <summary>
    ''' Returns each layer name in doc that occurs more than once. For layers "A", "a" and "A", the
    ''' second name fails HashSet.Add and "a" is recorded; the third also fails, but "a" already
    ''' matches it ignoring case, so the result is ["a"]. A null document gives an empty list.
    ''' </summary>
    Friend Function DuplicateLayerNames(doc As DxfDocument) As List(Of String)
        ' Layer names are compared case-insensitively, and each repeated
        ' name is reported once.
        Dim duplicates As New List(Of String)

        If doc Is Nothing Then Return duplicates

        Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each layer As Tables.Layer In doc.Layers

            If Not names.Add(layer.Name) Then
                If Not duplicates.Contains(layer.Name, StringComparer.OrdinalIgnoreCase) Then
                    duplicates.Add(layer.Name)
                End If
            End If

        Next

        Return duplicates
    End Function

    ''' <summary>
    ''' Returns True when dxfdoc has no repeated layer names. Otherwise it shows the quoted,
    ''' comma-joined names with instructions and returns False.
    ''' </summary>
    Private Function DxfLayerNamesOkToSave() As Boolean
        Dim duplicates As List(Of String) = DuplicateLayerNames(dxfdoc)

        If duplicates.Count = 0 Then Return True

        Using New Centered_MessageBox(Me)
            RalteNiaMsgBox.Show(Me,
                "Not saved: more than one layer is named " & String.Join(", ", duplicates.Select(Function(n) """" & n & """")) & ". " &
                "Layer names must be unique, and a DXF with repeated layer names cannot be opened again." & Environment.NewLine & Environment.NewLine &
                "Rename or delete the extra layer in the viewer's Layers panel, then save again.")
        End Using

        Return False
    End Function

    ''' <summary>
    ''' Works on the text form of a DXF, where each group code line is followed by its value line,
    ''' so the file is read two lines at a time.
    ''' </summary>
    Friend Function RepairDuplicateLayerRecords(path As String, ByRef removedNames As List(Of String)) As String
        ' Strips repeated LAYER records (the first record with a name wins) into
        ' a temporary copy and returns the path to read instead.  If nothing is
        ' repeated, the original path is returned.  The original file is never
        ' modified.
        removedNames = New List(Of String)

        Try
            ' read and write with a single-byte encoding so that non-ASCII
            ' text passes through unchanged
            Dim latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
            ' Code page 28591 is ISO-8859-1, which maps each byte to exactly one character. Bytes
            ' of any value therefore come back out unchanged when the lines are written again.
            Dim lines As String() = IO.File.ReadAllLines(path, latin1)
            Dim repaired As New List(Of String)(lines.Length)
            Dim seenNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim inLayerTable As Boolean = False
            Dim i As Integer = 0

            ' The loop needs a full tag/value pair, so it stops when fewer than two lines remain.
            ' Any single leftover line is copied by the loop further down.
            While i + 1 < lines.Length
                Dim tag As String = lines(i).Trim()
                Dim value As String = lines(i + 1).Trim()

                ' track whether we are inside the TABLES > LAYER table
                If tag = "0" AndAlso value = "TABLE" AndAlso i + 3 < lines.Length Then
                    ' A TABLE counts as the layer table only when the next pair is group code 2
                    ' with the value LAYER, ignoring case. A TABLE with fewer than four lines left
                    ' after it leaves the flag as it was.
                    inLayerTable = (lines(i + 2).Trim() = "2" AndAlso lines(i + 3).Trim().Equals("LAYER", StringComparison.OrdinalIgnoreCase))
                ElseIf tag = "0" AndAlso value = "ENDTAB" Then
                    inLayerTable = False
                End If

                ' LAYER records are only handled inside the layer table. A "0 LAYER" pair anywhere
                ' else is copied through like any other pair.
                If inLayerTable AndAlso tag = "0" AndAlso value = "LAYER" Then
                    ' gather the whole LAYER record (tag/value pairs until the next 0 tag)
                    Dim j As Integer = i + 2
                    Dim layerName As String = Nothing

                    ' Scans the record's pairs until the next line that reads "0", which starts
                    ' the following record or ENDTAB. Only the first group code 2 is taken as the
                    ' name, so later code 2 pairs in the same record do not change it.
                    While j + 1 < lines.Length AndAlso lines(j).Trim() <> "0"
                        If layerName Is Nothing AndAlso lines(j).Trim() = "2" Then layerName = lines(j + 1).Trim()
                        j += 2
                    End While

                    ' Names are compared ignoring case, so for records "Walls" then "walls" the
                    ' second is dropped and removedNames gets "walls". A third copy adds the name
                    ' again, so the list can hold repeats. A record with no code 2 is always kept.
                    If layerName IsNot Nothing AndAlso Not seenNames.Add(layerName) Then
                        ' repeated layer name, drop this record
                        removedNames.Add(layerName)
                    Else
                        ' A kept record is copied whole, from its "0 LAYER" pair up to, but not
                        ' including, the "0" that ends it.
                        For n As Integer = i To j - 1
                            repaired.Add(lines(n))
                        Next
                    End If

                    ' Parsing resumes at that ending "0" line, so the next record or the ENDTAB
                    ' pair is seen by the loop.
                    i = j
                    Continue While
                End If

                repaired.Add(lines(i))
                repaired.Add(lines(i + 1))
                i += 2
            End While

            ' With an odd number of lines, the final unpaired line is copied here so nothing is
            ' lost.
            While i < lines.Length
                repaired.Add(lines(i))
                i += 1
            End While

            ' When nothing was dropped, no file is written and the caller reads the original.
            If removedNames.Count = 0 Then Return path

            ' The "N" format gives 32 hex digits without dashes, so each repaired copy has its own
            ' file name in the temp folder. The caller deletes it once loading is finished.
            Dim repairedPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "MinoDor_repaired_" & Guid.NewGuid().ToString("N") & ".dxf")
            IO.File.WriteAllLines(repairedPath, repaired, latin1)

            Return repairedPath
        Catch ex As Exception
            ' if anything goes wrong, fall back to the original file and let netDxf report it
            removedNames = New List(Of String)()
            Return path
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick a .dxf or .DXF file, reads its version, loads it into a new document and,
    ''' only if that load succeeds, makes it dxfdoc. It then updates the labels and viewer, adds the
    ''' loaded entity count to numrecpts, increments dxfCount and sets dxfIsOpen.
    ''' </summary>
    Public Sub loadDXF()

        ' The outputs folder is created if it is missing so the dialog can start there. A failure
        ' to create it is ignored.
        dxfpath = Paths.pathOutputs

        Try

            If Not IO.Directory.Exists(dxfpath) Then IO.Directory.CreateDirectory(dxfpath)

        Catch ex As Exception

        End Try

        ' Set dialog Input path
        dlgDXFOpen.InitialDirectory = dxfpath
        dlgDXFOpen.FileName = "Ouput.dxf"

        Using New Centered_MessageBox(Me)

            If dlgDXFOpen.ShowDialog = DialogResult.OK Then

                If dlgDXFOpen.FileName IsNot "" Then

                    If IO.Path.GetExtension(dlgDXFOpen.FileName) = ".DXF" Or
                        IO.Path.GetExtension(dlgDXFOpen.FileName) = ".dxf" Then

                        ' read a copy without repeated layer entries if the file has any
                        Dim repairedLayers As List(Of String) = Nothing
                        ' readPath is either the original file or a repaired temp copy. Comparing
                        ' it with the dialog's file name later tells which one was used.
                        Dim readPath As String = RepairDuplicateLayerRecords(dlgDXFOpen.FileName, repairedLayers)

                        ' open dxf in reader to check version (in case 2000 to 2007 etc.)
                        Dim dxfRead As New DxfReader(readPath)
                        ' A read error is only reported; the method goes on to take the version
                        ' from the reader and to try the full load.
                        Try

                            dxfRead.Open()
                            dxfRead.Read()

                        Catch ex As Exception
                            RalteNiaMsgBox.Show(Me, "Error lading DXF: " & ex.Message)
                        Finally
                            dxfRead.Close()
                        End Try

                        'get version name, store as string
                        Dim dxf_version As String = dxfRead.Version.ToString

                        ' create new document to load data into
                        Dim loadedDoc As New DxfDocument

                        Try

                            'Load the dxf document with Filepath Dialog
                            loadedDoc.Load(readPath)

                        Catch ex As Exception
                            ' On a load failure the temp copy, if one was made, is deleted and the
                            ' method returns. dxfdoc, numrecpts and dxfCount stay unchanged, which
                            ' openDXF relies on.
                            RalteNiaMsgBox.Show(Me, "Error loading this DXF file! :  " & ex.Message)
                            Try
                                If readPath <> dlgDXFOpen.FileName Then IO.File.Delete(readPath)
                            Catch
                            End Try
                            Exit Sub
                        End Try

                        ' The loaded document replaces dxfdoc entirely.
                        dxfdoc = loadedDoc

                        If readPath <> dlgDXFOpen.FileName Then

                            ' the repaired copy only existed to let netDxf read the file
                            Try
                                IO.File.Delete(readPath)
                            Catch ex As Exception
                            End Try

                            ' the in-memory document can be re-saved, so let it be saved
                            btnDXFSave.Enabled = True
                            ' The document in memory no longer matches the file on disk, so it is
                            ' marked unsaved and the save button is enabled. Distinct in the
                            ' message collapses a name dropped from several records into one
                            ' entry.
                            IsSaved = False

                            RalteNiaMsgBox.Show(Me,
                                "This file had more than one layer named " & String.Join(", ", repairedLayers.Distinct(StringComparer.OrdinalIgnoreCase).Select(Function(n) """" & n & """")) & ". " &
                                "The repeated layer entries were ignored so it could open; all of the objects are still there." & Environment.NewLine & Environment.NewLine &
                                "Use Save As to store a corrected copy.")

                        End If

                        With ViewForm.richTBoxDXFInfo
                            ' Let's display some Info about the loaded DXF
                            .Clear()
                            .AppendText("DXF File < " & IO.Path.GetFileNameWithoutExtension(dlgDXFOpen.FileName) & " > Loaded!")
                            .AppendText(String.Format(Environment.NewLine & "FILE TYPE: " & dxf_version))

                        End With

                        dxfRead = Nothing

                        lblLoadedDXFPath.Text = dlgDXFOpen.FileName

                        ' reload GUI with doc
                        Try

                            ViewForm.reloadBlockList(dxfdoc)
                            ViewForm.RefreshLayers()

                            rtbAboutPlugin.AppendText(Environment.NewLine & "")

                        Catch ex As Exception

                            RalteNiaMsgBox.Show(Me, "Opening DXF failed: " & ex.Message)


                        End Try

                        ' Incremented even if the viewer reload above failed, because the document
                        ' was already loaded.
                        dxfCount = CShort(dxfCount + 1)

                        ' Counts one per arc, circle, line, polyline, point, text, 3D face,
                        ' ellipse and insert, starting from the current numrecpts. For example, 4
                        ' lines and 2 circles loaded with numrecpts at 0 give 6. If a collection
                        ' throws, the count reached so far is kept.
                        Dim newLines As Integer = numrecpts
                        Try

                            For Each a As Entities.Arc In dxfdoc.Arcs

                                newLines += 1

                            Next

                            For Each c As Entities.Circle In dxfdoc.Circles

                                newLines += 1

                            Next

                            For Each l As Entities.Line In dxfdoc.Lines

                                newLines += 1

                            Next

                            For Each poly As Entities.IPolyline In dxfdoc.Polylines

                                newLines += 1

                            Next

                            For Each p As Entities.Point In dxfdoc.Points

                                newLines += 1

                            Next

                            For Each t As Entities.Text In dxfdoc.Texts

                                newLines += 1

                            Next

                            For Each f As Entities.Face3d In dxfdoc.Faces3d

                                newLines += 1

                            Next

                            For Each e As Entities.Ellipse In dxfdoc.Ellipses

                                newLines += 1

                            Next

                            For Each i As Entities.Insert In dxfdoc.Inserts

                                newLines += 1

                            Next

                        Catch ex As Exception

                        End Try

                        numrecpts = newLines
                        lblDXFinfo.Text = "Opened " & numrecpts & " line elements!"
                        dxfIsOpen = True

                        If cbErrMsgEnable.Checked Then
                            Using New Centered_MessageBox(Me)
                                RalteNiaMsgBox.Show(Me, "DXF " & Path.GetFileNameWithoutExtension(dlgDXFOpen.FileName) &
                                                " Loaded.  Number of entities loaded from file: " & numrecpts)
                            End Using
                        End If



                        ' show viewer after open
                        Try

                            ' The viewer is shown after a load if it is hidden; a failure here
                            ' only produces a message.
                            If Not PluginMain.ViewForm.Visible Then

                                PluginMain.ViewForm.Show()

                            End If

                        Catch ex As Exception
                            Using New Centered_MessageBox(Me)
                                RalteNiaMsgBox.Show(Me, "Error loading DXF to 3D viewer")
                            End Using

                        End Try

                    End If
                End If
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Lets other code mark a document as open without loading one through this form.
    ''' </summary>
    Public Sub setDXFisOpen()
        dxfIsOpen = True
    End Sub

    ''' <summary>
    ''' Returns True only when the user confirms the close. Declining leaves the document and
    ''' counters as they are.
    ''' </summary>
    Public Function closeDXF() As Boolean

        closeDXF = False    ' dxf not closed yet

        Dim answer As DialogResult


        Using New Centered_MessageBox(Me)

            ' Ask confirmation
            answer = RalteNiaMsgBox.Show(Me,
                                 "Close current file/data?",
                                 "Close file?", MessageBoxButtons.YesNo)


        End Using

        If answer = DialogResult.Yes Then

            ' The save question is asked only when there are unsaved changes and numrecpts is not
            ' zero. A save made here runs before the document is replaced.
            If Not IsSaved And numrecpts <> 0 Then
                ' If there is something to save, ask
                Using New Centered_MessageBox(Me)

                    answer = RalteNiaMsgBox.Show(Me,
                                         "Save recorded data before close?",
                                         "Save?", MessageBoxButtons.YesNo)

                End Using

                If answer = DialogResult.Yes Then
                    ' Save Doc before close
                    saveDXF()

                End If

            End If

            ' A fresh document needs its initial layer and an active layer before any point can be
            ' recorded. dxfCount is not changed by closing.
            dxfdoc = New DxfDocument
            CreateInitialLayer()
            EnsureActiveLayer()


            numrecpts = 0
            numrecptstemp = 0
            dxfIsOpen = False

            closeDXF = True ' dxf closed

            sbCSV.Clear()
            sbPerim.Clear()


            lblLoadedDXFPath.Text = ""

        End If

        Return closeDXF

    End Function

    ''' <summary>
    ''' Adds one line to sbPerim holding x, y and z, each passed through fn with 4, separated by ",
    ''' ".
    ''' </summary>
    Public Sub csvperim(ByVal x As Double, ByVal y As Double, ByVal z As Double)

        sbPerim.AppendLine(
        fn(x, 4) & ", " &
        fn(y, 4) & ", " &
        fn(z, 4))

    End Sub

    ''' <summary>
    ''' After confirmation, replaces dxfdoc with an empty document, zeroes both counters, clears the
    ''' viewer's layer grid and resets dxfCount to 1. The initial layer is then added again so later
    ''' recording has a layer to reference. Errors are shown as a full exception text.
    ''' </summary>
    Public Sub EmptyDXFBuffer()
        Try
            Dim answer As DialogResult

            Using New Centered_MessageBox(Me)
                answer = RalteNiaMsgBox.Show(Me, "Discard current Data? " & numrecpts & " points/lines", "Discard Data?",
                                     MessageBoxButtons.OKCancel)
            End Using

            If answer = DialogResult.OK Then
                dxfdoc = Nothing
                dxfdoc = New DxfDocument
                numrecpts = 0
                numrecptstemp = 0
                lblDXFinfo.Text = "DXF Info:  DXF cleared of data!"

                ViewForm.ClearLayerGrid()
                dxfCount = 1

                ' add default layer else current layer won't have a reference to add to the now empty table
                CreateInitialLayer()
                EnsureActiveLayer()
            End If


        Catch ex As Exception
            RalteNiaMsgBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Records the current position. With DXF recording on, it adds either a point marker or a line
    ''' from the last position, depending on the count and BreakLine. With CSV recording on, it
    ''' appends a row. The position is then kept as the start of the next line.
    ''' </summary>
    Public Sub recLineHere()

        Dim xx As Double = UC.GetXpos()
        Dim yy As Double = UC.GetYpos()
        Dim zz As Double = ZData


        If cbRecordDXF.Checked = True Then

            ' When there is no active layer, nothing is recorded at all, not even the CSV row.
            If Not EnsureActiveLayer() Then
                ' nothing happened (no layer to draw on), so bail.
                UC.AddStatusmessage("Record Pt: no DXF layer - add a layer first")
                Exit Sub
            End If

            Dim myCircDiam As Double

            ' With no recorded entities there is no previous position to draw from, so a point, a
            ' circle and an optional cross mark the start. The method then returns early: the CSV
            ' branch and the update at the end are skipped, and the last position is set here
            ' instead.
            If numrecpts = 0 Then

                ' This is the first record point

                numrecpts = 1
                lastX = xx
                lastY = yy
                lastZ = zz

                Dim dxfpt As New Entities.Point(New Vector3(xx, yy, zz))
                dxfpt.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                ' A value of 0 falls back to 0.0625, which is passed as the second Circle
                ' argument, the radius in netDxf.
                If nudCircDiam.Value = 0 Then
                    myCircDiam = 0.0625
                Else
                    myCircDiam = nudCircDiam.Value
                End If

                Dim dxfCirc As New Circle(New Vector3(xx, yy, zz), myCircDiam)
                dxfCirc.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                ' record point and circle to DXF only
                dxfdoc.AddEntity(dxfpt) 'Start point
                dxfdoc.AddEntity(dxfCirc) 'circle around point

                ' if applicable record cross:
                If cbRecPtCross.Checked Then

                    'crosshair in 4 directions
                    Dim dxfLX1 As New Line(New Vector3(xx - (myCircDiam * 1.1), yy, zz), New Vector3(xx + (myCircDiam * 1.1), yy, zz))
                    ' Each cross arm runs 1.1 times that value to both sides of the point. With
                    ' 0.0625, the horizontal arm spans from x - 0.06875 to x + 0.06875.
                    Dim dxfLY1 As New Line(New Vector3(xx, yy - (myCircDiam * 1.1), zz), New Vector3(xx, yy + (myCircDiam * 1.1), zz))
                    dxfLX1.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                    dxfLY1.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                    dxfdoc.AddEntity(dxfLX1)
                    dxfdoc.AddEntity(dxfLY1)

                End If
                numrecpts += 1
                Exit Sub

            Else
                ' Without BreakLine, each later call adds one line from the stored last position
                ' to the current one. With BreakLine, the same marker as the first point is drawn
                ' instead, and no line joins it to the previous position.
                If Not BreakLine Then
                    ' draw the line
                    ' if not line, create line
                    recline = New Line(New Vector3(lastX, lastY, lastZ), New Vector3(xx, yy, zz))
                    recline.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                    dxfdoc.AddEntity(recline)

                    numrecpts += 1
                Else
                    '....update so only the point is recorded.
                    Dim dxfpt As New Entities.Point(New Vector3(xx, yy, zz))
                    dxfpt.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                    If nudCircDiam.Value = 0 Then
                        myCircDiam = 0.0625
                    Else
                        myCircDiam = nudCircDiam.Value
                    End If

                    Dim dxfCirc As New Circle(New Vector3(xx, yy, zz), myCircDiam)
                    dxfCirc.Layer = dxfdoc.GetLayer(comboxLayer.Text)

                    ' record point and circle to DXF only
                    dxfdoc.AddEntity(dxfpt) 'Start point
                    dxfdoc.AddEntity(dxfCirc) 'circle around point

                    ' if applicable record cross:
                    If cbRecPtCross.Checked Then

                        'crosshair in 4 directions
                        Dim dxfLX1 As New Line(New Vector3(xx - (myCircDiam * 1.1), yy, zz), New Vector3(xx + (myCircDiam * 1.1), yy, zz))
                        Dim dxfLY1 As New Line(New Vector3(xx, yy - (myCircDiam * 1.1), zz), New Vector3(xx, yy + (myCircDiam * 1.1), zz))
                        dxfLX1.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                        dxfLY1.Layer = dxfdoc.GetLayer(comboxLayer.Text)
                        dxfdoc.AddEntity(dxfLX1)
                        dxfdoc.AddEntity(dxfLY1)

                    End If
                    numrecpts += 1
                End If
            End If

        End If

        ' The row holds a label with the current numrecpts, the three coordinates passed through
        ' fn with 4, and then 14 more commas, so each row has 18 fields, the last 14 empty.
        If cbRecordCSV.Checked = True Then

            ' record csv data
            sbCSV.AppendLine("Manual Recorded Pt." & numrecpts & "," &
            fn(xx, 4) & "," &
            fn(yy, 4) & "," &
            fn(zz, 4) & ",,,,," & "," & "," & "," & ",,,,," & ",")
            btnDXFSave.Enabled = True
            IsSaved = False

            ' tell user result
            UC.AddStatusmessage("CSV point recorded")

        End If

        ' # Save XYZ ponts for next entry
        lastX = xx
        ' The stored position becomes the start of the line drawn by the next call.
        lastY = yy
        lastZ = zz


    End Sub

End Class
End Namespace
