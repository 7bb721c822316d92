Imports System.IO
Imports System.Xml

Namespace MinoDor
''' <summary>
''' Persists and restores top-level window positions via a small XML file under
''' the application's settings directory, and provides helpers that add a
''' painted frame or magnet behaviour to a window.
''' </summary>
Friend Module WindowPlacements

    ''' <summary>
    ''' Serialises access to the shared in-memory position cache and the settings file.
    ''' </summary>
    Private ReadOnly Lock As New Object

    ''' <summary>
    ''' The XML file holding the remembered window positions.
    ''' </summary>
    Private ReadOnly Property FilePath() As String
        Get
            Return Paths.pathXMLSettings & "WindowPositions.xml"
        End Get
    End Property

    ''' <summary>
    ''' The in-memory cache: a map keyed on persistence key holding the
    ''' top-left corners saved under it. Built once per process from the settings file.
    ''' </summary>
    Private mPositions As Dictionary(Of String, Point)

    ''' <summary>
    ''' Returns the cache, reading it from the settings XML the first time.
    ''' A missing file or malformed XML is logged and leaves the cache partially filled.
    ''' </summary>
    Private Function Load() As Dictionary(Of String, Point)
        ' The cache is created before reading, so a failed or partial load is never retried in
        ' this process.
        If mPositions Is Nothing Then
            mPositions = New Dictionary(Of String, Point)()
            Try
                If File.Exists(FilePath) Then
                    Dim doc As New XmlDocument()
                    doc.Load(FilePath)
                    For Each node As XmlNode In doc.SelectNodes("/Windows/Window")
                        ' If a key appears more than once, the later node wins. A missing
                        ' attribute or a non-numeric coordinate stops the loop, but entries read
                        ' before it are kept.
                        mPositions(node.Attributes("key").Value) = New Point(CInt(node.Attributes("x").Value), CInt(node.Attributes("y").Value))
                    Next
                End If
            Catch e As Exception
                SettingsFiles.LogEvent("WindowPositions load failed: " & e.Message)
            End Try
        End If
        Return mPositions
    End Function

    ''' <summary>
    ''' Tries to retrieve the remembered top-left corner stored under <paramref name="key"/>.
    ''' Returns False when nothing is stored or when the top band of a window of
    ''' <paramref name="size"/> at that corner would not intersect any screen's working area.
    ''' </summary>
    Friend Function TryGetPosition(key As String, size As Size, ByRef position As Point) As Boolean
        SyncLock Lock
            Dim saved As Point
            If Not Load().TryGetValue(key, saved) Then Return False
            ' The test covers only a 30-pixel band along the top edge, at least 1 pixel wide, so a
            ' window whose lower part hangs off-screen is still restored. For example, a size of
            ' 0x0 saved at (100,50) tests the rectangle (100,50,1,30).
            Dim bounds As New Rectangle(saved.X, saved.Y, Math.Max(size.Width, 1), 30)
            If Not Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(bounds)) Then Return False
            position = saved
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Records <paramref name="position"/> under <paramref name="key"/> and writes
    ''' the settings file when the value changed. Failures are logged.
    ''' </summary>
    Friend Sub SavePosition(key As String, position As Point)
        SyncLock Lock
            Try
                Dim positions = Load()
                Dim existing As Point
                ' Point compares by value, so a move or resize that ends where it started does not
                ' rewrite the file.
                If positions.TryGetValue(key, existing) AndAlso existing = position Then
                    Return
                End If
                positions(key) = position
                Directory.CreateDirectory(Paths.pathXMLSettings)
                SettingsFiles.SaveSafely(FilePath, Sub(tmp As String)
                                                       Dim xw = XmlWriter.Create(tmp, New XmlWriterSettings() With {.Indent = True})
                                                       Using xw
                                                           xw.WriteStartElement("Windows")
                                                           ' The whole cache is written, so positions saved
                                                           ' under other keys stay in the file.
                                                           For Each kvp As KeyValuePair(Of String, Point) In positions
                                                               xw.WriteStartElement("Window")
                                                               xw.WriteAttributeString("key", kvp.Key)
                                                               xw.WriteAttributeString("x", kvp.Value.X.ToString())
                                                               xw.WriteAttributeString("y", kvp.Value.Y.ToString())
                                                               xw.WriteEndElement()
                                                           Next
                                                           xw.WriteEndElement()
                                                       End Using
                                                   End Sub, False, False)
            Catch e As Exception
                SettingsFiles.LogEvent("WindowPositions save failed: " & e.Message)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Paints a subtle border on <paramref name="window"/> and repaints it on each resize.
    ''' </summary>
    Friend Sub AddFrame(window As Form)
        ' The padding keeps child controls clear of the 3-pixel border painted below.
        window.Padding = New Padding(4)
        AddHandler window.Paint, Sub(s, e)
                                     Using p As New Pen(Color.FromArgb(70, 100, 140), 3)
                                         ' For a 200x100 client area, the rectangle runs from
                                         ' (1,1) to (198,98), and the pen straddles that outline.
                                         e.Graphics.DrawRectangle(p, 1, 1, window.ClientSize.Width - 3, window.ClientSize.Height - 3)
                                     End Using
                                 End Sub
        ' Without a full invalidate, a resize repaints only the newly exposed strips and leaves
        ' old border lines inside the form.
        AddHandler window.Resize, Sub(s, e) window.Invalidate()
    End Sub

    ''' <summary>
    ''' Attaches magnet behaviour to <paramref name="window"/> while it is visible
    ''' and releases it when hidden. Failures are logged.
    ''' </summary>
    Friend Sub AddMagnet(window As Form)
        Try
            Dim mwf As New MagnetWinForms.MagnetWinForms(window)
            AddHandler window.VisibleChanged, Sub(s, e)
                                                  Try
                                                      If window.Visible Then
                                                          ' The handle is attached on each show and released
                                                          ' on each hide, so the magnet only processes
                                                          ' messages while the window is visible.
                                                          DirectCast(mwf, NativeWindow).AssignHandle(window.Handle)
                                                      Else
                                                          DirectCast(mwf, NativeWindow).ReleaseHandle()
                                                      End If
                                                  Catch ex As InvalidOperationException
                                                  End Try
                                              End Sub
        Catch e As Exception
            SettingsFiles.LogEvent("Magnet windows unavailable for '" & window.Text & "': " & e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the position of <paramref name="window"/> under <paramref name="key"/>
    ''' after each move or resize and whenever it is hidden.
    ''' </summary>
    Friend Sub Remember(window As Form, key As String)
        ' ResizeEnd fires after the user finishes moving or sizing. Position changes made in code
        ' are saved only when the window is hidden.
        AddHandler window.ResizeEnd, Sub(s, e) SavePosition(key, window.Location)
        AddHandler window.VisibleChanged, Sub(s, e)
                                              If Not window.Visible Then SavePosition(key, window.Location)
                                          End Sub
    End Sub

End Module
End Namespace
