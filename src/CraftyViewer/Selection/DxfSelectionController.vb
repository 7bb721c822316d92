Imports OpenTK
Imports OpenTK.Graphics.OpenGL

Namespace CraftyViewer.Selection

    ''' <summary>
    ''' Selection and editing component for the 2D views of the 3D window.
    ''' It subscribes to the GLControl's own mouse events and hit-tests the
    ''' entities of the DxfDocument projected through the live camera, per
    ''' entity and not per measured point.
    ''' </summary>
    Public Class DxfSelectionController

        ''' <summary>One undoable history step: removed entities, added
        ''' entities, or moved entities (then OldLayers holds each entity's
        ''' original layer, parallel to Entities).</summary>
        Private Class UndoStep
            ''' <summary>
            ''' Each caller builds a new list for every step; the constructors keep the list
            ''' reference as given.
            ''' </summary>
            Public ReadOnly Entities As List(Of netDxf.Entities.IEntityObject)
            Public ReadOnly WasAdded As Boolean
            ''' <summary>Old layer per entity (parallel to Entities) - only
            ''' for move steps.</summary>
            Public ReadOnly OldLayers As List(Of netDxf.Tables.Layer) = Nothing
            ''' <summary>Layer the moved entities ended up on - only for move
            ''' steps (replayed on redo).</summary>
            Public ReadOnly NewLayer As netDxf.Tables.Layer = Nothing
            Public Sub New(ByVal entities As List(Of netDxf.Entities.IEntityObject), ByVal wasAdded As Boolean)
                Me.Entities = entities
                Me.WasAdded = wasAdded
            End Sub
            ''' <summary>
            ''' Move-step constructor: WasAdded keeps its default False, and OldLayers needs one
            ''' entry per entity, in the same order.
            ''' </summary>
            Public Sub New(ByVal entities As List(Of netDxf.Entities.IEntityObject), ByVal oldLayers As List(Of netDxf.Tables.Layer), ByVal newLayer As netDxf.Tables.Layer)
                Me.Entities = entities
                Me.OldLayers = oldLayers
                Me.NewLayer = newLayer
            End Sub
        End Class

        ''' <summary>Result of a DXF hit test: the entity found, its
        ''' description, outline and marker positions.</summary>
        Public Class PickResult
            Public Found As Boolean = False
            Public ResultText As String = ""
            Public HighlightPos As Vector3
            ''' <summary>
            ''' When Path is Nothing, DrawEntityHighlight marks HighlightPos with a dot instead of
            ''' an outline.
            ''' </summary>
            Public Path As Vector3() = Nothing
            Public HasStartEnd As Boolean = False
            Public StartPos As Vector3
            Public EndPos As Vector3
            Public HasCenter As Boolean = False
            Public CenterPos As Vector3
            Public Entity As netDxf.Entities.IEntityObject = Nothing
        End Class

        ''' <summary>
        ''' Box-select modes chosen by the modifier keys when the drag ends:
        ''' replace, or additive/subtractive selection on the combined
        ''' multiple selection (the clicked entity is promoted too).
        ''' </summary>
        Private Enum SelectMode
            Replace = 0
            Add = 1
            Subtract = 2
        End Enum

#Region "Events"

        Public Event StatusChanged(ByVal text As String)
        ''' <summary>Something changed that the host must re-evaluate/redraw
        ''' (selection, highlights, flags).</summary>
        Public Event StateChanged()
        ''' <summary>The underlying DXF changed - the host must reload the
        ''' views affected by these layers.</summary>
        Public Event EntitiesChanged(ByVal layerNames As IEnumerable(Of String))
        ''' <summary>The active rectangle tool requests a zoom-to-box; the host
        ''' owns the camera and applies it.</summary>
        Public Event ZoomRequested(ByVal minX As Double, ByVal minY As Double, ByVal maxX As Double, ByVal maxY As Double)
        ''' <summary>The effective tool changed (SetTool / ToggleTool); the
        ''' host mirrors it in its CAM UI.</summary>
        Public Event ToolChanged(ByVal tool As SelectionTool)
        ''' <summary>A DrawLine click that landed (it self-snaps to nearby
        ''' line endpoints) - the host turns the snapped click into CAM
        ''' records: start -> LimitValue, subsequent -> MoveTo.</summary>
        Public Event PointPicked(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal snapped As Boolean)
        ''' <summary>A right-click that was not dragged (while
        ''' EnableContextMenuRequests is on) - the host pops its context menu
        ''' at x, y; hitEntity tells whether an entity was under the cursor.</summary>
        Public Event ContextMenuRequested(ByVal x As Integer, ByVal y As Integer, ByVal hitEntity As Boolean)

#End Region

#Region "Dependencies"

        Private ReadOnly mGL As OpenTK.GLControl
        Private ReadOnly mOrb As CraftyViewer.Mouse_Orbit.Orbiter
        Private ReadOnly mGetDoc As Func(Of netDxf.DxfDocument)
        Private ReadOnly mBaseLineWidth As Func(Of Single)
        Private ReadOnly mSelectColor As Func(Of Color)
        Private ReadOnly mHoverColor As Func(Of Color)

#End Region

#Region "Selection state"

        Private mHasPendingPick As Boolean = False
        Private mPendingPickPos As Point
        ''' <summary>True for CtrlClick: toggle the new pick into the multiple
        ''' selection instead of replacing it.</summary>
        Private mPendingPickAdditive As Boolean = False
        Private mClickResult As PickResult = Nothing
        Private mHoverScreenPos As Point
        Private mHoverInsideControl As Boolean = False
        Private mHoverResult As PickResult = Nothing
        Private mActiveTool As SelectionTool = SelectionTool.None

        ' ---- Rectangle (drag) selection / zoom -------------------------------
        Private mBoxDragActive As Boolean = False
        Private mBoxDragStart As Point
        Private mBoxDragCurrent As Point
        Private mHasPendingBoxAction As Boolean = False
        Private mPendingBoxAction As SelectionTool = SelectionTool.None
        ''' <summary>Box-select mode (replace / add / subtract), resolved once
        ''' when the drag completes so the modifier keys can change while the
        ''' drag is still in progress.</summary>
        Private mPendingBoxMode As SelectMode = SelectMode.Replace
        Private mPendingBoxRect As Rectangle

        ' ---- Draw Line tool (interactive screen/mouse driven) ----------------
        Private mDrawPointValid As Boolean = False
        Private mDrawPoint As Vector3
        Private mDrawPointSnapped As Boolean = False
        Private mDrawPointText As String = ""
        Private mDrawDownPos As Point
        Private mHasPendingDrawClick As Boolean = False
        Private mPendingDrawClickPos As Point
        Private mLastSnapStatus As String = Nothing

        ' ---- Multiple selection (CtrlClick / box tools / keyboard / menu) ----
        Private mRightDownPos As Point
        Private mHasPendingContext As Boolean = False
        Private mPendingContextPos As Point
        ''' <summary>The Draw Line chain has a start point.</summary>
        Private mDrawAnchorValid As Boolean = False
        Private mDrawAnchor As Vector3
        Private mActiveLayerProvider As Func(Of netDxf.Tables.Layer) = Nothing
        Private mMultiSelection As New List(Of netDxf.Entities.IEntityObject)
        ''' <summary>The document the multiple selection (and the undo/redo
        ''' stacks) refer to - when it changes the host loaded a different
        ''' model and all selection state is stale.</summary>
        Private mSelectionDoc As netDxf.DxfDocument

        ' ---- Undo/redo of deletions ------------------------------------------
        Private ReadOnly mUndoStack As New Stack(Of UndoStep)
        Private ReadOnly mRedoStack As New Stack(Of UndoStep)

        ''' <summary>Records a history step; a new step clears the redo
        ''' stack.</summary>
        Private Sub PushUndo(ByVal undoStep As UndoStep)
            mUndoStack.Push(undoStep)
            ' A new change after an undo discards the undone steps, so redo only replays the
            ' latest line of history.
            mRedoStack.Clear()
        End Sub

#End Region

#Region "Entry point"

        Public Sub New(ByVal glControl As OpenTK.GLControl, _
                       ByVal orbiter As CraftyViewer.Mouse_Orbit.Orbiter, _
                       ByVal getDocument As Func(Of netDxf.DxfDocument), _
                       ByVal baseLineWidth As Func(Of Single), _
                       ByVal selectColor As Func(Of Color), _
                       ByVal hoverColor As Func(Of Color))
            mGL = glControl
            mOrb = orbiter
            mGetDoc = getDocument
            mBaseLineWidth = baseLineWidth
            mSelectColor = selectColor
            mHoverColor = hoverColor

            ' hook the GLControl's mouse events
            AddHandler mGL.MouseMove, AddressOf GL_MouseMove
            AddHandler mGL.MouseLeave, AddressOf GL_MouseLeave
            AddHandler mGL.MouseClick, AddressOf GL_MouseClick
            AddHandler mGL.MouseDown, AddressOf GL_MouseDown
            AddHandler mGL.MouseUp, AddressOf GL_MouseUp
        End Sub

        ''' <summary>When True a right-click raises ContextMenuRequested so the
        ''' host can pop the tool's context menu (DxfContextMenu).  Off by
        ''' default; the host (raltenia_DxfTools) turns it on while its right-click
        ''' menu is connected and off again on unload.</summary>
        Public Property EnableContextMenuRequests As Boolean = False

        ''' <summary>Number of selected entities (multiple and/or clicked).</summary>
        Public ReadOnly Property SelectedCount As Integer
            Get
                ' Every path that fills mMultiSelection first clears or promotes mClickResult, so
                ' the two are never counted together. The multiple selection wins when it is
                ' populated.
                If mMultiSelection.Count > 0 Then Return mMultiSelection.Count
                Return If(mClickResult IsNot Nothing AndAlso mClickResult.Entity IsNot Nothing, 1, 0)
            End Get
        End Property
        ''' <summary>Something is selected (multiple and/or one clicked
        ''' entity) - enables Delete etc. in the context menu.</summary>
        Public ReadOnly Property HasSelection As Boolean
            Get
                Return mMultiSelection.Count > 0 OrElse _
                       (mClickResult IsNot Nothing AndAlso mClickResult.Entity IsNot Nothing)
            End Get
        End Property
        ''' <summary>A change can be undone (Ctrl+Z).</summary>
        Public ReadOnly Property CanUndo As Boolean
            Get
                Return mUndoStack.Count > 0
            End Get
        End Property
        ''' <summary>An undone change can be redone (Ctrl+Y).</summary>
        Public ReadOnly Property CanRedo As Boolean
            Get
                Return mRedoStack.Count > 0
            End Get
        End Property
        ''' <summary>Supplies the layer newly drawn entities are put on (the
        ''' host's active layer); Nothing or a provider returning Nothing
        ''' keeps the document's current layer.</summary>
        Public Property ActiveLayerProvider As Func(Of netDxf.Tables.Layer)
            Get
                Return mActiveLayerProvider
            End Get
            Set(ByVal value As Func(Of netDxf.Tables.Layer))
                mActiveLayerProvider = value
            End Set
        End Property

        ''' <summary>Size (diameter in pixels) of the start/end/centre/snap
        ''' marker dots - supplied live by the host so changing it redraws
        ''' immediately.</summary>
        Private Const DEFAULT_MARKER_SIZE As Single = 6.0F
        Public Property MarkerSize As Func(Of Single)
        ''' <summary>Colours of the feedback dots: start point, end point,
        ''' arc centre and the Draw Line snap indicator - supplied live by
        ''' the host. Nothing (or an empty/transparent colour) keeps the
        ''' built-in defaults.</summary>
        Public Property StartMarkerColor As Func(Of Color)
        Public Property EndMarkerColor As Func(Of Color)
        Public Property CenterMarkerColor As Func(Of Color)
        Public Property SnapMarkerColor As Func(Of Color)

        ''' <summary>Dot diameter currently configured (falls back to the
        ''' default when no provider is connected).</summary>
        Private Function CurrentMarkerSize() As Single
            Dim provider As Func(Of Single) = MarkerSize
            Dim size As Single = If(provider IsNot Nothing, provider(), DEFAULT_MARKER_SIZE)
            ' Clamped to 2..40 px, so a provider value of 0 becomes 2 and 100 becomes 40.
            Return Math.Max(2.0F, Math.Min(40.0F, size))
        End Function

        ''' <summary>Configured marker colour or the built-in default when the
        ''' provider delivers nothing usable (empty / transparent colour).</summary>
        Private Shared Function MarkerColorOrDefault(ByVal provider As Func(Of Color), ByVal fallback As Color) As Color
            If provider Is Nothing Then Return fallback
            Dim c As Color = provider()
            ' An alpha of 0 counts as unset, the same as Color.Empty.
            If c.IsEmpty OrElse c.A = 0 Then Return fallback
            Return c
        End Function

#End Region

#Region "Tool mode"

        ''' <summary>Currently active editing/selection tool of the 3D window.</summary>
        Public ReadOnly Property ActiveTool As SelectionTool
            Get
                Return mActiveTool
            End Get
        End Property

        ''' <summary>Toggles <paramref name="tool"/> (off when it is already the
        ''' active tool), like a radio toolbar button.</summary>
        Public Sub ToggleTool(ByVal tool As SelectionTool)
            SetTool(If(mActiveTool = tool, SelectionTool.None, tool))
        End Sub

        ''' <summary>Activates <paramref name="tool"/> (or SelectionTool.None).
        ''' Rectangle tools take over the left mouse button by detaching the
        ''' Orbiter from it, so LMB drags are consumed for box definition.
        ''' Every switch raises ToolChanged for the host.</summary>
        Public Sub SetTool(ByVal tool As SelectionTool)
            Dim wasSuspended As Boolean = SuspendsOrbiter(mActiveTool)
            Dim nowSuspended As Boolean = SuspendsOrbiter(tool)
            ' The Orbiter handlers are detached or re-attached only on a change between suspending
            ' and non-suspending tools. Switching from BoxSelect to ZoomBox therefore neither adds
            ' them twice nor removes them twice.
            If wasSuspended AndAlso Not nowSuspended Then
                AddHandler mGL.MouseDown, AddressOf mOrb.Control_MouseDownEvent
                AddHandler mGL.MouseUp, AddressOf mOrb.Control_MouseUpEvent
            ElseIf Not wasSuspended AndAlso nowSuspended Then
                RemoveHandler mGL.MouseDown, AddressOf mOrb.Control_MouseDownEvent
                RemoveHandler mGL.MouseUp, AddressOf mOrb.Control_MouseUpEvent
            End If
            mActiveTool = tool
            ' Every call, even one that re-selects the same tool, cancels a drag in progress and
            ' ends the Draw Line chain.
            mBoxDragActive = False
            mDrawPointValid = False
            mDrawAnchorValid = False
            mHasPendingDrawClick = False
            mLastSnapStatus = Nothing
            RaiseEvent ToolChanged(tool)
            If tool = SelectionTool.DrawLine Then RaiseEvent StatusChanged("Draw Line: click the start point - it snaps to existing line endpoints")
            mGL.Invalidate()
        End Sub

        ''' <summary>Rectangle tools own the mouse drag; every other tool lets
        ''' the Orbiter keep the left mouse button.</summary>
        Private Shared Function SuspendsOrbiter(ByVal tool As SelectionTool) As Boolean
            Return tool = SelectionTool.BoxSelect OrElse tool = SelectionTool.ZoomBox
        End Function

#End Region

#Region "Selection manipulation"

        ''' <summary>Deselects everything (multiple and/or clicked entity).</summary>
        Public Sub ClearSelection()
            mMultiSelection.Clear()
            mClickResult = Nothing
            RaiseEvent StatusChanged("Selection cleared")
            RaiseState()
            mGL.Invalidate()
        End Sub

        ''' <summary>The host's context menu closed: drops the transient hover
        ''' and right-click state. The selection stays - the menu's Closed
        ''' comes before the clicked item's Click, which acts on it.</summary>
        Public Sub ReleaseSelection()
            mHoverResult = Nothing
            mHoverInsideControl = False
            mHasPendingContext = False
            mGL.Invalidate()
        End Sub

        ''' <summary>Removes the selected entities from the DXF document and
        ''' clears the selection.  The removal is undoable (Ctrl+Z) and shows
        ''' up in the views after the host reloads.</summary>
        Public Sub DeleteSelection()
            EnsureSelectionMatchesDocument()
            Dim doc = mGetDoc()
            If doc Is Nothing Then Return
            ' The clicked entity joins the multiple selection, so one loop removes both kinds of
            ' selection.
            PromoteClickToMultiSelection()
            If mMultiSelection.Count = 0 Then Return

            Dim changedLayers As New HashSet(Of String)
            Dim removed As New List(Of netDxf.Entities.IEntityObject)
            For Each entity In mMultiSelection
                Try
                    ' An entity that throws is left out of removed, so undo re-adds only what
                    ' actually left the document.
                    doc.RemoveEntity(entity, False)
                    removed.Add(entity)
                    changedLayers.Add(entity.Layer.Name)
                Catch ex As Exception
                    ' entity not part of the document (e.g. a polyline exploded
                    ' to segments) - cannot be deleted one by one
                End Try
            Next

            ' The selection is cleared even for entities that could not be removed.
            mMultiSelection.Clear()
            mClickResult = Nothing
            mHoverResult = Nothing
            ' No undo step is recorded when nothing was removed, so Ctrl+Z is not spent on an
            ' empty step.
            If removed.Count > 0 Then
                PushUndo(New UndoStep(removed, wasAdded:=False))
                RaiseEvent StatusChanged(removed.Count & " entity(ies) deleted (Ctrl+Z to undo)")
                RaiseEvent EntitiesChanged(changedLayers)
            Else
                RaiseEvent StatusChanged("Delete failed")
            End If
            RaiseState()
            mGL.Invalidate()
        End Sub

        ''' <summary>Moves every selected entity onto the layer
        ''' <paramref name="target"/> (a Move-to-Layer drop). Entities are
        ''' re-assigned in the in-memory DXF - nothing is written to the
        ''' file. The change is undoable (Ctrl+Z) and raised like any other
        ''' document change for the host. Entities already on the target
        ''' layer are skipped.</summary>
        Public Sub MoveSelectionToLayer(ByVal target As netDxf.Tables.Layer)
            If target Is Nothing Then Return
            EnsureSelectionMatchesDocument()
            If mGetDoc() Is Nothing Then Return
            PromoteClickToMultiSelection()
            If mMultiSelection.Count = 0 Then Return

            Dim movedEntities As New List(Of netDxf.Entities.IEntityObject)
            Dim oldLayers As New List(Of netDxf.Tables.Layer)
            Dim changedLayers As New HashSet(Of String)
            For Each entity In mMultiSelection
                Try
                    Dim oldLayer As netDxf.Tables.Layer = entity.Layer
                    ' This is an identity comparison: a different Layer object with the same name
                    ' still counts as a move.
                    If ReferenceEquals(oldLayer, target) Then Continue For
                    ' The assignment runs before both list additions. A throwing assignment
                    ' therefore adds to neither list, and Entities and OldLayers stay parallel.
                    entity.Layer = target
                    movedEntities.Add(entity)
                    oldLayers.Add(oldLayer)
                    changedLayers.Add(oldLayer.Name)
                Catch ex As Exception
                    ' entity not part of the document - cannot be moved
                End Try
            Next

            ' When nothing moved, no undo step is recorded and no EntitiesChanged is raised. The
            ' selection stays, now promoted into the multiple selection.
            If movedEntities.Count = 0 Then
                RaiseEvent StatusChanged("Nothing to move - the selection is already on layer """ & target.Name & """")
                Return
            End If
            ' The target layer is reported only when at least one entity actually moved onto it.
            changedLayers.Add(target.Name)
            PushUndo(New UndoStep(movedEntities, oldLayers, target))
            RaiseEvent StatusChanged(movedEntities.Count & " entity(ies) moved to layer """ & target.Name & """ (Ctrl+Z to undo)")
            RaiseEvent EntitiesChanged(changedLayers)
            RaiseState()
            mGL.Invalidate()
        End Sub

        ''' <summary>Ctrl+Z: reverts the last recorded change.</summary>
        Public Sub UndoDelete()
            StepHistory(isUndo:=True)
        End Sub

        ''' <summary>Ctrl+Y: re-applies the last undone change.</summary>
        Public Sub Redo()
            StepHistory(isUndo:=False)
        End Sub

        ''' <summary>
        ''' Shared body of undo and redo. The step is popped first and lands on the opposite stack
        ''' even when some of its entities fail in the loop. It is pushed directly, not through
        ''' PushUndo, so stepping back and forth does not clear the redo stack.
        ''' </summary>
        Private Sub StepHistory(ByVal isUndo As Boolean)
            ' Runs first so that a step recorded against a previous document is dropped before it
            ' could be replayed on a new one.
            EnsureSelectionMatchesDocument()
            Dim doc = mGetDoc()
            Dim source As Stack(Of UndoStep) = If(isUndo, mUndoStack, mRedoStack)
            If doc Is Nothing OrElse source.Count = 0 Then Return
            Dim st As UndoStep = source.Pop()
            Dim entities = st.Entities
            Dim changedLayers As New HashSet(Of String)

            ' the stored entities (moved or re-added) are selected again
            mClickResult = Nothing
            mMultiSelection.Clear()
            mHoverResult = Nothing

            ' A non-Nothing OldLayers marks a move step; the add/remove constructor leaves it
            ' Nothing.
            If st.OldLayers IsNot Nothing Then
                ' move step - undo puts each entity back on its old layer,
                ' redo re-imposes the move target
                For i As Integer = 0 To entities.Count - 1
                    Try
                        ' Both the layer left and the layer reached are reported, so the host
                        ' reloads both views.
                        changedLayers.Add(entities(i).Layer.Name)
                        ' OldLayers(i) belongs to Entities(i), because MoveSelectionToLayer fills
                        ' both lists together.
                        entities(i).Layer = If(isUndo, st.OldLayers(i), st.NewLayer)
                        changedLayers.Add(entities(i).Layer.Name)
                        mMultiSelection.Add(entities(i))
                    Catch ex As Exception
                    End Try
                Next
                RaiseEvent StatusChanged(mMultiSelection.Count & " entity(ies) " & If(isUndo, "moved back to their previous layer", "moved to layer """ & st.NewLayer.Name & """ again"))
            Else
                ' undoing a deletion adds the entities again, undoing an
                ' addition removes them; redoing does the opposite
                Dim reAdd As Boolean = If(isUndo, Not st.WasAdded, st.WasAdded)
                ' A deletion step (WasAdded False) re-adds its entities on undo and removes them
                ' again on redo. A drawn line (WasAdded True) is removed on undo and re-added on
                ' redo.
                For Each entity In entities
                    Try
                        If reAdd Then
                            ' a removed-before entity put back, or a drawn
                            ' entity re-added after redo
                            doc.AddEntity(entity)
                            mMultiSelection.Add(entity)
                        Else
                            doc.RemoveEntity(entity, False)
                        End If
                        changedLayers.Add(entity.Layer.Name)
                    Catch ex As Exception
                    End Try
                Next
                ' Any add/remove replay ends the current Draw Line chain, so the next click starts
                ' a new one.
                mDrawAnchorValid = False
                ' The count is the size of the stored step, not the number of entities that
                ' succeeded in the loop.
                RaiseEvent StatusChanged(entities.Count & " entity(ies) " & If(reAdd, "restored", "removed"))
            End If

            ' undoing moves the last change onto the redo stack, redoing back
            If isUndo Then mRedoStack.Push(st) Else mUndoStack.Push(st)
            RaiseEvent EntitiesChanged(changedLayers)
            RaiseState()
            mGL.Invalidate()
        End Sub

        ''' <summary>Dispatches the editing key shortcuts (delete whole objects,
        ''' ctrl+z / ctrl+y undo-redo, esc clears). Returns True when the key was
        ''' consumed (so the host does not treat it as a tooling character).</summary>
        Public Function HandleKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
            ' Matches plain Ctrl+Z only. Ctrl+Shift+Z falls through to the redo test below, so the
            ' Shift check keeps the two apart.
            If e.Control AndAlso e.KeyCode = Keys.Z AndAlso Not e.Shift Then
                If CanUndo Then UndoDelete()
                ' The key is consumed even when there is nothing to undo, so the host does not see
                ' Ctrl+Z as input.
                Return True
            End If
            If e.Control AndAlso (e.KeyCode = Keys.Y OrElse (e.KeyCode = Keys.Z AndAlso e.Shift)) Then
                If CanRedo Then Redo()
                Return True
            End If
            ' Delete is consumed whether or not something is selected.
            If e.KeyCode = Keys.Delete Then
                If HasSelection Then DeleteSelection()
                Return True
            End If
            If e.KeyCode = Keys.Escape Then
                If mActiveTool = SelectionTool.DrawLine Then
                    If mDrawAnchorValid Then
                        ' first Esc ends the chain
                        mDrawAnchorValid = False
                        mLastSnapStatus = Nothing
                        RaiseEvent StatusChanged("Draw Line: chain ended - click a new start point (Esc again to leave)")
                        mGL.Invalidate()
                    Else
                        ' second Esc leaves the tool
                        SetTool(SelectionTool.None)
                    End If
                Else
                    ClearSelection()
                End If
                Return True
            End If
            Return False
        End Function

        ''' <summary>Raises StateChanged so the host re-evaluates and redraws.</summary>
        Private Sub RaiseState()
            RaiseEvent StateChanged()
        End Sub

#End Region

#Region "Per-frame driver (called from render loop after the scene)"

        ''' <summary>
        ''' Draws the persistent selection/hover highlight for the DXF editing
        ''' tools.  Called by the render loop after the scene; every frame
        ''' re-hovers the DXF under the cursor.
        ''' </summary>
        Public Sub OnPaintFrame()
            ' Runs first so that a document swap clears stale selection and history before any
            ' queued request reads them.
            EnsureSelectionMatchesDocument()
            ' Each queued step has its own Try, so one failure does not drop the others in this
            ' frame. Each step clears its pending flag before working, so a failing request is not
            ' retried.
            Try
                ProcessPendingPick() 'Process click pick queued by mouse-click event
            Catch ex As Exception
                'suppress exceptions
            End Try
            Try
                ProcessPendingBoxAction() 'Process the queued drag rectangle
            Catch ex As Exception
                'suppress exceptions
            End Try
            Try
                ProcessPendingContextClick() 'Process the queued right-click hit test
            Catch ex As Exception
                'suppress exceptions
            End Try
            Try
                If mActiveTool = SelectionTool.DrawLine Then
                    mHoverResult = Nothing 'Draw Line uses its own snap display instead of the pick highlight
                    ProcessPendingDrawClick() 'Turn a queued click into its line segment
                    UpdateDrawPoint() 'Project the next segment endpoint under the cursor
                Else
                    UpdateHoverHighlight() 'DXF entity under the cursor (all other tools)
                End If
            Catch ex As Exception
                'suppress exceptions
            End Try
            ' All drawing shares one Try: an exception in an earlier call skips the later overlays
            ' for this frame.
            Try
                ' The click highlight uses a wider halo (4) than hover (3). Hover is drawn
                ' afterwards, so it lies on top.
                DrawEntityHighlight(mClickResult, mSelectColor(), 4, 2) 'Persistently highlighted click result
                DrawEntityHighlight(mHoverResult, mHoverColor(), 3, 1) 'Hover highlight of the entity under the cursor
                DrawMultiSelectionHighlight() 'Combined CtrlClick / box selection
                DrawDragBoxOverlay() 'e.g. rectangle selection area with mouse drag
                DrawRubberBand() 'Draw Line: rubber band from the start point to the cursor
                DrawSnapMarker() 'Draw Line: snap dot under the cursor
            Catch ex As Exception
                'suppress exceptions
            End Try
        End Sub

#End Region

#Region "MouseHandlers"

        Private Sub GL_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            mHoverScreenPos = e.Location
            ' Set again after a MouseLeave; the next frame computes hover and the draw point from
            ' it.
            mHoverInsideControl = True
            If mBoxDragActive Then
                mBoxDragCurrent = e.Location
                mGL.Invalidate()   ' redraw the rectangle preview while the button is held
            End If
        End Sub

        Private Sub GL_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            mHoverInsideControl = False
            ' Clears the hover so no highlight lingers while the cursor is outside the control.
            mHoverResult = Nothing
        End Sub

        Private Sub GL_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button <> MouseButtons.Left Then Exit Sub
            If mActiveTool = SelectionTool.DrawLine Then
                ' Draw Line: queue the real click (MouseUp at the same
                ' screen position as MouseDown, not dragged) - processed in
                ' the next render frame by ProcessPendingDrawClick
                If e.Button = MouseButtons.Left AndAlso Math.Abs(e.X - mDrawDownPos.X) <= 4 AndAlso Math.Abs(e.Y - mDrawDownPos.Y) <= 4 Then
                    mHasPendingDrawClick = True
                    mPendingDrawClickPos = e.Location
                    mGL.Invalidate()
                End If
                Exit Sub
            End If
            ' Box tools take their input from MouseDown/MouseUp, so only the None tool picks on
            ' click.
            If mActiveTool <> SelectionTool.None Then Exit Sub
            mHasPendingPick = True
            ' Shift or Ctrl makes the click toggle; the keys are read when the click arrives.
            mPendingPickAdditive = (Control.ModifierKeys And (Keys.Shift Or Keys.Control)) <> 0
            mPendingPickPos = e.Location
            mGL.Invalidate()
        End Sub

        Private Sub GL_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' Recorded for every tool so the right-button release can tell a click from a drag.
            If e.Button = MouseButtons.Right Then mRightDownPos = e.Location
            If mActiveTool = SelectionTool.DrawLine Then
                If e.Button = MouseButtons.Left Then mDrawDownPos = e.Location
                Exit Sub
            End If
            If mActiveTool = SelectionTool.None Then Exit Sub
            ' A box drag starts for every active tool except DrawLine and None.
            If e.Button = MouseButtons.Left Then
                mBoxDragActive = True
                mBoxDragStart = e.Location
                mBoxDragCurrent = e.Location
            End If
        End Sub

        Private Sub GL_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
            ' a right click that was not dragged requests the host's context
            ' menu - processed in the next render frame
            If e.Button = MouseButtons.Right AndAlso EnableContextMenuRequests AndAlso _
               Math.Abs(e.X - mRightDownPos.X) <= 4 AndAlso Math.Abs(e.Y - mRightDownPos.Y) <= 4 Then
                ' Uses the same 4 px rule as Draw Line clicks; a dragged right button requests no
                ' menu.
                mHasPendingContext = True
                mPendingContextPos = e.Location
                mGL.Invalidate()
                Exit Sub
            End If
            If mBoxDragActive AndAlso e.Button = MouseButtons.Left Then
                mBoxDragActive = False
                mBoxDragCurrent = e.Location
                ' Normalized so every drag direction gives a positive size. A drag from (100, 50)
                ' released at (40, 80) gives x 40, y 50, width 60, height 30.
                mPendingBoxRect = New Rectangle(Math.Min(mBoxDragStart.X, mBoxDragCurrent.X), _
                                                Math.Min(mBoxDragStart.Y, mBoxDragCurrent.Y), _
                                                Math.Abs(mBoxDragStart.X - mBoxDragCurrent.X), _
                                                Math.Abs(mBoxDragStart.Y - mBoxDragCurrent.Y))
                mPendingBoxAction = mActiveTool
                ' Alt takes precedence, so Alt together with Shift or Ctrl subtracts.
                mPendingBoxMode = If((Control.ModifierKeys And Keys.Alt) = Keys.Alt, SelectMode.Subtract, _
                                         If((Control.ModifierKeys And (Keys.Shift Or Keys.Control)) <> 0, SelectMode.Add, SelectMode.Replace))
                mHasPendingBoxAction = mActiveTool <> SelectionTool.None
                mGL.Invalidate()
            End If
        End Sub

#End Region

#Region "Unified selection and pending pick processing"

        Private Sub ProcessPendingPick()
            If Not mHasPendingPick Then Exit Sub
            mHasPendingPick = False
            Dim result As PickResult = Nothing
            Dim doc = mGetDoc()
            If doc IsNot Nothing Then result = FindNearestDxfEntity(doc, mPendingPickPos, PICK_RADIUS_PX)

            Dim additive As Boolean = mPendingPickAdditive
            Dim hit As Boolean = result IsNot Nothing AndAlso result.Found AndAlso result.Entity IsNot Nothing
            If additive Then
                ' CtrlClick: add/remove the clicked entity within the multiple selection
                If hit Then
                    ' The earlier single click is promoted first, so Ctrl-clicking that same
                    ' entity removes it. Clicking A and then Ctrl-clicking A leaves nothing
                    ' selected. A Ctrl-click on empty space leaves the selection unchanged.
                    PromoteClickToMultiSelection()
                    If mMultiSelection.Contains(result.Entity) Then
                        mMultiSelection.Remove(result.Entity)
                    Else
                        mMultiSelection.Add(result.Entity)
                    End If
                End If
            Else
                ' an intentional click replaces every previous selection
                mMultiSelection.Clear()
                ' A plain click on empty space clears everything.
                mClickResult = If(hit, result, Nothing)
            End If

            If mMultiSelection.Count = 0 AndAlso mClickResult IsNot Nothing Then
                RaiseEvent StatusChanged(mClickResult.ResultText)
            ElseIf mMultiSelection.Count > 0 Then
                RaiseEvent StatusChanged(mMultiSelection.Count & " entity(ies) selected")
            Else
                RaiseEvent StatusChanged(If(additive, "Nothing selected", "Nothing found near click"))
            End If
            RaiseState()
        End Sub

        ''' <summary>
        ''' Processes a queued right-click in the next render frame. A
        ''' right-click on an entity of the current selection keeps it (even
        ''' with several selected); a right-click on another entity selects
        ''' that entity alone; a right-click next to nothing leaves the
        ''' selection as it is. Then ContextMenuRequested is raised.
        ''' </summary>
        Private Sub ProcessPendingContextClick()
            If Not mHasPendingContext Then Exit Sub
            mHasPendingContext = False
            Dim hitEntity As Boolean = False
            Dim doc = mGetDoc()
            If doc IsNot Nothing Then
                Dim result = FindNearestDxfEntity(doc, mPendingContextPos, PICK_RADIUS_PX)
                ' FindNearestDxfEntity never returns Nothing, so only Found and Entity are
                ' checked.
                If result.Found AndAlso result.Entity IsNot Nothing Then
                    hitEntity = True
                    If Not mMultiSelection.Contains(result.Entity) AndAlso _
                       (mClickResult Is Nothing OrElse Not ReferenceEquals(mClickResult.Entity, result.Entity)) Then
                        ' the right-clicked entity becomes the single selection
                        mMultiSelection.Clear()
                        mClickResult = result
                        RaiseEvent StatusChanged(result.ResultText)
                        RaiseState()
                    End If
                End If
            End If
            ' Copied into locals so the delayed call uses this click's position, even if another
            ' right-click overwrites the fields before it runs.
            Dim x As Integer = mPendingContextPos.X
            Dim y As Integer = mPendingContextPos.Y
            Dim onEntity As Boolean = hitEntity
            ' the popup must be opened once the click has left the render
            ' callback - re-entering the message pump synchronously inside
            ' OnPaint is unsafe
            mGL.BeginInvoke(New Action(Sub() RaiseEvent ContextMenuRequested(x, y, onEntity)))
        End Sub

        ''' <summary>
        ''' Promotes a single-entity selection to the multiple selection when
        ''' a multiple action (CtrlClick, box selection, delete, move to layer)
        ''' follows; a consumed single click starts no phantom second
        ''' selection afterwards.
        ''' </summary>
        Private Sub PromoteClickToMultiSelection()
            If mClickResult IsNot Nothing AndAlso mClickResult.Entity IsNot Nothing AndAlso _
               Not mMultiSelection.Contains(mClickResult.Entity) Then
                mMultiSelection.Add(mClickResult.Entity)
            End If
            ' Cleared even when nothing was promoted, so afterwards only the multiple selection
            ' describes what is selected.
            mClickResult = Nothing
        End Sub

        ''' <summary>
        ''' Drops undo/redo history, multiple selection and click result if a
        ''' different document is in use: their entities and selections must
        ''' never touch a model other than the one they were taken from.
        ''' </summary>
        Private Sub EnsureSelectionMatchesDocument()
            Dim doc As netDxf.DxfDocument = mGetDoc()
            ' Compared by identity; a change to Nothing clears everything as well.
            If ReferenceEquals(mSelectionDoc, doc) Then Exit Sub
            mSelectionDoc = doc
            mUndoStack.Clear()
            mRedoStack.Clear()
            mMultiSelection.Clear()
            mClickResult = Nothing
            ' The Draw Line anchor belongs to the old model too.
            mDrawAnchorValid = False
            RaiseState()
        End Sub

        ''' <summary>Hit-tests the DXF entity under the cursor - every tool with
        ''' selection (all but DrawLine) highlights what a later click would
        ''' pick.</summary>
        Private Sub UpdateHoverHighlight()
            Dim doc = mGetDoc()
            If Not mHoverInsideControl OrElse doc Is Nothing Then
                mHoverResult = Nothing
                Exit Sub
            End If
            Dim result = FindNearestDxfEntity(doc, mHoverScreenPos, PICK_RADIUS_PX)
            mHoverResult = If(result.Found, result, Nothing)
        End Sub

#End Region

#Region "window selection by drag"

        ''' <summary>
        ''' Processes a completed rectangle drag queued from mouse-up: box
        ''' selection picks every entity whose bounding box intersects the
        ''' dragged rectangle, zoom-box hands the dragged rectangle to the
        ''' host and then leaves the tool.
        ''' </summary>
        Private Sub ProcessPendingBoxAction()
            If Not mHasPendingBoxAction Then Exit Sub
            mHasPendingBoxAction = False
            Select Case mPendingBoxAction
                Case SelectionTool.BoxSelect
                    PerformBoxSelect(mPendingBoxRect)
                Case SelectionTool.ZoomBox
                    PerformZoomBox(mPendingBoxRect)
                    ' The tool is left even when the drag was too small to zoom.
                    SetTool(SelectionTool.None)
            End Select
        End Sub

        ''' <summary>
        ''' Selects every entity on a visible layer whose bounding box
        ''' intersects the dragged rectangle; a drag narrower/shorter than a
        ''' few pixels is ignored so an accidental click never enters this path.
        ''' </summary>
        Private Sub PerformBoxSelect(ByVal dragRect As Rectangle)
            If mPendingBoxMode = SelectMode.Replace Then
                mClickResult = Nothing
                mMultiSelection.Clear()
            Else
                PromoteClickToMultiSelection() 'The entity clicked before joins the selection too
            End If
            ' Raised before the size check, so a Replace-mode clear shows even when the drag is
            ' ignored.
            RaiseState()
            Dim doc = mGetDoc()
            ' A drag under 4 px in either direction is ignored, and in Replace mode the selection
            ' stays cleared.
            If doc Is Nothing OrElse dragRect.Width < 4 OrElse dragRect.Height < 4 Then Exit Sub

            ' The dragged screen rectangle mapped onto the Z=0 construction
            ' plane - the same projection DXF entities are drawn and picked
            ' with - gives the window in world coordinates.
            Dim worldMin As Vector3, worldMax As Vector3
            ' The corners are mapped onto Z = 0, and entities are compared by their own X/Y
            ' against that window whatever their Z.
            If Not (UnprojectToZPlane(New Point(dragRect.Left, dragRect.Top), 0, worldMin) AndAlso _
                    UnprojectToZPlane(New Point(dragRect.Right, dragRect.Bottom), 0, worldMax)) Then Exit Sub
            Dim minX As Single = Math.Min(worldMin.X, worldMax.X)
            Dim maxX As Single = Math.Max(worldMin.X, worldMax.X)
            Dim minY As Single = Math.Min(worldMin.Y, worldMax.Y)
            Dim maxY As Single = Math.Max(worldMin.Y, worldMax.Y)

            ' Only lines, circles, arcs and polylines on visible layers take part. One Try covers
            ' all four loops, so an error ends the scan and keeps what was selected so far.
            Try
                ' Entities count when their bounding box touches the window -
                ' full enclosure is not required.
                For Each line In doc.Lines
                    If line.Layer.IsVisible Then TryAddToBoxSelection(line, minX, minY, maxX, maxY)
                Next
                For Each circle In doc.Circles
                    If circle.Layer.IsVisible Then TryAddToBoxSelection(circle, minX, minY, maxX, maxY)
                Next
                For Each arc In doc.Arcs
                    If arc.Layer.IsVisible Then TryAddToBoxSelection(arc, minX, minY, maxX, maxY)
                Next
                For Each poly In doc.Polylines
                    If poly.Layer.IsVisible Then TryAddToBoxSelection(poly, minX, minY, maxX, maxY)
                Next
            Catch ex As Exception
                ' suppress enumeration problems
            End Try

            RaiseEvent StatusChanged(mMultiSelection.Count & " entity(ies) selected")
            RaiseState()
        End Sub

        ''' <summary>Adds (or, in subtract mode, removes) the entity when its
        ''' world bounding box intersects the world window bounds.</summary>
        Private Sub TryAddToBoxSelection(ByVal entity As netDxf.Entities.IEntityObject, _
                                         ByVal boxMinX As Single, ByVal boxMinY As Single, _
                                         ByVal boxMaxX As Single, ByVal boxMaxY As Single)
            Dim path As Vector3() = BuildEntityPath(entity)
            If path Is Nothing OrElse path.Length = 0 Then Exit Sub
            Dim minX As Single = Single.MaxValue, maxX As Single = Single.MinValue
            Dim minY As Single = Single.MaxValue, maxY As Single = Single.MinValue
            For Each p In path
                minX = Math.Min(minX, p.X)
                maxX = Math.Max(maxX, p.X)
                minY = Math.Min(minY, p.Y)
                maxY = Math.Max(maxY, p.Y)
            Next
            ' Tests bounding-box overlap, not containment. An entity spanning X 0..10 is taken by
            ' a window at X 5..20 even if its outline does not cross the window.
            If maxX < boxMinX OrElse minX > boxMaxX OrElse maxY < boxMinY OrElse minY > boxMaxY Then Exit Sub
            ' Subtract removes every overlapped entity; Add and Replace add without duplicates.
            If mPendingBoxMode = SelectMode.Subtract Then
                mMultiSelection.Remove(entity)
            ElseIf Not mMultiSelection.Contains(entity) Then
                mMultiSelection.Add(entity)
            End If
        End Sub

        ''' <summary>
        ''' Processes a completed Zoom Box drag: the dragged screen rectangle is
        ''' projected onto the Z=0 construction plane and handed to the host as
        ''' a world-space rectangle, which refits the view onto it. Tiny drags
        ''' are ignored.
        ''' </summary>
        Private Sub PerformZoomBox(ByVal dragRect As Rectangle)
            If dragRect.Width < 4 OrElse dragRect.Height < 4 Then Exit Sub
            Dim worldMin As Vector3, worldMax As Vector3
            If Not (UnprojectToZPlane(New Point(dragRect.Left, dragRect.Top), 0, worldMin) AndAlso _
                    UnprojectToZPlane(New Point(dragRect.Right, dragRect.Bottom), 0, worldMax)) Then Exit Sub
            ' Min and max are taken again because the unprojected corners can swap in a rotated
            ' view.
            RaiseEvent ZoomRequested(Math.Min(worldMin.X, worldMax.X), Math.Min(worldMin.Y, worldMax.Y), _
                                     Math.Max(worldMin.X, worldMax.X), Math.Max(worldMin.Y, worldMax.Y))
        End Sub

        ''' <summary>
        ''' Highlights every entity of the combined multiple selection.
        ''' </summary>
        Private Sub DrawMultiSelectionHighlight()
            If mMultiSelection.Count = 0 Then Exit Sub
            GL.Disable(EnableCap.Lighting)
            Dim w As Single = mBaseLineWidth()
            Dim col As Color = mSelectColor()
            For Each entity In mMultiSelection
                ' Outlines are rebuilt from the current entity geometry on every frame.
                Dim path As Vector3() = BuildEntityPath(entity)
                If path Is Nothing Then Continue For
                DrawHighlightPath(path, w + 4, Color.Black) 'Contrast halo
                DrawHighlightPath(path, w + 2, col)
            Next
        End Sub

#End Region

#Region "Draw Line tool - point resolution, chain and line creation"

        ''' <summary>
        ''' Resolves the next segment endpoint for the Draw Line tool from a
        ''' screen position: an existing line endpoint nearby self-snaps
        ''' (text says e.g. line end) - otherwise the point is unprojected
        ''' freely onto the Z=0 construction plane.
        ''' </summary>
        Private Function ResolveDrawPoint(ByVal screenPos As Point, ByRef world As Vector3, ByRef snapped As Boolean, ByRef text As String) As Boolean
            snapped = False
            text = ""
            world = New Vector3(0, 0, 0)
            Dim doc = mGetDoc()
            ' An endpoint within SNAP_RADIUS_PX wins over the free plane point; text stays empty
            ' unless a snap occurred.
            If doc IsNot Nothing AndAlso FindNearestLineEndpoint(doc, screenPos, SNAP_RADIUS_PX, world, text) Then
                snapped = True
                Return True
            End If
            Return UnprojectToZPlane(screenPos, 0, world)
        End Function

        ''' <summary>Searches every (visible) line endpoint within radiusPx;
        ''' world holds the closest projected endpoint, text its description.</summary>
        Private Function FindNearestLineEndpoint(ByVal doc As netDxf.DxfDocument, ByVal screenPos As Point, ByVal radiusPx As Single, ByRef world As Vector3, ByRef text As String) As Boolean
            Dim bestDistSq As Single = radiusPx * radiusPx
            Dim found As Boolean = False
            Try
                ' Only Line entities offer snap endpoints; the ends of arcs and polylines do not
                ' snap.
                For Each line In doc.Lines
                    If Not line.Layer.IsVisible Then Continue For
                    For i As Integer = 0 To 1
                        Dim ep As netDxf.Vector3 = If(i = 0, line.StartPoint, line.EndPoint)
                        Dim worldPos As New Vector3(CSng(ep.X), CSng(ep.Y), CSng(ep.Z))
                        Dim scr As PointF
                        If Not ProjectToScreen(worldPos, scr) Then Continue For
                        Dim dx As Single = scr.X - screenPos.X
                        Dim dy As Single = scr.Y - screenPos.Y
                        Dim d As Single = dx * dx + dy * dy
                        ' With ≤, a later endpoint at the same distance wins, so a start and end
                        ' at one spot report the end.
                        If d <= bestDistSq Then
                            bestDistSq = d
                            found = True
                            world = worldPos
                            text = (If(i = 0, "line start", "line end")) & " (Layer """ & line.Layer.Name & """)  " & _
                                   FormatCoord(worldPos.X) & ", " & FormatCoord(worldPos.Y) & ", " & FormatCoord(worldPos.Z)
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
            Return found
        End Function

        ''' <summary>
        ''' Determines the live end point of the next line: self-snap to nearby
        ''' existing endpoints, otherwise free on the Z=0 construction plane.
        ''' On snap changes the host gets a new status line.
        ''' </summary>
        Private Sub UpdateDrawPoint()
            mDrawPointValid = False
            mDrawPointSnapped = False
            mDrawPointText = ""
            If mHoverInsideControl Then
                mDrawPointValid = ResolveDrawPoint(mHoverScreenPos, mDrawPoint, mDrawPointSnapped, mDrawPointText)
            End If
            ' The state key includes the snap text. Moving between endpoints announces again,
            ' while staying free does not raise StatusChanged on every frame.
            Dim state As String = If(Not mDrawPointValid, "none", If(mDrawPointSnapped, "snap:" & mDrawPointText, "free"))
            ' Setting mLastSnapStatus to Nothing elsewhere forces the next frame to announce
            ' again. The "none" state announces nothing.
            If state <> mLastSnapStatus Then
                mLastSnapStatus = state
                If mDrawPointSnapped Then
                    RaiseEvent StatusChanged("Snap to " & mDrawPointText)
                ElseIf mDrawPointValid Then
                    RaiseEvent StatusChanged(If(mDrawAnchorValid, _
                                                "Draw Line: click the end point (Esc to end the chain)", _
                                                "Draw Line: click the start point - it snaps to existing line endpoints"))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Processes a queued Draw Line click: points self-snap to existing
        ''' line endpoints.  The first click becomes the chain start, every
        ''' further click is the end of the next line created immediately in
        ''' the DXF document and becomes the start of the next (chain).  Every
        ''' landed click is also published via PointPicked so the host turns it
        ''' into a CAM record.
        ''' </summary>
        Private Sub ProcessPendingDrawClick()
            If Not mHasPendingDrawClick Then Exit Sub
            mHasPendingDrawClick = False
            Dim p As Vector3, snapped As Boolean, txt As String = ""
            If Not ResolveDrawPoint(mPendingDrawClickPos, p, snapped, txt) Then Exit Sub
            ' Published before the duplicate-point check, so the host also receives a click on the
            ' current start point.
            RaiseEvent PointPicked(p.X, p.Y, p.Z, snapped)
            Dim coords As String = FormatCoord(p.X) & ", " & FormatCoord(p.Y) & (If(snapped, "  (snapped to " & txt & ")", ""))
            mLastSnapStatus = Nothing   ' status updates again after the click
            If Not mDrawAnchorValid Then
                mDrawAnchor = p
                mDrawAnchorValid = True
                RaiseEvent StatusChanged("Line start: " & coords & " - click the end point (Esc to cancel)")
            Else
                ' Zero-length segments, within 1e-6, are refused, and the anchor stays.
                If (p - mDrawAnchor).Length < 0.000001F Then
                    RaiseEvent StatusChanged("Draw Line: that is the start point - click somewhere else")
                ElseIf AddLine(mDrawAnchor, p) Then
                    mDrawAnchor = p
                End If
            End If
        End Sub

        ''' <summary>
        ''' Creates the line just drawn in the DXF document right away (on the
        ''' host's active layer), records it for undo (Ctrl+Z removes it again)
        ''' and publishes EntitiesChanged so the host shows where it landed.
        ''' Returns True on success.
        ''' </summary>
        Private Function AddLine(ByVal a As Vector3, ByVal b As Vector3) As Boolean
            Dim doc = mGetDoc()
            If doc Is Nothing Then Return False
            Try
                Dim layer As netDxf.Tables.Layer = Nothing
                ' Without a provider, or when the provider returns Nothing, the line keeps the
                ' layer it was constructed with.
                If mActiveLayerProvider IsNot Nothing Then layer = mActiveLayerProvider()
                Dim line As New netDxf.Entities.Line(New netDxf.Vector3(a.X, a.Y, a.Z), New netDxf.Vector3(b.X, b.Y, b.Z))
                If layer IsNot Nothing Then line.Layer = layer
                doc.AddEntity(line)
                Dim st As New List(Of netDxf.Entities.IEntityObject)
                st.Add(line)
                ' Recorded as an addition: Ctrl+Z removes this line and Ctrl+Y adds it again.
                PushUndo(New UndoStep(st, wasAdded:=True))
                Dim changed As New HashSet(Of String)
                changed.Add(line.Layer.Name)
                RaiseEvent StatusChanged("Line added on layer """ & line.Layer.Name & """: " & _
                                         FormatCoord(a.X) & ", " & FormatCoord(a.Y) & _
                                         "  to  " & FormatCoord(b.X) & ", " & FormatCoord(b.Y) & _
                                         " - click the next point (Esc to end, Ctrl+Z to undo)")
                RaiseEvent EntitiesChanged(changed)
                RaiseState()
                mGL.Invalidate()
                Return True
            Catch ex As Exception
                RaiseEvent StatusChanged("Could not add the line: " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Draws the rubber band of the Draw Line tool - from the pending start
        ''' point to the live end point (projected each frame) with a marker at
        ''' the start point in screen-constant marker size.
        ''' </summary>
        Private Sub DrawRubberBand()
            If mActiveTool <> SelectionTool.DrawLine OrElse Not mDrawAnchorValid Then Exit Sub
            GL.Disable(EnableCap.Lighting)
            ' The start dot is drawn even when the cursor point is invalid.
            DrawMarkerDot(mDrawAnchor, MarkerColorOrDefault(StartMarkerColor, Color.Lime), CurrentMarkerSize())   ' start point
            If Not mDrawPointValid Then Exit Sub
            Dim pts() As Vector3 = {mDrawAnchor, mDrawPoint}
            Dim w As Single = mBaseLineWidth()
            DrawHighlightPath(pts, w + 2, Color.Black)
            DrawHighlightPath(pts, w + 1, Color.Orange)
        End Sub

        ''' <summary>Draws the snap indicator: a dot in the configured snap
        ''' colour on a live snapped endpoint.</summary>
        Private Sub DrawSnapMarker()
            If mActiveTool <> SelectionTool.DrawLine OrElse Not mDrawPointValid OrElse Not mDrawPointSnapped Then Exit Sub
            ' 4 px larger than the other markers, so the snap dot shows around a start or end dot
            ' at the same spot.
            DrawMarkerDot(mDrawPoint, MarkerColorOrDefault(SnapMarkerColor, Color.Orange), CurrentMarkerSize() + 4)   ' snap indicator
        End Sub

#End Region

#Region "DXF hit-testing (projected through the live camera)"

        ''' <summary>
        ''' Both radii are in screen pixels, independent of zoom.
        ''' </summary>
        Private Const SNAP_RADIUS_PX As Single = 12.0F  ' Draw Line endpoint magnet (snap range)
        Private Const PICK_RADIUS_PX As Single = 8.0F   ' entity pick range

        ''' <summary>
        ''' The returned PickResult is never Nothing; Found stays False when nothing lies within
        ''' pickRadiusPx. bestDistSq is shared by reference across the four searches, so each one
        ''' overwrites only with a hit at least as close. Because every comparison uses ≤, a tie
        ''' goes to the later search: polylines over arcs over circles over lines.
        ''' </summary>
        Private Function FindNearestDxfEntity(ByVal doc As netDxf.DxfDocument, ByVal screenPos As Point, ByVal pickRadiusPx As Single) As PickResult
            Dim result As New PickResult
            ' Starting from the squared radius (8 px gives 64) makes the radius the acceptance
            ' limit without taking a square root.
            Dim bestDistSq As Single = pickRadiusPx * pickRadiusPx
            SearchDXFLines(doc, screenPos, bestDistSq, result)
            SearchDXFCircles(doc, screenPos, bestDistSq, result)
            SearchDXFArcs(doc, screenPos, bestDistSq, result)
            SearchDXFPolylines(doc, screenPos, bestDistSq, result)
            Return result
        End Function

        ''' <summary>
        ''' Returns the squared screen distance from p to segment ab; t returns the clamped
        ''' parameter of the closest point, 0 at a and 1 at b. For a (0,0), b (10,0) and p (5,3), t
        ''' is 0.5 and the result is 9. A zero-length segment measures to a.
        ''' </summary>
        Private Function DistPointToSegmentSq(ByVal p As PointF, ByVal a As PointF, ByVal b As PointF, ByRef t As Single) As Single
            Dim dx As Single = b.X - a.X
            Dim dy As Single = b.Y - a.Y
            Dim lenSq As Single = dx * dx + dy * dy
            If lenSq = 0 Then
                t = 0
            Else
                t = ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / lenSq
                t = Math.Max(0.0F, Math.Min(1.0F, t))
            End If
            Dim projX As Single = a.X + t * dx
            Dim projY As Single = a.Y + t * dy
            Dim ddx As Single = p.X - projX
            Dim ddy As Single = p.Y - projY
            Return ddx * ddx + ddy * ddy
        End Function

        Private Sub SearchDXFLines(ByVal doc As netDxf.DxfDocument, ByVal screenPos As Point, ByRef bestDistSq As Single, ByVal result As PickResult)
            Try
                Dim pMouse As New PointF(screenPos.X, screenPos.Y)
                For Each line In doc.Lines
                    If Not line.Layer.IsVisible Then Continue For
                    Dim worldStart As New Vector3(CSng(line.StartPoint.X), CSng(line.StartPoint.Y), CSng(line.StartPoint.Z))
                    Dim worldEnd As New Vector3(CSng(line.EndPoint.X), CSng(line.EndPoint.Y), CSng(line.EndPoint.Z))
                    Dim scrStart As PointF, scrEnd As PointF
                    If Not (ProjectToScreen(worldStart, scrStart) AndAlso ProjectToScreen(worldEnd, scrEnd)) Then Continue For
                    Dim t As Single = 0
                    Dim d As Single = DistPointToSegmentSq(pMouse, scrStart, scrEnd, t)
                    If d <= bestDistSq Then
                        bestDistSq = d
                        result.Found = True
                        result.ResultText = "DXF Line (Layer """ & line.Layer.Name & """): " & _
                                            "Start(" & FormatCoord(worldStart.X) & ", " & FormatCoord(worldStart.Y) & ", " & FormatCoord(worldStart.Z) & ")  " & _
                                            "End(" & FormatCoord(worldEnd.X) & ", " & FormatCoord(worldEnd.Y) & ", " & FormatCoord(worldEnd.Z) & ")"
                        ' t is measured on the screen segment. Applied to the world ends it is
                        ' exact in an orthographic view and approximate under perspective.
                        result.HighlightPos = Lerp(worldStart, worldEnd, t)
                        result.Path = New Vector3() {worldStart, worldEnd}
                        result.HasStartEnd = True
                        result.StartPos = worldStart
                        result.EndPos = worldEnd
                        result.HasCenter = False
                        result.Entity = line
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        Private Sub SearchDXFCircles(ByVal doc As netDxf.DxfDocument, ByVal screenPos As Point, ByRef bestDistSq As Single, ByVal result As PickResult)

            Try
                For Each circle In doc.Circles
                    If Not circle.Layer.IsVisible Then Continue For
                    Dim cx As Single = CSng(circle.Center.X), cy As Single = CSng(circle.Center.Y), cz As Single = CSng(circle.Center.Z)
                    Dim r As Single = CSng(circle.Radius)
                    Dim label As String = "DXF Circle (Layer """ & circle.Layer.Name & """): " & _
                                          "Center(" & FormatCoord(cx) & ", " & FormatCoord(cy) & ", " & FormatCoord(cz) & ")  Radius=" & FormatCoord(r)
                    HitTestArcOutline(cx, cy, cz, r, 0, 360, screenPos, bestDistSq, label, circle, result)
                Next
            Catch ex As Exception
            End Try
        End Sub

        Private Sub SearchDXFArcs(ByVal doc As netDxf.DxfDocument, ByVal screenPos As Point, ByRef bestDistSq As Single, ByVal result As PickResult)
            Try
                For Each arc In doc.Arcs
                    If Not arc.Layer.IsVisible Then Continue For
                    Dim cx As Single = CSng(arc.Center.X), cy As Single = CSng(arc.Center.Y), cz As Single = CSng(arc.Center.Z)
                    Dim r As Single = CSng(arc.Radius)
                    Dim startDeg As Single = CSng(arc.StartAngle)
                    ' DXF arcs run counter-clockwise from StartAngle to EndAngle, wrapping across
                    ' 0° as DxfArcSweepDeg shows.
                    Dim sweepDeg As Single = DxfArcSweepDeg(startDeg, CSng(arc.EndAngle))
                    Dim label As String = "DXF Arc (Layer """ & arc.Layer.Name & """): " & _
                                          "Center(" & FormatCoord(cx) & ", " & FormatCoord(cy) & ", " & FormatCoord(cz) & ")  Radius=" & FormatCoord(r)
                    HitTestArcOutline(cx, cy, cz, r, startDeg, sweepDeg, screenPos, bestDistSq, label, arc, result)
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Hit-tests a polyline by segment distance through all tessellated
        ''' points (closed polylines via PoligonalVertexes, open ones via
        ''' TessellateOpenPolyline) and stores the full polyline run in Path
        ''' for the persistent highlight.
        ''' </summary>
        Private Sub SearchDXFPolylines(ByVal doc As netDxf.DxfDocument, ByVal screenPos As Point, ByRef bestDistSq As Single, ByVal result As PickResult)
            Try
                Dim pMouse As New PointF(screenPos.X, screenPos.Y)
                For Each entity In doc.Polylines
                    ' Each polyline has its own Try. One that fails to read or tessellate is
                    ' skipped without ending the scan, and bestDistSq keeps any closer hit found
                    ' so far.
                    Try
                        Dim poly As netDxf.Entities.Polyline
                        If TypeOf entity Is netDxf.Entities.LightWeightPolyline Then
                            ' Lightweight polylines are converted so one tessellation path serves
                            ' both kinds.
                            poly = DirectCast(entity, netDxf.Entities.LightWeightPolyline).ToPolyline()
                        Else
                            poly = DirectCast(entity, netDxf.Entities.Polyline)
                        End If
                        If Not poly.Layer.IsVisible Then Continue For
                        If poly.Vertexes.Count = 0 Then Continue For

                        Dim in2D As List(Of netDxf.Vector2)
                        If poly.IsClosed Then
                            ' 20 points per bulged segment and 0.0002 weld and bulge thresholds.
                            ' BuildEntityPath uses the same values, so the highlight follows the
                            ' outline that was hit.
                            in2D = poly.PoligonalVertexes(20, 0.0002, 0.0002)
                        Else
                            in2D = TessellateOpenPolyline(poly, 20, 0.0002, 0.0002)
                        End If
                        If in2D.Count = 0 Then Continue For

                        Dim world3 As New List(Of Vector3)
                        For Each v In in2D
                            ' Polyline points are placed at Z = 0.
                            world3.Add(New Vector3(CSng(v.X), CSng(v.Y), 0))
                        Next
                        If poly.IsClosed Then world3.Add(world3(0)) 'Ring back to the first point like a drawn closed outline

                        Dim label As String = "DXF Polyline (Layer """ & poly.Layer.Name & """): " & world3.Count & " vertexes"
                        Dim scrPrev As PointF
                        ' havePrev records whether the previous point projected; a segment is
                        ' measured only when both of its ends did.
                        Dim havePrev As Boolean = ProjectToScreen(world3(0), scrPrev)

                        For v As Integer = 1 To world3.Count - 1
                            Dim scrV As PointF
                            Dim hasV As Boolean = ProjectToScreen(world3(v), scrV)
                            If havePrev AndAlso hasV Then
                                Dim t As Single = 0
                                Dim d As Single = DistPointToSegmentSq(pMouse, scrPrev, scrV, t)
                                If d <= bestDistSq Then
                                    bestDistSq = d
                                    result.Found = True
                                    result.ResultText = label
                                    result.HighlightPos = Lerp(world3(v - 1), world3(v), t)
                                    result.Path = world3.ToArray()
                                    result.HasStartEnd = Not poly.IsClosed
                                    If Not poly.IsClosed Then
                                        result.StartPos = world3(0)
                                        result.EndPos = world3(world3.Count - 1)
                                    End If
                                    result.HasCenter = False
                                    ' The enumerated document entity is stored, not the converted
                                    ' poly, so Contains checks and RemoveEntity act on the object
                                    ' the document holds.
                                    result.Entity = entity
                                End If
                            End If
                            havePrev = hasV
                            scrPrev = scrV
                        Next
                    Catch ex As Exception
                        'suppress the exceptions on any polyline read errors
                    End Try
                Next
            Catch ex As Exception
                'suppress the exceptions
            End Try
        End Sub

        ''' <summary>
        ''' The dxf open polylines are transformed into a list of small straight segments,
        ''' to draw and to do the intersection with mouse position.
        ''' </summary>
        Public Shared Function TessellateOpenPolyline(ByVal poly As netDxf.Entities.Polyline, ByVal bulgePrecision As Integer, ByVal weldThreshold As Double, ByVal bulgeThreshold As Double) As List(Of netDxf.Vector2)
            Dim result As New List(Of netDxf.Vector2)
            Dim vertexList As List(Of netDxf.Entities.PolylineVertex) = poly.Vertexes
            Dim vertexes As Integer = vertexList.Count
            If vertexes = 0 Then Return result

            ' Only segments from vertex i to i + 1 are produced, with no closing segment back to
            ' the first vertex. Callers in this class send closed polylines through
            ' PoligonalVertexes instead.
            For index As Integer = 0 To vertexes - 2
                Dim vertex1 As netDxf.Entities.PolylineVertex = vertexList(index)
                Dim bulge As Double = vertex1.Bulge
                Dim point1 As New netDxf.Vector2(vertex1.Location.X, vertex1.Location.Y)
                Dim point2 As New netDxf.Vector2(vertexList(index + 1).Location.X, vertexList(index + 1).Location.Y)

                ' A segment whose ends coincide within weldThreshold contributes no points.
                If point1.Equals(point2, weldThreshold) Then Continue For

                ' Straight segments, or any segment when bulgePrecision is 0, add both ends.
                ' Consecutive straight segments therefore repeat their shared vertex in the
                ' output.
                If netDxf.MathHelper.IsZero(bulge) OrElse bulgePrecision = 0 Then 'Don´t tessellate a straight line segment
                    result.Add(point1)
                    result.Add(point2)
                    Continue For
                End If

                Dim chord As Double = netDxf.Vector2.Distance(point1, point2)
                ' A chord shorter than bulgeThreshold stays straight. Only point1 is added here,
                ' and point2 follows from the next segment or the final vertex.
                If chord < bulgeThreshold Then 'distances below the bulge threshold are not bulged
                    result.Add(point1)
                    Continue For
                End If


                'bulge segments / note, bulge is positive for counter-clockwise arcs, negative for clockwise arcs.
                Dim radius As Double = chord / 2 * Math.Abs(bulge)
                ' With radius holding chord/2·|bulge|, the arc's sagitta s, this is (h² + s²)/(2s)
                ' with h = chord/2, which is the radius of the arc's circle. For example, chord 2
                ' and bulge 1 give s = 1 and (1 + 1)/2 = 1, a half circle of radius 1.
                Dim apothem As Double = (chord / 2 * (chord / 2) + radius * radius) / (2 * radius)
                ' The bulge is the tangent of a quarter of the included angle. Bulge 1 gives
                ' 4·atan(1) = π, a half circle; bulge 0.5 gives about 1.85 rad.
                Dim includedAngle As Double = 4 * Math.Atan(Math.Abs(bulge))
                ' This is the base angle of the isosceles triangle point1-centre-point2, between
                ' the chord and the line from point1 to the centre. For a half circle it is 0, so
                ' the centre lies on the chord.
                Dim startAngle As Double = (Math.PI - includedAngle) / 2
                ' The chord direction angle (point1 to point2) is turned by the base angle to the
                ' side chosen by the bulge sign. The centre is then apothem away from point1 in
                ' that direction.
                Dim endAngle As Double = netDxf.Vector2.Angle(point2 - point1) + Math.Sign(bulge) * startAngle
                Dim center As New netDxf.Vector2(point1.X + apothem * Math.Cos(endAngle), point1.Y + apothem * Math.Sin(endAngle))

                Dim startUcs As netDxf.Vector2 = point1 - center
                ' The step splits the arc into bulgePrecision + 1 equal parts with bulgePrecision
                ' interior points; with 20 and a half circle each step is π/21. The sign makes
                ' negative bulges rotate clockwise.
                Dim increment As Double = Math.Sign(bulge) * includedAngle / (bulgePrecision + 1)
                Dim pc As netDxf.Vector2
                result.Add(point1)
                For j As Integer = 1 To bulgePrecision
                    pc = New netDxf.Vector2
                    ' Rotates the start vector (point1 − centre) by j·increment about the centre.
                    pc.X = center.X + Math.Cos(j * increment) * startUcs.X - Math.Sin(j * increment) * startUcs.Y
                    pc.Y = center.Y + Math.Sin(j * increment) * startUcs.X + Math.Cos(j * increment) * startUcs.Y
                    ' An interior point that falls on point2 within weldThreshold is dropped.
                    ' point2 itself is added as point1 of the next segment or as the final vertex
                    ' below.
                    If pc.Equals(point2, weldThreshold) Then Continue For
                    result.Add(pc)
                Next
            Next

            ' The last vertex is appended once, at the end. A polyline with a single vertex
            ' therefore yields just that point, because the loop above does not run.
            Dim vertex As netDxf.Entities.PolylineVertex = vertexList(vertexes - 1)
            result.Add(New netDxf.Vector2(vertex.Location.X, vertex.Location.Y))

            Return result
        End Function

        Private Sub HitTestArcOutline(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, ByVal radius As Single, ByVal startAngleDeg As Single, ByVal sweepDeg As Single, ByVal screenPos As Point, ByRef bestDistSq As Single, ByVal label As String, ByVal entity As netDxf.Entities.IEntityObject, ByVal result As PickResult)
            'Loops through all 72 segments: the closest segment is searched for (projection test plus the distance
            'between the mouse and the arc segment), then, once per entity, Path is filled with the tessellated arc polyline and HasStartEnd is
            'set for the DXF arcs.
            Dim startRad As Single = startAngleDeg * CSng(Math.PI) / 180.0F
            ' The sweep is split into 72 equal steps: a full circle is tested in 5° chords, a 90°
            ' arc in 1.25° chords.
            Dim stepRad As Single = sweepDeg * CSng(Math.PI) / 180.0F / 72.0F
            Dim foundHere As Boolean = False

            Dim pMouse As New PointF(screenPos.X, screenPos.Y)

            '1st Projection on screen
            Dim worldPrev As New Vector3(cx + radius * CSng(Math.Cos(startRad)), cy + radius * CSng(Math.Sin(startRad)), cz)
            Dim scrPrev As PointF
            Dim projectedRPrev As Boolean = ProjectToScreen(worldPrev, scrPrev)

            For seg As Integer = 1 To 72

                Dim angle As Single = startRad + seg * stepRad
                Dim worldNow As New Vector3(cx + radius * CSng(Math.Cos(angle)), cy + radius * CSng(Math.Sin(angle)), cz)
                Dim scrNow As PointF
                Dim projectedRNow As Boolean = ProjectToScreen(worldNow, scrNow)

                ' A chord is measured only when both of its ends projected.
                If projectedRPrev AndAlso projectedRNow Then
                    Dim t As Single = 0
                    Dim d As Single = DistPointToSegmentSq(pMouse, scrPrev, scrNow, t)
                    If d <= bestDistSq Then
                        bestDistSq = d
                        result.Found = True
                        result.ResultText = label
                        result.HighlightPos = Lerp(worldPrev, worldNow, t)
                        foundHere = True
                    End If
                End If

                worldPrev = worldNow
                scrPrev = scrNow
                projectedRPrev = projectedRNow
            Next

            ' Path, markers and Entity are filled only when this entity improved the best
            ' distance, so an earlier closer hit stays as it is.
            If foundHere Then
                Dim path() As Vector3 = BuildArcPath(cx, cy, cz, radius, startAngleDeg, sweepDeg)
                result.Path = path
                ' A sweep under 359.9° counts as an open arc and gets end and centre markers.
                ' Circles pass 360 and get neither.
                Dim hasStartEnd As Boolean = sweepDeg < 359.9F
                result.HasStartEnd = hasStartEnd
                If hasStartEnd Then
                    result.StartPos = path(0)
                    result.EndPos = path(path.Length - 1)
                End If
                ' The centre marker is shown for open arcs only.
                result.HasCenter = hasStartEnd
                If hasStartEnd Then result.CenterPos = New Vector3(cx, cy, cz)
                result.Entity = entity
            End If
        End Sub

        Private Shared Function BuildArcPath(ByVal cx As Single, ByVal cy As Single, ByVal cz As Single, ByVal radius As Single, ByVal startAngleDeg As Single, ByVal sweepDeg As Single) As Vector3()
            'Tessellates the arc into points, about one per degree.
            Dim segs As Integer = Math.Max(8, CInt(Math.Ceiling(sweepDeg)))
            Dim startRad As Double = startAngleDeg * Math.PI / 180.0
            Dim stepRad As Double = sweepDeg * Math.PI / 180.0 / segs
            Dim path(segs) As Vector3
            For seg As Integer = 0 To segs
                Dim angle As Double = startRad + seg * stepRad
                path(seg) = New Vector3(cx + radius * CSng(Math.Cos(angle)), cy + radius * CSng(Math.Sin(angle)), cz)
            Next
            Return path
        End Function

        ''' <summary>Normalizes a DXF start/end angle pair into a positive CCW sweep (0..360), given in degrees.</summary>
        Private Shared Function DxfArcSweepDeg(ByVal startDeg As Single, ByVal endDeg As Single) As Single
            ' Start 350 and end 10 give −340 + 360 = 20; equal angles give 360, a full turn. A
            ' single +360 assumes both angles lie within the same turn.
            Dim sweep As Single = endDeg - startDeg
            If sweep <= 0 Then sweep += 360.0F
            Return sweep
        End Function

        Private Function Lerp(ByVal a As Vector3, ByVal b As Vector3, ByVal t As Single) As Vector3
            Return New Vector3(a.X + (b.X - a.X) * t, a.Y + (b.Y - a.Y) * t, a.Z + (b.Z - a.Z) * t)
        End Function

        Private Function FormatCoord(ByVal v As Single) As String
            ' Four decimals in the current culture: 1.23456 becomes 1.2346, or 1,2346 where the
            ' comma is the decimal separator.
            Return String.Format("{0:F4}", CDbl(v))
        End Function

        ''' <summary>
        ''' Projects a world point onto the screen using the live modelview and projection
        ''' matrices and the viewport captured at the current frame.
        ''' </summary>
        Private Function ProjectToScreen(ByVal worldPos As Vector3, ByRef screenPos As PointF) As Boolean
            Dim modelMat(15) As Double
            Dim projMat(15) As Double
            Dim vp(3) As Integer
            ' These are three GL queries per projected point. Every caller in this class runs
            ' inside OnPaintFrame, where the context and camera matrices are current.
            GL.GetDouble(GetPName.ModelviewMatrix, modelMat)
            GL.GetDouble(GetPName.ProjectionMatrix, projMat)
            GL.GetInteger(GetPName.Viewport, vp)

            Dim v As New Vector4(worldPos.X, worldPos.Y, worldPos.Z, 1.0F)
            Dim a As Vector4 = MultiplyMatrixVector(modelMat, v)
            Dim clip As Vector4 = MultiplyMatrixVector(projMat, a)
            ' Only W = 0 is rejected; a point with negative W still produces a screen position.
            If clip.W = 0 Then
                screenPos = PointF.Empty
                Return False
            End If
            Dim ndcX As Single = clip.X / clip.W
            Dim ndcY As Single = clip.Y / clip.W
            Dim sx As Single = ((ndcX + 1.0F) / 2.0F) * vp(2) + vp(0)
            ' GL viewports count Y from the bottom and WinForms from the top, hence the flip. With
            ' viewport (0, 0, 800, 600), ndc (0, 1) maps to pixel (400, 0).
            Dim sy As Single = (1.0F - ((ndcY + 1.0F) / 2.0F)) * vp(3) + vp(1)
            screenPos = New PointF(sx, sy)
            Return True
        End Function

        Private Function MultiplyMatrixVector(ByVal m() As Double, ByVal v As Vector4) As Vector4
            Dim res As New Vector4
            ' OpenGL column-major layout: m(c·4 + r) is row r, column c, so m(12) to m(14) carry
            ' the translation.
            res.X = m(0) * v.X + m(4) * v.Y + m(8) * v.Z + m(12) * v.W
            res.Y = m(1) * v.X + m(5) * v.Y + m(9) * v.Z + m(13) * v.W
            res.Z = m(2) * v.X + m(6) * v.Y + m(10) * v.Z + m(14) * v.W
            res.W = m(3) * v.X + m(7) * v.Y + m(11) * v.Z + m(15) * v.W
            Return res
        End Function

#End Region

#Region "Drawing (called from OnPaintFrame)"

        Private Sub DrawEntityHighlight(ByVal result As PickResult, ByVal color As Color, ByVal haloLineWidth As Single, ByVal colorLineWidth As Single)
            ' Nothing is drawn when Found is False.
            If result Is Nothing OrElse Not result.Found Then Exit Sub
            GL.Disable(EnableCap.Lighting)
            Dim s As Single = CurrentMarkerSize()
            If result.Path IsNot Nothing Then
                ' black contrast halo under the highlight colour
                Dim w As Single = mBaseLineWidth()
                DrawHighlightPath(result.Path, w + haloLineWidth, Color.Black)
                DrawHighlightPath(result.Path, w + colorLineWidth, color)
            Else
                ' no outline - mark the hit position only
                DrawMarkerDot(result.HighlightPos, Color.Magenta, s)
            End If
            If result.HasStartEnd Then
                DrawMarkerDot(result.StartPos, MarkerColorOrDefault(StartMarkerColor, Color.Lime), s)
                DrawMarkerDot(result.EndPos, MarkerColorOrDefault(EndMarkerColor, Color.Red), s)
            End If
            If result.HasCenter Then
                DrawMarkerDot(result.CenterPos, MarkerColorOrDefault(CenterMarkerColor, Color.DeepSkyBlue), s)
            End If
        End Sub

        Private Sub DrawHighlightPath(ByVal path() As Vector3, ByVal width As Single, ByVal color As Color)
            ' path=outline points
            ' width=line width of the highlight
            ' color=highlight colour
            GL.LineWidth(width)
            GL.Color3(color)
            ' LineStrip joins consecutive points, so a closed outline must repeat its first point,
            ' as BuildEntityPath and the polyline search do.
            GL.Begin(PrimitiveType.LineStrip)
            For Each p In path
                GL.Vertex3(p.X, p.Y, p.Z)
            Next
            GL.End()

        End Sub

        ''' <summary>Draws a filled dot with an outline, centered at an endpoint/center/
        ''' snap of an observed entity, with an explicitly configured diameter.</summary>
        Private Sub DrawMarkerDot(ByVal pos As Vector3, ByVal color As Color, ByVal diameterPx As Single)
            Dim scr As PointF
            ' Markers are sized in screen pixels, so their size does not change with zoom.
            If Not ProjectToScreen(pos, scr) Then Exit Sub
            DrawScreenDot(scr, Color.Black, diameterPx + 3) 'outline/halo follows the dot size
            DrawScreenDot(scr, color, diameterPx)
        End Sub

        Private Sub DrawScreenDot(ByVal center As PointF, ByVal color As Color, ByVal diameterPx As Single)
            Dim radius As Single = diameterPx / 2.0F
            GL.MatrixMode(MatrixMode.Projection)
            GL.PushMatrix()
            GL.LoadIdentity()
            ' Pixel ortho with the origin at the top left, matching the WinForms coordinates that
            ' ProjectToScreen returns.
            GL.Ortho(0, mGL.Width, mGL.Height, 0, -1, 1)
            GL.MatrixMode(MatrixMode.Modelview)
            GL.PushMatrix()
            GL.LoadIdentity()
            ' Depth test is off so the dot is drawn over any geometry in front of it.
            GL.Disable(EnableCap.DepthTest)
            GL.Disable(EnableCap.Lighting)
            GL.Disable(EnableCap.PolygonSmooth)
            GL.Color3(color)
            GL.Begin(PrimitiveType.TriangleFan)
            GL.Vertex2(center.X, center.Y)
            ' 25 rim vertexes make 24 slices; i = 24 repeats i = 0 and closes the fan.
            For i As Integer = 0 To 24
                Dim angle As Double = (2 * Math.PI * i) / 24
                GL.Vertex2(center.X + radius * CSng(Math.Cos(angle)), center.Y + radius * CSng(Math.Sin(angle)))
            Next
            GL.End()
            ' Afterwards PolygonSmooth and DepthTest are enabled, whatever their state was before;
            ' lighting stays off.
            GL.Enable(EnableCap.PolygonSmooth)
            GL.Enable(EnableCap.DepthTest)
            ' Both matrices are restored so that later drawing uses the camera again.
            GL.MatrixMode(MatrixMode.Projection)
            GL.PopMatrix()
            GL.MatrixMode(MatrixMode.Modelview)
            GL.PopMatrix()
        End Sub

        ''' <summary>
        ''' Builds the world-space outline of a DXF entity (line, circle, arc
        ''' or polyline); Nothing for other entity types.
        ''' </summary>
        Private Function BuildEntityPath(ByVal entity As netDxf.Entities.IEntityObject) As Vector3()

            If TypeOf entity Is netDxf.Entities.Line Then
                Dim line = DirectCast(entity, netDxf.Entities.Line)
                Return New Vector3() {New Vector3(CSng(line.StartPoint.X), CSng(line.StartPoint.Y), CSng(line.StartPoint.Z)), _
                                      New Vector3(CSng(line.EndPoint.X), CSng(line.EndPoint.Y), CSng(line.EndPoint.Z))}
            ElseIf TypeOf entity Is netDxf.Entities.Circle Then
                Dim c = DirectCast(entity, netDxf.Entities.Circle)
                ' A circle becomes a 360° arc of 360 segments, whose last point returns to the
                ' first.
                Return BuildArcPath(CSng(c.Center.X), CSng(c.Center.Y), CSng(c.Center.Z), CSng(c.Radius), 0, 360)
            ElseIf TypeOf entity Is netDxf.Entities.Arc Then
                Dim a = DirectCast(entity, netDxf.Entities.Arc)
                Dim arcStart As Single = CSng(a.StartAngle)
                Return BuildArcPath(CSng(a.Center.X), CSng(a.Center.Y), CSng(a.Center.Z), CSng(a.Radius), arcStart, DxfArcSweepDeg(arcStart, CSng(a.EndAngle)))
            ElseIf TypeOf entity Is netDxf.Entities.IPolyline Then
                Dim poly As netDxf.Entities.Polyline
                If TypeOf entity Is netDxf.Entities.LightWeightPolyline Then
                    poly = DirectCast(entity, netDxf.Entities.LightWeightPolyline).ToPolyline()
                Else
                    poly = DirectCast(entity, netDxf.Entities.Polyline)
                End If
                ' No vertexes gives Nothing, which callers skip; an empty tessellation gives an
                ' empty array.
                If poly.Vertexes.Count = 0 Then Return Nothing
                Dim in2D As List(Of netDxf.Vector2)
                If poly.IsClosed Then
                    in2D = poly.PoligonalVertexes(20, 0.0002, 0.0002)
                Else
                    in2D = TessellateOpenPolyline(poly, 20, 0.0002, 0.0002)
                End If
                Dim world3 As New List(Of Vector3)
                For Each v In in2D
                    world3.Add(New Vector3(CSng(v.X), CSng(v.Y), 0))
                Next
                If poly.IsClosed AndAlso world3.Count > 0 Then world3.Add(world3(0))
                Return world3.ToArray()
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Projects a screen point back onto the construction plane Z=targetZ by
        ''' unprojecting it through the inverse MVP matrix: the reverse of the
        ''' projection ProjectToScreen does.
        ''' </summary>
        Private Function UnprojectToZPlane(ByVal screenPos As Point, ByVal targetZ As Single, ByRef worldPos As Vector3) As Boolean
            ' Reset first, so every False return leaves worldPos at the origin.
            worldPos = New Vector3(0, 0, 0)
            Dim modelMat(15) As Double
            Dim projMat(15) As Double
            Dim vp(3) As Integer
            ' The matrices come from the current GL context, so this works only inside the render
            ' callback while the scene camera is loaded. For that reason the mouse handlers only
            ' queue positions, and the work runs in OnPaintFrame.
            GL.GetDouble(GetPName.ModelviewMatrix, modelMat)
            GL.GetDouble(GetPName.ProjectionMatrix, projMat)
            GL.GetInteger(GetPName.Viewport, vp)

            Dim mp = New Double(15) {}
            MultiplyMatrixMatrix(projMat, modelMat, mp)
            Dim invMp = New Double(15) {}
            If Not InvertMatrix4(mp, invMp) Then Return False

            ' Converts the screen position to normalized device coordinates with Y flipped, the
            ' inverse of ProjectToScreen. With viewport (0, 0, 800, 600), pixel (400, 150) gives
            ' ndc (0, 0.5).
            Dim ndcX As Double = CDbl(screenPos.X - vp(0)) / vp(2) * 2.0 - 1.0
            Dim ndcY As Double = (1.0 - CDbl(screenPos.Y - vp(1)) / vp(3)) * 2.0 - 1.0

            ' These are the points under the cursor on the near (ndc z −1) and far (ndc z +1)
            ' planes. The ray between them is intersected with Z = targetZ.
            Dim nearPoint As Vector4 = MultiplyMatrixVector(invMp, New Vector4(CSng(ndcX), CSng(ndcY), -1.0F, 1.0F))
            Dim farPoint As Vector4 = MultiplyMatrixVector(invMp, New Vector4(CSng(ndcX), CSng(ndcY), 1.0F, 1.0F))
            If nearPoint.W = 0 OrElse farPoint.W = 0 Then Return False
            Dim nearW As New Vector3(nearPoint.X / nearPoint.W, nearPoint.Y / nearPoint.W, nearPoint.Z / nearPoint.W)
            Dim farW As New Vector3(farPoint.X / farPoint.W, farPoint.Y / farPoint.W, farPoint.Z / farPoint.W)
            Dim denom As Single = farW.Z - nearW.Z
            ' A ray parallel to the plane, as in a view looking edge-on at the XY plane, has no
            ' intersection and returns False.
            If Math.Abs(denom) < 0.0000001F Then Return False

            ' t is not limited to 0..1, so a plane lying outside the near/far range still yields a
            ' point.
            Dim t As Single = (targetZ - nearW.Z) / denom
            worldPos = New Vector3(nearW.X + t * (farW.X - nearW.X), nearW.Y + t * (farW.Y - nearW.Y), targetZ)
            Return True
        End Function

        Private Sub MultiplyMatrixMatrix(ByVal a() As Double, ByVal b() As Double, ByRef result() As Double)
            For col As Integer = 0 To 3
                For row As Integer = 0 To 3
                    Dim sum As Double = 0
                    For k As Integer = 0 To 3
                        ' Column-major indexing, with row r and column c at c·4 + r, so result =
                        ' a·b. The call in UnprojectToZPlane therefore yields
                        ' projection·modelview, the same order ProjectToScreen applies in two
                        ' steps.
                        sum += a(k * 4 + row) * b(col * 4 + k)
                    Next
                    result(col * 4 + row) = sum
                Next
            Next
        End Sub

        ''' <summary>Inverts a column-major 4x4 matrix (OpenGL layout) via the
        ''' cofactor expansion; returns False for a singular matrix.</summary>
        Private Function InvertMatrix4(ByVal m() As Double, ByVal invOut() As Double) As Boolean
            Dim inv(15) As Double
            inv(0) = m(5) * m(10) * m(15) - m(5) * m(11) * m(14) - m(9) * m(6) * m(15) + m(9) * m(7) * m(14) + m(13) * m(6) * m(11) - m(13) * m(7) * m(10)
            inv(4) = -m(4) * m(10) * m(15) + m(4) * m(11) * m(14) + m(8) * m(6) * m(15) - m(8) * m(7) * m(14) - m(12) * m(6) * m(11) + m(12) * m(7) * m(10)
            inv(8) = m(4) * m(9) * m(15) - m(4) * m(11) * m(13) - m(8) * m(5) * m(15) + m(8) * m(7) * m(13) + m(12) * m(5) * m(11) - m(12) * m(7) * m(9)
            inv(12) = -m(4) * m(9) * m(14) + m(4) * m(10) * m(13) + m(8) * m(5) * m(14) - m(8) * m(6) * m(13) - m(12) * m(5) * m(10) + m(12) * m(6) * m(9)
            inv(1) = -m(1) * m(10) * m(15) + m(1) * m(11) * m(14) + m(9) * m(2) * m(15) - m(9) * m(3) * m(14) - m(13) * m(2) * m(11) + m(13) * m(3) * m(10)
            inv(5) = m(0) * m(10) * m(15) - m(0) * m(11) * m(14) - m(8) * m(2) * m(15) + m(8) * m(3) * m(14) + m(12) * m(2) * m(11) - m(12) * m(3) * m(10)
            inv(9) = -m(0) * m(9) * m(15) + m(0) * m(11) * m(13) + m(8) * m(1) * m(15) - m(8) * m(3) * m(13) - m(12) * m(1) * m(11) + m(12) * m(3) * m(9)
            inv(13) = m(0) * m(9) * m(14) - m(0) * m(10) * m(13) - m(8) * m(1) * m(14) + m(8) * m(2) * m(13) + m(12) * m(1) * m(10) - m(12) * m(2) * m(9)
            inv(2) = m(1) * m(6) * m(15) - m(1) * m(7) * m(14) - m(5) * m(2) * m(15) + m(5) * m(3) * m(14) + m(13) * m(2) * m(7) - m(13) * m(3) * m(6)
            inv(6) = -m(0) * m(6) * m(15) + m(0) * m(7) * m(14) + m(4) * m(2) * m(15) - m(4) * m(3) * m(14) - m(12) * m(2) * m(7) + m(12) * m(3) * m(6)
            inv(10) = m(0) * m(5) * m(15) - m(0) * m(7) * m(13) - m(4) * m(1) * m(15) + m(4) * m(3) * m(13) + m(12) * m(1) * m(7) - m(12) * m(3) * m(5)
            inv(14) = -m(0) * m(5) * m(14) + m(0) * m(6) * m(13) + m(4) * m(1) * m(14) - m(4) * m(2) * m(13) - m(12) * m(1) * m(6) + m(12) * m(2) * m(5)
            inv(3) = -m(1) * m(6) * m(11) + m(1) * m(7) * m(10) + m(5) * m(2) * m(11) - m(5) * m(3) * m(10) - m(9) * m(2) * m(7) + m(9) * m(3) * m(6)
            inv(7) = m(0) * m(6) * m(11) - m(0) * m(7) * m(10) - m(4) * m(2) * m(11) + m(4) * m(3) * m(10) + m(8) * m(2) * m(7) - m(8) * m(3) * m(6)
            inv(11) = -m(0) * m(5) * m(11) + m(0) * m(7) * m(9) + m(4) * m(1) * m(11) - m(4) * m(3) * m(9) - m(8) * m(1) * m(7) + m(8) * m(3) * m(5)
            inv(15) = m(0) * m(5) * m(10) - m(0) * m(6) * m(9) - m(4) * m(1) * m(10) + m(4) * m(2) * m(9) + m(8) * m(1) * m(6) - m(8) * m(2) * m(5)
            ' The determinant is expanded along the first column of m, using the cofactors already
            ' stored in inv(0), inv(4), inv(8) and inv(12).
            Dim det As Double = m(0) * inv(0) + m(1) * inv(4) + m(2) * inv(8) + m(3) * inv(12)
            ' Only an exact zero determinant returns False; a nearly singular matrix is inverted
            ' as it is.
            If det = 0 Then Return False
            det = 1.0 / det
            For i As Integer = 0 To 15
                invOut(i) = inv(i) * det
            Next
            Return True
        End Function

        ''' <summary>
        ''' Draws the screen space dragged rectangle overlay.
        ''' </summary>
        Private Sub DrawDragBoxOverlay()
            If Not mBoxDragActive Then Exit Sub
            Dim x0 As Integer = Math.Min(mBoxDragStart.X, mBoxDragCurrent.X)
            Dim y0 As Integer = Math.Min(mBoxDragStart.Y, mBoxDragCurrent.Y)
            Dim x1 As Integer = Math.Max(mBoxDragStart.X, mBoxDragCurrent.X)
            Dim y1 As Integer = Math.Max(mBoxDragStart.Y, mBoxDragCurrent.Y)

            GL.MatrixMode(MatrixMode.Projection)
            GL.PushMatrix()
            GL.LoadIdentity()
            GL.Ortho(0, mGL.Width, mGL.Height, 0, -1, 1)
            GL.MatrixMode(MatrixMode.Modelview)
            GL.PushMatrix()
            GL.LoadIdentity()
            GL.Disable(EnableCap.DepthTest)
            GL.Disable(EnableCap.Lighting)
            GL.LineWidth(1.0F)
            GL.Color3(If(mActiveTool = SelectionTool.ZoomBox, Color.Yellow, Color.Cyan))
            GL.Begin(PrimitiveType.LineLoop)
            GL.Vertex2(x0, y0)
            GL.Vertex2(x1, y0)
            GL.Vertex2(x1, y1)
            GL.Vertex2(x0, y1)
            GL.End()
            GL.Enable(EnableCap.DepthTest)
            GL.MatrixMode(MatrixMode.Projection)
            GL.PopMatrix()
            GL.MatrixMode(MatrixMode.Modelview)
            GL.PopMatrix()
        End Sub

#End Region

    End Class

End Namespace
