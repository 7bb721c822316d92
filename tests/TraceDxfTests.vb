Imports System.IO
Imports System.Reflection
Imports netDxf
Imports Xunit

''' <summary>Tracing, recording, layers and DXF files from the main window.</summary>
Public Class TraceDxfTests
    ''' <summary>
    ''' Covers instance, shared, public and private members, so the helpers below can reach the main
    ''' window's private controls and methods by name.
    ''' </summary>
    Private Const All As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    Private Shared ReadOnly T As Type = GetType(MinoDor.RalteNia_Form)

    Private Shared Function M() As MinoDor.RalteNia_Form
        Return Plugin.Main
    End Function

    ''' <summary>
    ''' Runs f on the UI thread through Plugin.Ui and returns its result; every control read in
    ''' these tests goes through U or Plugin.Ui.
    ''' </summary>
    Private Shared Function U(Of R)(f As Func(Of R)) As R
        Return Plugin.Ui(f)
    End Function

    ''' <summary>A main-window control by name (many are Private).</summary>
    Private Shared Function C(Of R)(name As String) As R
        ' Controls are read as properties: an unknown name gives Nothing from GetProperty, so
        ' GetValue throws, and a control of another type makes DirectCast throw.
        Return DirectCast(T.GetProperty(name, All).GetValue(M()), R)
    End Function

    Private Shared Sub Click(name As String)
        Plugin.Ui(Sub() C(Of Button)(name).PerformClick())
    End Sub

    Private Shared Sub Key(k As Keys)
        ' Calls the form's own ProcessCmdKey with an empty Message, so its key shortcuts run
        ' without the window needing keyboard focus.
        Plugin.Ui(Sub() T.GetMethod("ProcessCmdKey", All).Invoke(M(), {New Message(), k}))
    End Sub

    ''' <summary>Xvfb has no window manager to focus the clicked window; Run counts no active window as a fault.</summary>
    Private Shared Sub FocusMain()
        Plugin.Ui(Sub()
                      ' Reads the X11 display handle from the Windows Forms X11 back end and
                      ' passes it with the main window's handle to XSetInputFocus, which puts the
                      ' focus on that window directly.
                      Dim x = Type.GetType("System.Windows.Forms.XplatUIX11, System.Windows.Forms")
                      x.GetMethod("XSetInputFocus", All).Invoke(Nothing, {x.GetField("DisplayHandle", All).GetValue(Nothing), M().Handle,
                                                                      [Enum].ToObject(x.Assembly.GetType("System.Windows.Forms.RevertTo"), 2), IntPtr.Zero})
                  End Sub)
    End Sub

    ''' <summary>Runs action, answering the dialog titled with title by typing text and accepting.</summary>
    Private Shared Sub Typing(title As String, text As String, action As Action)
        ' The handler claims only a dialog whose title contains title; it types into the first
        ' editable TextBox or editable ComboBox (a file dialog's name box), then presses the
        ' dialog's AcceptButton.
        Plugin.DialogHandler = Function(f)
                                   If Not f.Text.Contains(title) Then Return False
                                   Plugin.Descendants(f).First(Function(b) (TypeOf b Is TextBox AndAlso Not DirectCast(b, TextBox).ReadOnly) OrElse
                                                                   (TypeOf b Is ComboBox AndAlso DirectCast(b, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = text
                                   DirectCast(f.AcceptButton, Button).PerformClick()
                                   Return True
                               End Function
        action()
        ' The handler is cleared once action returns, so a later dialog with the same title is not
        ' answered by this text.
        Plugin.DialogHandler = Nothing
    End Sub

    Private Shared Function TempDxf() As String
        ' The eight-hex-digit random name keeps each test's file apart; the CSV that a save writes
        ' beside it has the same name with ".csv".
        Return Path.Combine(Path.GetTempPath(), "t" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".dxf")
    End Function

    Private Shared Sub MoveTo(x As Double, y As Double)
        ' For the point (4, 3) this sends "G0 X4 Y3".
        Plugin.UC.Codesync("G0 X" & x & " Y" & y)
    End Sub

    ''' <summary>An empty drawing on Layer_0, DXF and CSV recording on.</summary>
    Private Shared Sub Fresh()
        ' The discard is confirmed with OK; afterwards the CSV and perimeter buffers and the
        ' loaded path are emptied, so row counts and saves in each test start from nothing.
        Answer("Discard current Data", "OK", Sub() Click("btnDXFDiscard"))
        Plugin.Ui(Sub()
                      M().cbRecordDXF.Checked = True : M().cbRecordCSV.Checked = True
                      M().sbCSV.Clear() : M().sbPerim.Clear() : M().lblLoadedDXFPath.Text = ""
                  End Sub)
    End Sub

    Private Shared Sub CameraOn()
        ' Capture is started only if it is off, because an earlier test may have left the camera
        ' running; up to 15 s is allowed for it to start.
        If Not U(Function() M()._captureInProgress) Then Click("btnStartCamera")
        Assert.True(Plugin.WaitFor(Function() M()._captureInProgress, 15000))
        FocusMain()
    End Sub

    <Theory>
    <InlineData("rbPID")>
    <InlineData("rbPIDcenter")>
    <InlineData("rbAngVel")>
    Public Sub TraceMovesTheMachineAndRecordsThePath(mode As String)
        Fresh()
        Plugin.Ui(Sub()
                      C(Of RadioButton)(mode).Checked = True
                      ' Sets the gains for all three modes, so whichever mode the theory picks has
                      ' a nonzero proportional gain, along with the velocity limit and the X and Y
                      ' enables.
                      M().nudKP.Value = 2 : M().nudKPcent.Value = 1 : M().nudKPangvel.Value = 1
                      M().VelLimit_NumericUpDown.Value = 300 : M().cbLineDetect.Checked = True
                      M().cbXPIDenab.Checked = True : M().cbYPIDenab.Checked = True
                  End Sub)
        CameraOn()
        ' The start position is kept so the test can require more than 1 unit of travel, X and Y
        ' summed, by the time Space stops the trace.
        Dim x0 = Plugin.UC.GetXpos(), y0 = Plugin.UC.GetYpos()
        ' The viewer's velocity test button starts the trace, and the PID timer must be running
        ' right afterwards.
        Plugin.Ui(Sub() Plugin.Viewer.velocityTestButton.PerformClick())
        Assert.True(U(Function() M().timerPIDUpdate.Enabled))
        ' 1.5 s of tracing gives the recorder time to record more than three lines.
        Threading.Thread.Sleep(1500)
        Key(Keys.Space)
        ' After Space, neither the PID timer nor the machine may still be running.
        Assert.False(U(Function() M().timerPIDUpdate.Enabled) OrElse Plugin.UC.IsMoving())
        Assert.True(Math.Abs(Plugin.UC.GetXpos() - x0) + Math.Abs(Plugin.UC.GetYpos() - y0) > 1)
        Dim lines = U(Function() M().dxfdoc.Lines)
        Assert.True(lines.Count > 3)
        Assert.All(lines, Sub(l) Assert.Equal("Layer_0", l.Layer.Name))
        ' The last recorded line must end within 0.5 of the machine's final X, so the recording
        ' keeps up with the motion.
        Assert.InRange(lines.Last().EndPoint.X - Plugin.UC.GetXpos(), -0.5, 0.5)
        ' Each recorded line adds one row ending in vbLf to sbPerim, so splitting gives one piece
        ' more than the number of rows: 4 rows give 5 pieces, minus 1 gives 4.
        Assert.Equal(lines.Count, U(Function() M().sbPerim.ToString().Split(CChar(vbLf)).Length - 1))
        Click("btnStopCamera")
    End Sub

    <Fact>
    Public Sub TraceStopsItselfOnTarget()
        Fresh()
        Plugin.Ui(Sub()
                      M().rbPID.Checked = True : M().cbLineDetect.Checked = False
                      M().cbContourDetect.Checked = True : M().cbAutoStopTarget.Checked = True
                  End Sub)
        CameraOn()
        Click("btnRunStop")
        Assert.True(U(Function() M().timerPIDUpdate.Enabled))
        ' With contour detection and auto-stop on target, the trace must switch the PID timer off
        ' on its own within 15 s.
        Assert.True(Plugin.WaitFor(Function() Not M().timerPIDUpdate.Enabled, 15000))
        Plugin.Ui(Sub()
                      ' Both options are cleared because the main window is shared with the tests
                      ' that run after this one.
                      M().cbAutoStopTarget.Checked = False : M().cbContourDetect.Checked = False
                  End Sub)
        Click("btnStopCamera")
    End Sub

    <Fact>
    Public Sub RunRefusesInResetAndWithoutCamera()
        FocusMain()
        If U(Function() M()._captureInProgress) Then Click("btnStopCamera")
        Plugin.UC.Callbutton(144) ' E-stop: reset
        ' While the host is in reset, Run shows no message at all.
        Assert.Empty(Plugin.SeenDuring(Sub() Click("btnRunStop")))
        ' The button is called again before the camera check, since the next step expects Run to
        ' get as far as checking the camera.
        Plugin.UC.Callbutton(144)
        Assert.False(U(Function() M().timerPIDUpdate.Enabled))
        Dim seen = Plugin.SeenDuring(Sub() Click("btnRunStop"))
        ' With the camera stopped, Run refuses with this message and the PID timer stays off.
        Assert.Contains(seen, Function(s) s.Contains("Camera must be running to enable velocity control to plugin!"))
    End Sub

    <Fact>
    Public Sub AngleVelocityPidTakesKdFromItsKdBox()
        Plugin.Ui(Sub()
                      M().rbAngVel.Checked = True : M().nudKPangvel.Value = 0 : M().nudKIangvel.Value = 0 : M().nudKDangvel.Value = 3
                  End Sub)
        If U(Function() M()._captureInProgress) Then Click("btnStopCamera")
        FocusMain()
        ' Even though Run refuses with the camera off, the PID objects are built first, so the
        ' angle-velocity PID can be read from its private field with the gains set above.
        Plugin.SeenDuring(Sub() Click("btnRunStop")) ' camera off: builds the PIDs, then refuses
        Dim pid = DirectCast(T.GetField("xPIDAngVel", All).GetValue(M()), MinoDor.PID)
        ' The first call sets the previous error; with KP and KI at 0, only the derivative term is
        ' left, so a change of 1 over 1 s returns 3 only if KD was taken from nudKDangvel.
        pid.PID_iterate(0, 0, TimeSpan.FromSeconds(1))
        Assert.Equal(3.0, pid.PID_iterate(0, -1, TimeSpan.FromSeconds(1)))
    End Sub

    <Fact>
    Public Sub RecordThreePointsThenSaveWritesDxfAndCsv()
        Fresh()
        Plugin.Ui(Sub()
                      M().nudCircDiam.Value = 0.5D : M().cbRecPtCross.Checked = True
                      ' cbZeroPlaneZ ends unchecked, so the recorded Z is nudZValue's 2 (the saved
                      ' point's Z below), not the zero plane.
                      M().nudZValue.Value = 2 : M().cbZeroPlaneZ.Checked = True : M().cbZeroPlaneZ.Checked = False
                  End Sub)
        ' The first press records a point, a circle and a two-line cross; each later press adds a
        ' line from the previous point, giving four lines that end at (4, 3).
        For Each p In {({1.0, 1.0}), ({4.0, 1.0}), ({4.0, 3.0})}
            MoveTo(p(0), p(1))
            Key(Keys.F10)
        Next
        Dim file = TempDxf()
        Typing("Save", file, Sub() Click("btnDXFSave"))
        Dim doc As New DxfDocument()
        doc.Load(file)
        Dim pt = doc.Points.Single().Location
        Assert.Equal({1.0, 1.0, 2.0}, {pt.X, pt.Y, pt.Z})
        Assert.Equal(0.5, doc.Circles.Single().Radius)
        Assert.Equal(4, doc.Lines.Count) ' the cross and two lines
        Assert.Equal({4.0, 3.0}, {doc.Lines.Last().EndPoint.X, doc.Lines.Last().EndPoint.Y})
        Assert.All(doc.Lines, Sub(l) Assert.Equal("Layer_0", l.Layer.Name))
        ' The CSV is saved beside the DXF; row 0 is the header, and because the first point writes
        ' no row, row 2 belongs to the third point.
        Dim csv = IO.File.ReadAllLines(Path.ChangeExtension(file, ".csv"))
        Assert.StartsWith("Measurement, Xpos1", csv(0))
        Assert.StartsWith("Manual Recorded Pt.4,4.0000,3.0000,2.0000", csv(2))
        ' After a successful save, Save stays disabled until something new is recorded.
        Assert.False(U(Function() C(Of Button)("btnDXFSave").Enabled))
    End Sub

    <Fact>
    Public Sub TwoSavesWriteOneCsvHeader()
        Fresh()
        MoveTo(1, 1) : Key(Keys.F10)
        MoveTo(2, 1) : Key(Keys.F10) ' the first point has no CSV row
        Dim file = TempDxf()
        Typing("Save", file, Sub() Click("btnDXFSave"))
        MoveTo(3, 1) : Key(Keys.F10)
        Click("btnDXFSave") ' saved again to the same file
        Dim csv = IO.File.ReadAllLines(Path.ChangeExtension(file, ".csv"))
        ' The second save to the same file adds the third point's row but no second header: one
        ' header and two point rows.
        Assert.Equal({1, 2}, {csv.Count(Function(l) l.StartsWith("Measurement")), csv.Count(Function(l) l.StartsWith("Manual Recorded Pt."))})
        MoveTo(4, 1) : Key(Keys.F10)
        ' Recording a fourth point enables Save again.
        Assert.True(Plugin.WaitFor(Function() C(Of Button)("btnDXFSave").Enabled))
        Plugin.Ui(Sub() C(Of Label)("lblLoadedDXFPath").Text = Path.Combine(file, "part.dxf")) ' a file is no folder: the save fails
        Assert.Contains(Plugin.SeenDuring(Sub() Click("btnDXFSave")), Function(s) s.Contains("Exception"))
        ' A failed save leaves Save enabled and IsSaved False, so the unsaved drawing can still be
        ' saved.
        Assert.True(U(Function() C(Of Button)("btnDXFSave").Enabled AndAlso Not M().IsSaved))
    End Sub

    <Fact>
    Public Sub BreakRecordsAMarkerAndZeroPlaneRecordsZZero()
        Fresh()
        Plugin.Ui(Sub() M().cbZeroPlaneZ.Checked = True)
        MoveTo(0, 0) : Key(Keys.F10)
        ' F11 before each F10 marks a break; with the zero plane on, the last line runs from (2,
        ' 0) to (2, 2) at Z 0.
        MoveTo(2, 0) : Key(Keys.F11) : Key(Keys.F10)
        MoveTo(2, 2) : Key(Keys.F11) : Key(Keys.F10)
        ' The zero plane is turned off again because the window is shared with later tests.
        Plugin.Ui(Sub() M().cbZeroPlaneZ.Checked = False)
        Dim doc = U(Function() M().dxfdoc)
        Assert.Equal({2, 2}, {doc.Points.Count, doc.Circles.Count})
        Dim l = doc.Lines.Last()
        Assert.Equal({2.0, 0.0, 2.0, 2.0, 0.0}, {l.StartPoint.X, l.StartPoint.Y, l.EndPoint.X, l.EndPoint.Y, l.EndPoint.Z})
    End Sub

    <Fact>
    Public Sub WithDxfRecordingOffRecordPtWritesOnlyTheCsvRow()
        Fresh()
        Plugin.Ui(Sub() M().cbRecordDXF.Checked = False)
        Key(Keys.F10)
        Plugin.Ui(Sub() M().cbRecordDXF.Checked = True)
        Assert.Empty(U(Function() M().dxfdoc.Points))
        ' With DXF recording off, F10 adds no Point to the drawing but still writes its CSV row.
        Assert.StartsWith("Manual Recorded Pt.0,", U(Function() M().sbCSV.ToString()))
    End Sub

    <Fact>
    Public Sub AddLayerIsActiveInBothWindowsAndDeleteTakesItsEntities()
        Fresh()
        ' Adding a layer asks for a name and then a colour; both windows' layer boxes switch to
        ' the new layer, and F10 then records onto it.
        Answer("Color", "OK", Sub() Typing("Add new Layer", "Edges", Sub() Click("btnAddLayer")))
        Assert.Equal("Edges", U(Function() M().comboxLayer.Text))
        Assert.Equal("Edges", U(Function() Plugin.Viewer.frmview_comboxLayer.Text))
        Key(Keys.F10)
        Assert.Equal("Edges", U(Function() M().dxfdoc.Circles.Single().Layer.Name))
        ' Deleting asks twice, first about the layer's entities and then about the layer; both
        ' questions are answered OK, and Answers.Clear removes both answers.
        Plugin.Answers("Entities Deleted, Delete Layer now") = "OK"
        Answer("Delete all the Entities on layer Edges", "OK", Sub() Click("btnDelLayer"))
        Plugin.Answers.Clear()
        Assert.Null(U(Function() M().dxfdoc.GetLayer("Edges")))
        Assert.Empty(U(Function() M().dxfdoc.Circles))
        Assert.DoesNotContain("Edges", U(Function() M().comboxLayer.Items.Cast(Of String)().ToList()))
        ' Called afterwards because the layer just deleted was the active one.
        Plugin.Ui(Sub() M().EnsureActiveLayer())
    End Sub

    <Fact>
    Public Sub ActiveLayerColourAndAnEmptyLayerName()
        Fresh()
        ' The colour dialog's colour is set first, so answering OK gives the active layer and the
        ' button red; the comparison uses ARGB because netDxf stores its own colour type.
        Plugin.Ui(Sub() M().dlgColor.Color = Color.Red)
        Answer("Color", "OK", Sub() Click("btnActiveLayerColor"))
        Assert.Equal(Color.Red.ToArgb(), U(Function() M().dxfdoc.GetLayer("Layer_0").Color.ToColor().ToArgb()))
        Assert.Equal(Color.Red.ToArgb(), U(Function() C(Of Button)("btnActiveLayerColor").BackColor.ToArgb()))
        ' An empty name typed into the Add Layer dialog is refused with this message.
        Typing("Add new Layer", "", Sub() Assert.Contains(Plugin.SeenDuring(Sub() Click("btnAddLayer")), Function(s) s.Contains("need to enter a layer name")))
    End Sub

    <Fact>
    Public Sub OpenListsTheLayersInBothWindowsAndF8ClosesIt()
        Fresh()
        Dim file = TempDxf()
        Dim src As New DxfDocument()
        ' Two entities on two new layers, Outline and Holes, written as an R12 file.
        src.AddEntity(New Entities.Line(New Vector3(0, 0, 0), New Vector3(5, 5, 0)) With {.Layer = New Tables.Layer("Outline")})
        src.AddEntity(New Entities.Circle(New Vector3(1, 1, 0), 2) With {.Layer = New Tables.Layer("Holes")})
        src.Save(file, Header.DxfVersion.AutoCad12)
        Typing("Open", file, Sub() Click("btnDXFOpen"))
        Assert.Equal(file, U(Function() M().lblLoadedDXFPath.Text))
        For Each combo In {M().comboxLayer, Plugin.Viewer.frmview_comboxLayer}
            ' A superset check, because the boxes also hold Layer_0 next to the loaded layers.
            Assert.Superset(New HashSet(Of String)({"Outline", "Holes"}), New HashSet(Of String)(U(Function() combo.Items.Cast(Of String)())))
        Next
        Assert.Equal(2, U(Function() M().numrecpts))
        ' Another open that is cancelled, or a file that fails to load, leaves the open drawing as it was.
        Answer("Open another", "Yes", Sub() Click("btnDXFOpen"))
        Assert.Equal(2, U(Function() M().numrecpts))
        Dim bad = TempDxf()
        IO.File.WriteAllText(bad, "not a drawing")
        ' loadDXF is called directly on a file that is not a drawing; the single loaded line must
        ' still be there afterwards.
        Typing("Open", bad, Sub() Plugin.Ui(Sub() M().loadDXF()))
        Assert.Single(U(Function() M().dxfdoc.Lines))
        ' F8 closes the file after a Yes, and the layer list falls back to Layer_0 alone.
        Answer("Close current file", "Yes", Sub() Key(Keys.F8))
        Assert.Equal("", U(Function() M().lblLoadedDXFPath.Text))
        Assert.Equal({"Layer_0"}, U(Function() M().comboxLayer.Items.Cast(Of String)().ToArray()))
        Assert.Empty(U(Function() M().dxfdoc.Lines))
    End Sub

    <Fact>
    Public Sub SaveAsFromTheViewerThenDiscard()
        Fresh()
        MoveTo(1, 2) : Key(Keys.F10)
        Dim file = TempDxf()
        ' Save As from the viewer's toolbar also sets the main window's loaded path to the new
        ' file.
        Typing("Save DXF As", file, Sub() Plugin.Ui(Sub() Plugin.Viewer.tsbSaveAs.PerformClick()))
        Assert.Equal(file, U(Function() M().lblLoadedDXFPath.Text))
        Dim doc As New DxfDocument()
        doc.Load(file)
        Assert.Equal(2.0, doc.Points.Single().Location.Y)
        Fresh()
        Assert.Empty(U(Function() M().dxfdoc.Points))
        ' Fresh discards the drawing, and the info label reports that it was cleared.
        Assert.Equal("DXF Info:  DXF cleared of data!", U(Function() C(Of Label)("lblDXFinfo").Text))
    End Sub

    <Fact>
    Public Sub SaveRefusesRepeatedLayerNames()
        Fresh()
        Plugin.Ui(Sub()
                      M().dxfdoc.AddEntity(New Entities.Point(New Vector3(0, 0, 0)) With {.Layer = New Tables.Layer("A")})
                      ' Renaming A to Layer_0 leaves two layers with that name, so Save must
                      ' refuse with this message and write no file; the last Fresh discards this
                      ' drawing.
                      M().dxfdoc.GetLayer("A").Name = "Layer_0"
                  End Sub)
        Dim file = TempDxf()
        Plugin.Ui(Sub() M().lblLoadedDXFPath.Text = file)
        Assert.Contains(Plugin.SeenDuring(Sub() Click("btnDXFSave")), Function(s) s.Contains("Not saved: more than one layer is named ""Layer_0"""))
        Assert.False(IO.File.Exists(file))
        Fresh()
    End Sub
End Class
