' Builds and persists the viewer window's layout: a drag grip between the layer grid and the info
' box, splitters and side-strip toggle buttons for the side panels, and a floating settings window
' made from controls taken out of the settings tab. The constructor builds this layout before
' loading the XML settings. Every XML load or save runs inside SettingsInTree, which moves the
' settings root back into the form's own control tree for the call. Load, Shown and FormClosing
' size the form, add the layer grid columns, wait for the main form's DXF document and save size,
' location and showing state to My.Settings.
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports CraftyViewer.STL_Tools
Imports CraftyViewer.DrawGL
Imports CraftyViewer.Mouse_Orbit


Namespace MinoDor
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases

    Private recPT As New netDxf.Entities.Point
    Private recCirc As New netDxf.Entities.Circle
    Private reccircpt As New netDxf.Entities.Circle
    Private recline As New netDxf.Entities.Line
    Private recPLine As New netDxf.Entities.Polyline
    Private sbDXF As New System.Text.StringBuilder
    Private sbAppend As New System.Text.StringBuilder

    Private monitorLoaded As Boolean = False
    ''' <summary>
    ''' Read as a Boolean by DrawTimer_Tick_1. While it is true, each tick moves the form so the
    ''' cursor keeps the offset held in moveOffsetX and moveOffsetY.
    ''' </summary>
    Private moveForm As Object = False
    Private moveOffsetX As Object = 0
    Private moveOffsetY As Object = 0

    Private DXFVAO As VAO_GCODE = New VAO_GCODE()
    Private DXFPointList As List(Of Vector3) = New List(Of Vector3)()
    Private DXFColorList As List(Of Color) = New List(Of Color)()
    Private lastMouseLocation As OpenTK.Vector2 = New OpenTK.Vector2(0, 0)

    Private minPos As Vector3 = New Vector3(0, 0, 0)
    Private maxPos As Vector3 = New Vector3(0, 0, 0)
    Private GlobalminPos As Vector3 = New Vector3(0, 0, 0)
    Private GlobalmaxPos As Vector3 = New Vector3(0, 0, 0)

    Private colorBG As Color = Color.Black
    Private colorGrid As Color = Color.Blue
    Private colorPerim As Color = Color.Red

    Friend LockCombo As Boolean = False
    Private LockDGV As Boolean = False
    Private lastG68 As Integer = 0
    Private lastThrProc As Boolean = False
    Private lastEstopCond As Boolean = False
    Private estopFlashTimer As New Stopwatch() : Private mouseRDown As Boolean = False
    Private objects As List(Of Object) = New List(Of Object)

    'Layers / DRO panel state
    Private mDroPanelShown As Boolean = True
    Private mLayersPanelShown As Boolean = True

    ''' <summary>
    ''' Adds a 4 px grip panel 5 px above the info box. MouseDown records the screen Y. MouseMove
    ''' resizes through MoveInfoGrip. MouseUp saves the info box height.
    ''' </summary>
    Private Sub InitInfoBoxGrip()
        mInfoGrip = New Panel() With {.Name = "pnlInfoGrip", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right,
            .BackColor = SystemColors.ControlDark, .Cursor = Cursors.HSplit, .Height = 4, .Width = richTBoxDXFInfo.Width,
            .Left = richTBoxDXFInfo.Left, .Top = richTBoxDXFInfo.Top - 5}
        tabLayers.Controls.Add(mInfoGrip)
        AddHandler mInfoGrip.MouseDown, Sub(s, e) mInfoGripDragY = Control.MousePosition.Y
        AddHandler mInfoGrip.MouseMove, AddressOf InfoGripMouseMove
        AddHandler mInfoGrip.MouseUp, Sub(s, e)
                                          My.Settings.ViewFormInfoHeight = richTBoxDXFInfo.Height
                                          My.Settings.Save()
                                      End Sub

        ' Restores the saved height as a grip move. With the box at 200 and 150 saved, dy is 50:
        ' the grid grows by 50 and the box shrinks to 150, within the usual clamps.
        If My.Settings.ViewFormInfoHeight > 0 Then MoveInfoGrip(richTBoxDXFInfo.Height - My.Settings.ViewFormInfoHeight)
    End Sub

    Private Sub InfoGripMouseMove(sender As Object, e As MouseEventArgs)
        ' Only the applied, possibly clamped, amount is added to the drag origin. After the grip
        ' hits a limit, the cursor has to come back past that point before the grip moves again,
        ' so grip and cursor don't drift apart.
        If e.Button = Windows.Forms.MouseButtons.Left Then mInfoGripDragY += MoveInfoGrip(Control.MousePosition.Y - mInfoGripDragY)
    End Sub

    ''' <summary>
    ''' A positive dy moves the grip down: the grid gets taller and the info box moves down and gets
    ''' shorter. Returns the dy actually applied, or 0 if nothing moved.
    ''' </summary>
    Private Function MoveInfoGrip(dy As Integer) As Integer 'move the grip, clamped
        ' Example: info 100 and grid 200 with dy 80 gives Min(80, 60) = 60, then Max(60, -140) =
        ' 60, so the info box ends at 40.
        dy = Math.Min(dy, richTBoxDXFInfo.Height - 40) 'info can't shrink below 40
        dy = Math.Max(dy, 60 - dgvLayers.Height) 'layer grid can't shrink below 60
        If dy = 0 Then Return 0
        ' Suspending layout stops anchoring from repositioning the controls halfway through the
        ' four adjustments.
        tabLayers.SuspendLayout()
        dgvLayers.Height += dy : mInfoGrip.Top += dy
        richTBoxDXFInfo.Top += dy : richTBoxDXFInfo.Height -= dy
        tabLayers.ResumeLayout()
        Return dy
    End Function

    ''' <summary>
    ''' Creates a 4 px splitter docked right. MinSize is the least width of the panel it sizes, and
    ''' MinExtra keeps 150 px for the rest of the client area.
    ''' </summary>
    Private Function NewPanelSplitter(name As String, panel As Panel, minWidth As Integer) As Splitter
        Dim s As New Splitter With {.Name = name, .Dock = DockStyle.Right, .Width = 4, .MinSize = minWidth, .MinExtra = 150,
            .BackColor = SystemColors.ControlDark, .Cursor = Cursors.VSplit, .TabStop = False}
        ' Gives the splitter the panel's z-order slot, so docking lays it against that panel and
        ' not against the form edge.
        Controls.Add(s) : Controls.SetChildIndex(s, Controls.GetChildIndex(panel))
        AddHandler s.SplitterMoved, AddressOf PanelSplitterMoved
        Return s
    End Function

    ''' <summary>
    ''' Has the matching slider record its new width, then stores the slider's full size so the
    ''' width survives a restart.
    ''' </summary>
    Private Sub PanelSplitterMoved(sender As Object, e As SplitterEventArgs)
        If sender Is mDroSplitter Then
            mDroPanelSlider.RememberSize() : My.Settings.ViewFormDroWidth = mDroPanelSlider.FullSize
        ElseIf sender Is mLayersSplitter Then
            mLayersPanelSlider.RememberSize() : My.Settings.ViewFormLayersWidth = mLayersPanelSlider.FullSize
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Turns a saved width into one that fits: 0 or less means none saved. Otherwise it is clamped
    ''' to [MinSize, Max(MinSize, half the client width)]. Example: MinSize 200 and client 1000 give
    ''' 700 → 500 and 100 → 200. With client 300 the upper bound falls back to 200.
    ''' </summary>
    Private Function RestoredPanelWidth(saved As Integer, split As Splitter) As Integer
        If saved <= 0 Then Return 0
        Return Math.Max(split.MinSize, Math.Min(saved, Math.Max(split.MinSize, ClientSize.Width \ 2)))
    End Function

    ''' <summary>
    ''' A hidden panel's splitter is disabled, so a collapsed panel can't be dragged open. The null
    ''' checks cover calls made before the splitters exist.
    ''' </summary>
    Private Sub UpdateSplitterStates()
        If mDroSplitter IsNot Nothing Then mDroSplitter.Enabled = mDroPanelShown
        If mLayersSplitter IsNot Nothing Then mLayersSplitter.Enabled = mLayersPanelShown
    End Sub

    ''' <summary>
    ''' Creates a 24 px wide flat button docked right, green when pressed and cyan when hovered.
    ''' </summary>
    Private Function NewSideStrip(name As String) As SideStripButton
        Dim btn As New SideStripButton With {.Name = name, .Dock = DockStyle.Right, .Width = 24, .FlatStyle = FlatStyle.Flat,
            .BackColor = SystemColors.ControlLight, .Font = New Font("Segoe UI Semibold", 7.8!, FontStyle.Bold),
            .TabStop = False, .UseVisualStyleBackColor = False}
        btn.FlatAppearance.MouseDownBackColor = Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        btn.FlatAppearance.MouseOverBackColor = Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Return btn
    End Function

    ''' <summary>
    ''' Refreshes splitter states as well, so labels and splitters always follow the same shown
    ''' flags.
    ''' </summary>
    Private Sub UpdateSideStripLabels()
        UpdateSplitterStates()
        SetSideStripLabel(btnHideLayersPanel, "Layers / File Info", mLayersPanelShown)
        SetSideStripLabel(btnHideDroPanel, "DRO / Info", mDroPanelShown)
    End Sub

    ''' <summary>
    ''' Example: expanded with "DRO / Info" gives "▲   Hide DRO / Info   ▲". Collapsed gives "▼
    ''' Show DRO / Info   ▼".
    ''' </summary>
    Private Sub SetSideStripLabel(btn As SideStripButton, panelName As String, expanded As Boolean)
        Dim arrow As String = If(expanded, "▲"c, "▼"c) : btn.StripText = arrow & "   " & If(expanded, "Hide ", "Show ") & panelName & "   " & arrow
    End Sub

    Private Sub btnHideLayersPanel_Click(sender As Object, e As EventArgs) Handles btnHideLayersPanel.Click
        SetLayersPanelShown(Not mLayersPanelShown)
    End Sub

    Private Sub btnHideDroPanel_Click(sender As Object, e As EventArgs) Handles btnHideDroPanel.Click
        SetDroPanelShown(Not mDroPanelShown)
    End Sub

    ''' <summary>
    ''' Creates a fixed tool window and moves designer controls from the settings tab into five
    ''' collapsible sections stacked in a top-down flow panel. Colours and sizes start expanded and
    ''' the rest start collapsed.
    ''' </summary>
    Private Sub InitSettingsWindow()
        mSettingsWindow = New Form With {.Text = "MinoDor: Viewer Settings", .FormBorderStyle = FormBorderStyle.FixedToolWindow,
            .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual, .AutoScaleMode = AutoScaleMode.None,
            .AutoScroll = True, .Font = tabSetings.Font, .BackColor = Me.BackColor}
        ' The group box titles are cleared because each section header now supplies the caption.
        gbGridSettings.Text = "" : gbDxfDisplay.Text = "" : gbPointMarkers.Text = ""
        lblBackgroundColor.Font = lblSelectColor.Font
        Dim colorRows As Panel = Me.ColorRows("pnlViewerColors", {btnBackgroundColor, btnSelectColor, btnHoverColor, btnPTipColor},
                                           {lblBackgroundColor, lblSelectColor, lblHoverColor, lblPTipColor})
        Dim sizeRows As Panel = Me.SizeRows("pnlViewerSizes", {lblProbeConeSize, lblWcsSize}, {nudToolPct, nudWCSSize})
        Dim secColors As New CollapsibleSection("secViewerColors", "Viewer Colors", True)
        Dim secSizes As New CollapsibleSection("secViewerSizes", "Sizes", True)
        Dim secGrid As New CollapsibleSection("secViewerGrid", "Grid", False)
        ' "&&" shows a single literal ampersand in WinForms text.
        Dim secDxf As New CollapsibleSection("secViewerDxf", "DXF Colors && Display", False)
        Dim secMarkers As New CollapsibleSection("secViewerMarkers", "Point Markers (picked ends, snap, rotate)", False)
        secColors.Body.Controls.Add(colorRows)
        secSizes.Body.Controls.Add(sizeRows)
        secGrid.Body.Controls.Add(gbGridSettings)
        secDxf.Body.Controls.Add(gbDxfDisplay)
        secMarkers.Body.Controls.Add(gbPointMarkers)
        gbDisplaySettings.Visible = False
        Dim sections() As CollapsibleSection = {secColors, secSizes, secGrid, secDxf, secMarkers}
        ' Gives the sections one shared width so the stacked headers line up.
        CollapsibleSection.MatchWidths(sections)
        mSettingsRoot = New FlowLayoutPanel With {.Name = "flpViewerSettings", .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink, .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False, .Location = New Point(6, 6)}
        mSettingsRoot.Controls.AddRange(sections)
        mSettingsWindow.Controls.Add(mSettingsRoot)
        For Each sec In sections
            ' The window is resized whenever a section opens or closes.
            AddHandler sec.ExpandedChanged, Sub(s, e) FitSettingsWindow()
        Next
        WindowPlacements.AddFrame(mSettingsWindow)
        ' "viewerSettings" is the key ShowViewerSettings later uses with TryGetPosition to restore
        ' the position.
        WindowPlacements.Remember(mSettingsWindow, "viewerSettings")
        WindowPlacements.AddMagnet(mSettingsWindow)
        ' A user close is cancelled and only hides the window, so the window and its controls stay
        ' alive for the next Show.
        AddHandler mSettingsWindow.FormClosing, Sub(s, e)
                                                    'X just hides the window
                                                    If e.CloseReason = CloseReason.UserClosing Then
                                                        e.Cancel = True : mSettingsWindow.Hide()
                                                    End If
                                                End Sub
        ' tabSetings goes into a hidden zero-size TabControl on this form. That keeps it inside
        ' the form's control tree, where SettingsInTree can return the settings root to it.
        mSettingsHold = New TabControl With {.Name = "tcSettingsHold", .Visible = False, .Size = New System.Drawing.Size(0, 0), .TabStop = False}
        Me.Controls.Add(mSettingsHold)
        mSettingsHold.TabPages.Add(tabSetings)
    End Sub

    ''' <summary>
    ''' Moves the settings root into tabSetings and returns a scope built with MoveSettingsToWindow,
    ''' which puts the root back in the settings window. If the window was never built, a scope with
    ''' Nothing is returned and nothing moves. Callers wrap their work in Using.
    ''' </summary>
    Friend Function SettingsInTree() As IDisposable
        If mSettingsRoot Is Nothing Then Return New SettingsTreeScope(Nothing)
        tabSetings.Controls.Add(mSettingsRoot)
        Return New SettingsTreeScope(AddressOf MoveSettingsToWindow)
    End Function

    Private Sub MoveSettingsToWindow()
        mSettingsWindow.Controls.Add(mSettingsRoot)
    End Sub

    ''' <summary>
    ''' Lays out one row per swatch: the swatch at x 2 and its label at x 24, 4 px lower for text
    ''' alignment. Rows are 26 px apart, so y runs 2, 28, 54, 80. captions must have at least as
    ''' many items as swatches.
    ''' </summary>
    Private Shared Function ColorRows(name As String, swatches As Button(), captions As Label()) As Panel
        Dim y As Integer = 2, items As New List(Of Control)
        For i As Integer = 0 To swatches.Length - 1
            swatches(i).Location = New Point(2, y) : captions(i).Location = New Point(24, y + 4)
            items.Add(swatches(i)) : items.Add(captions(i)) : y += 26
        Next
        Return CollapsibleSection.WrapAbsolute(name, items.ToArray(), 0)
    End Function

    ''' <summary>
    ''' Same as ColorRows, with the label first and the box at x 130, rows 28 px apart.
    ''' </summary>
    Private Shared Function SizeRows(name As String, captions As Label(), boxes As NumericUpDown()) As Panel
        Dim y As Integer = 2, items As New List(Of Control)
        For i As Integer = 0 To captions.Length - 1
            captions(i).Location = New Point(2, y + 4) : boxes(i).Location = New Point(130, y)
            items.Add(captions(i)) : items.Add(boxes(i)) : y += 28
        Next
        Return CollapsibleSection.WrapAbsolute(name, items.ToArray(), 0)
    End Function

    ''' <summary>
    ''' Sizes the window to the flow panel plus a 12 px margin, capped at the working area minus 40
    ''' px. The height cap also subtracts the tool caption and frame. Example: root bottom 500, area
    ''' 800 and title 24 give Min(512, 736) = 512.
    ''' </summary>
    Private Sub FitSettingsWindow()
        If mSettingsWindow Is Nothing OrElse mSettingsRoot Is Nothing Then Return
        mSettingsWindow.PerformLayout() : mSettingsRoot.PerformLayout()
        Dim wa As Rectangle = Screen.FromControl(Me).WorkingArea
        Dim title As Integer = SystemInformation.ToolWindowCaptionHeight + 2 * SystemInformation.FixedFrameBorderSize.Height
        Dim w As Integer = mSettingsRoot.Right + 12
        ' After the first fit the width only grows, so collapsing a section does not shrink it.
        ' The height follows the content both ways.
        If mSettingsWindowSized Then w = Math.Max(w, mSettingsWindow.ClientSize.Width) 'grow with expanding sections
        mSettingsWindow.ClientSize = New Size(Math.Min(w, wa.Width - 40), Math.Min(mSettingsRoot.Bottom + 12, wa.Height - title - 40))
        mSettingsWindowSized = True
    End Sub

    ''' <summary>
    ''' Returns the serialiser so callers can inspect the result of the load, which is also logged.
    ''' </summary>
    Friend Function DeserialiseViewerSettings(xmlPath As String) As FormSerialisor
        Using SettingsInTree()
            Dim fs As FormSerialisor = SettingsFiles.NewQuietSerialiser()
            fs.DeSerialise2(Me, xmlPath) : SettingsFiles.LogLoad(xmlPath, fs) : Return fs
        End Using
    End Function

    Friend Sub SerialiseViewerSettings(xmlPath As String)
        Using SettingsInTree()
            Dim fs As New FormSerialisor : fs.Serialise(Me, xmlPath)
        End Using
    End Sub

    Private Sub ShowViewerSettings()
        Dim at As Drawing.Point
        ' Does nothing if the window was never built or has been disposed.
        If mSettingsWindow Is Nothing OrElse mSettingsWindow.IsDisposed Then Return
        If Not mSettingsWindow.Visible Then
            If Not mSettingsWindowSized Then FitSettingsWindow()
            ' Placement happens once per session: the remembered position if there is one, or else
            ' the default spot.
            If Not mSettingsWindowPlaced Then
                If WindowPlacements.TryGetPosition("viewerSettings", mSettingsWindow.Size, at) Then
                    mSettingsWindow.Location = at
                Else
                    Dim wa As Rectangle = Screen.FromControl(Me).WorkingArea
                    ' The default spot is 40 px inside the form's right edge and 90 px below its
                    ' top, kept within the working area. Example: form right 1200, window 300
                    ' wide, area right 1920 gives x = Min(860, 1620) = 860.
                    mSettingsWindow.Location = New Point(Math.Max(wa.Left, Math.Min(Me.Right - mSettingsWindow.Width - 40, wa.Right - mSettingsWindow.Width)),
                                                         Math.Max(wa.Top, Math.Min(Me.Top + 90, wa.Bottom - mSettingsWindow.Height)))
                End If
                mSettingsWindowPlaced = True
            End If
            ' Showing with Me as owner keeps the window above the viewer. Activate runs in both
            ' cases, so an already visible window comes to the front.
            mSettingsWindow.Show(Me)
        End If
        mSettingsWindow.Activate()
    End Sub

    Private Sub tsbSettings_Click(sender As Object, e As EventArgs) Handles tsbSettings.Click
        ShowViewerSettings()
    End Sub

    ''' <summary>
    ''' Runs right after InitializeComponent because it moves designer-created controls and adds new
    ''' ones.
    ''' </summary>
    Friend Sub BuildViewerLayout()
        InitSideStripButtons() : InitSettingsWindow() : InitPanelSliders() : AddMissingToolTips()
    End Sub

    Public Sub New(CallerPluginMain As UCCNCplugin)
        UC = CallerPluginMain.UC : PluginMain = CallerPluginMain
        Me.InitializeComponent() : BuildViewerLayout()
        Me.m_MagnetWinForms = New MagnetWinForms.MagnetWinForms(Me)
        ' Loaded after BuildViewerLayout, so the settings root already exists when deserialisation
        ' moves it into the tree.
        LoadViewerSettings()
        ' From here on this thread formats and parses numbers with en-US rules, for example "." as
        ' the decimal separator.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")

        orb = New Orbiter()
        InitSelectionController()

        ' Mouse move is not wired here. GL_Monitor_Mouse handles it and passes the control size
        ' along.
        AddHandler Me.GL_Monitor.MouseDown, AddressOf orb.Control_MouseDownEvent
        AddHandler Me.GL_Monitor.MouseUp, AddressOf orb.Control_MouseUpEvent
        AddHandler Me.GL_Monitor.MouseWheel, AddressOf orb.Control_MouseWheelEvent
        AddHandler Me.GL_Monitor.KeyPress, AddressOf orb.Control_KeyPress_Event
    End Sub

    ''' <summary>
    ''' Loads a settings XML picked by the user. Cancel leaves everything unchanged, and errors are
    ''' shown with full exception text.
    ''' </summary>
    Public Sub openDefaultsFile()
        Try
            Dim strFilePath As String
            If dlgXMLSettingsOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                strFilePath = dlgXMLSettingsOpen.FileName
                If File.Exists(strFilePath) Then
                    DeserialiseViewerSettings(strFilePath)
                Else
                    RalteNiaMsgBox.Show(Me, "XML File not found in " & Paths.pathXMLDefaults & " folder!")
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            RalteNiaMsgBox.Show(Me, "Error loading settings from XML file: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Loads the default viewer file if ResolveDefaults finds one. If it returns Nothing or the
    ''' load throws, the current values stay in place without any message.
    ''' </summary>
    Public Sub setViewerDefaults()
        Try
            Dim strFilePath As String = DefaultsFiles.ResolveDefaults(PluginDefaultNames.ViewerDefaultsFile())
            If strFilePath IsNot Nothing Then DeserialiseViewerSettings(strFilePath)
        Catch deserialiseViewerSettingsEx As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Order of choices: the current file, or its newest backup if the file fails validation. Next
    ''' comes the old plugin-folder file, offered for migration. Otherwise defaults are used.
    ''' </summary>
    Public Sub LoadViewerSettings()
        Try
            Dim settingsPath As String = Paths.pathXMLSettings & "MinoDorViewer.xml", oldPath As String = Paths.pathPluginDir & "MinoDorViewer.xml"
            If File.Exists(settingsPath) Then
                Dim loadPath As String = settingsPath
                If Not SettingsFiles.IsValidSettingsFile(settingsPath) Then 'damaged perhaps, offer the newest backup instead
                    Dim backup As String = SettingsFiles.NewestBackup(settingsPath)
                    If backup IsNot Nothing AndAlso RalteNiaMsgBox.Show("The viewer settings file " & settingsPath & " is damaged or empty." & vbCrLf & vbCrLf &
                            "Load the newest backup instead?" & vbCrLf & backup, "Viewer settings file damaged",
                            MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        loadPath = backup
                    Else
                        ' When the damaged file is not replaced by a backup, this flag blocks the
                        ' load below, so the values already in the controls stay.
                        SettingsFiles.mViewerSettingsLoadFailed = True
                        RalteNiaMsgBox.Show("The viewer settings file " & settingsPath & " could not be read. Defaults are in use and settings will NOT be " &
                                        "auto-saved this session, so the file isn't overwritten." & vbCrLf & "Backups are in the Backups folder beside it.",
                                        "Viewer settings not loaded")
                    End If
                Else
                    ' A backup is taken only after the file passed validation.
                    SettingsFiles.BackupIfValid(settingsPath) 'a good load, keep a periodic backup
                End If
                If Not SettingsFiles.mViewerSettingsLoadFailed Then DeserialiseViewerSettings(loadPath)
            ElseIf File.Exists(oldPath) Then
                If RalteNiaMsgBox.Show("A ProbeItViewer.xml settings file was found in the old location, Load it and move to new settings location?", "Load old XML file?",
                        MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    ' Migration loads the old file, copies it to the new path and then deletes the
                    ' original.
                    DeserialiseViewerSettings(oldPath) : FileCopy(oldPath, settingsPath) : Kill(oldPath)
                Else
                    setViewerDefaults()
                End If
            Else
                setViewerDefaults()
            End If
        Catch LoadViewerSettingsEx As Exception
            RalteNiaMsgBox.Show(Me, "Error loading saved settings from XML file: " & LoadViewerSettingsEx.ToString())
        End Try
    End Sub

    Private Sub GL_Monitor_Mouse(sender As Object, e As MouseEventArgs) Handles GL_Monitor.MouseMove
        If orb IsNot Nothing Then
            orb.UpdateOrbiter(e.X, e.Y, Me.GL_Monitor.Width, Me.GL_Monitor.Height)
        End If
    End Sub

    Private Sub GL_Monitor_Load(sender As Object, e As EventArgs) Handles GL_Monitor.Load
        Me.GL_Monitor.AllowDrop = True
        monitorLoaded = True
    End Sub

    ''' <summary>
    ''' Repaints the GL view on every tick and, during a manual form drag, moves the form with the
    ''' cursor.
    ''' </summary>
    Private Sub DrawTimer_Tick_1(sender As Object, e As EventArgs) Handles DrawTimer.Tick
        Me.GL_Monitor.Invalidate()
        If moveForm Then
            Me.SetDesktopLocation(CInt(Control.MousePosition.X - moveOffsetX), CInt(Control.MousePosition.Y - moveOffsetY))
        End If
    End Sub

    Private Sub frmViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Location = My.Settings.ViewFormLocation
        Dim ts As System.Drawing.Size = My.Settings.ViewFormSize
        ' A saved size with a zero width or height falls back to 870 x 500.
        If ts = New System.Drawing.Size(0, 0) Or My.Settings.ViewFormSize.Width = 0 Or My.Settings.ViewFormSize.Height = 0 Then
            Me.Width = 870
            Me.Height = 500
        Else
            Me.Size = My.Settings.ViewFormSize
        End If
        Dim col As New DataGridViewImageButtonVisibleColumn()
        Dim btCol As New DataGridViewImageButtonDeleteColumn()
        Dim txCol As New DataGridViewTextBoxColumn()
        Dim cBtn As New DataGridViewButtonColumn()
        Dim nrEnt As New DataGridViewTextBoxColumn()
        col.Name = "VisibleButton"
        col.HeaderText = "Vis"
        cBtn.Name = "ColorButton"
        cBtn.HeaderText = "Col"
        cBtn.FlatStyle = FlatStyle.Popup
        btCol.Name = "DeleteButton"
        btCol.HeaderText = "Del"
        txCol.Name = "Layer"
        txCol.HeaderText = "Layer Name"
        nrEnt.Name = "Cnt"
        nrEnt.HeaderText = "Cnt"
        ' Column order is Vis, Col, Cnt, Layer Name, Del.
        Me.dgvLayers.Columns.Add(col)
        Me.dgvLayers.Columns.Add(cBtn)
        Me.dgvLayers.Columns.Add(nrEnt)
        Me.dgvLayers.Columns.Add(txCol)
        Me.dgvLayers.Columns.Add(btCol)
        Me.dgvLayers.RowHeadersWidth = 20
        col.Width = 30
        cBtn.Width = 30
        btCol.Width = 30
        ' The fixed columns and row headers take 30+30+40+30+20 = 150 px, so the layer name column
        ' takes the rest minus 2.
        txCol.Width = dgvLayers.Width - 152
        nrEnt.Width = 40
        ' The point cloud tab is removed from the DXF tabs when the form loads.
        tabsDXF.TabPages.Remove(tabPcloud)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Takes the main form from the plugin, then its DXF document, and fills the layer and entity
    ''' lists before starting updateTimer.
    ''' </summary>
    Private Sub frmViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If PluginMain.MyForm IsNot Nothing Then
            MainForm = PluginMain.MyForm
        Else
            RalteNiaMsgBox.Show("error getting mainform")
            Return
        End If
        If MainForm.dxfdoc IsNot Nothing Then
            dxfdoc = MainForm.dxfdoc
        Else
            ' If the main form has no document yet, the UI thread polls every 10 ms until one
            ' appears.
            Do Until Not MainForm.dxfdoc Is Nothing
                System.Threading.Thread.Sleep(10)
            Loop
            dxfdoc = MainForm.dxfdoc
        End If
        Try
            Me.richTBoxDXFInfo.Clear()
            reloadLayerList(dxfdoc)
            reloadEntityList(dxfdoc)
        Catch ex As Exception
            RalteNiaMsgBox.Show(ex, MsgBoxStyle.OkOnly, Nothing)
        End Try
        Me.updateTimer.Enabled = True
    End Sub

    Private Sub frmViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' A user close keeps the form alive. The size is saved only when both dimensions are
        ' positive, and the main form's button text switches to "Show Viewer".
        If e.CloseReason = CloseReason.UserClosing Then 'Hide instead of close when X is clicked

            Try
                e.Cancel = True
                If PluginMain.ViewForm.Size.Width > 0 Then
                    If PluginMain.ViewForm.Size.Height > 0 Then
                        My.Settings.ViewFormSize = PluginMain.ViewForm.Size
                        My.Settings.Save()
                    End If
                End If
                Me.Hide()
                If MainForm IsNot Nothing Then
                    MainForm.btnViewer.Text = "Show Viewer"
                End If
                If m_MagnetWinForms IsNot Nothing Then m_MagnetWinForms.ReleaseHandle()
            Catch ex As Exception
            End Try
        Else

            Try
                ' Other close reasons save location and size only for a normal window with both
                ' coordinates above 0. Otherwise only ViewFormShowing = False is saved.
                If Me.WindowState = FormWindowState.Normal Then
                    If Me.Location.X > 0 Then
                        If Me.Location.Y > 0 Then
                            My.Settings.ViewFormLocation = Me.Location
                            My.Settings.ViewFormSize = Me.Size
                            My.Settings.ViewFormShowing = True
                        Else
                            My.Settings.ViewFormShowing = False
                        End If
                    Else
                        My.Settings.ViewFormShowing = False
                    End If
                Else
                    My.Settings.ViewFormShowing = False
                End If
                My.Settings.Save()
            Catch ex As Exception
            End Try

        End If
    End Sub


#Region "Tips"
    Private Sub Tip(c As Control, text As String)
        mTips.SetToolTip(c, text)
    End Sub

    ''' <summary>Sets active state on all ToolTips at once</summary>
    ''' <param name="enabled">New toolTip state</param>
    Friend Sub SetToolTipsEnabled(ByVal enabled As Boolean)
        ' Skipped when the ToolTip component has not been created.
        If mTips Is Nothing = False Then
            mTips.Active = enabled
        End If
    End Sub

    ''' <summary>
    ''' Copies a control's tooltip to its caption label, so hovering the label shows the same text.
    ''' A control without a tooltip leaves the caption unchanged.
    ''' </summary>
    Private Sub Same(caption As Control, ctl As Control)
        Dim text As String = mTips.GetToolTip(ctl)
        If text <> "" Then mTips.SetToolTip(caption, text)
    End Sub

#End Region

#Region "Designer code not bound to an edit field"
    ''' <summary>
    ''' Toolstrip items get their hints from their own ToolTipText property, not from the shared
    ''' ToolTip component.
    ''' </summary>
    Private Sub AddDesignerToolTips()

        tsbPinTopmost.ToolTipText = "Keep Topost of other windows"
        tsddView.ToolTipText = "View Selections"
        tsbFit.ToolTipText = "View Fit"
        tsbDeleteEntity.ToolTipText = "Delete the selected entities from the DXF data (Del)"
        tsbUndoDelete.ToolTipText = "Undo the last delete, drawn line or layer move (Ctrl+Z)"
        tsbRedo.ToolTipText = "Redo what was just undone (Ctrl+Y)"
        tsbSaveAs.ToolTipText = "Save the DXF data to a new file"
        tsbSettings.ToolTipText = "Open the viewer settings window (display, DXF colors, point markers)"
        tsbBoxSelect.ToolTipText = "Drag a box to select multiple entities (Ctrl = add to selection, Alt = remove from selection)"
        tsbZoomBox.ToolTipText = "Drag a box to zoom in on that area"
        tsbDrawLine.ToolTipText = "Click a start point, then an end point, to add a line (it snaps to existing line endpoints). " &
            "Lines chain from the last end point; Esc ends the chain, Esc again leaves the tool"

    End Sub

#End Region

End Class
End Namespace
