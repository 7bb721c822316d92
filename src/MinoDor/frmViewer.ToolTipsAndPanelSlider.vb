' Adds hover tips to the viewer form's controls and toolbar items, and defines two private helpers
' for the form. AddMissingToolTips sets up the shared ToolTip, lets the designer's tips be added
' first, then adds the rest and ends with AddMenuToolTips for the ToolStrip items. PanelSlider
' animates one panel's width or height between a fixed collapsed size and a remembered full size,
' stepping it on a 10 ms timer and updating the remembered size when the user resizes the open
' panel. SettingsTreeScope runs a supplied action when disposed, so a Using block can restore
' state on exit.
Imports System.Windows.Forms
Imports CraftyViewer
Imports netDxf
Imports Plugininterface
Imports System.ServiceModel

Namespace MinoDor
Partial Public Class frmViewer
    Inherits System.Windows.Forms.Form
    Implements IFormSerialiserAliases




    'A ToolTip is just an info bubble that appears when hovering over a control
    ' Extensions to the designer-generated initialization
    Private Sub AddMissingToolTips()
        ' The ToolTip is created and timed before any tip is added. A tip stays up for 15 s and
        ' appears after 0.5 s of hovering, and moving to a neighbouring control shows its tip
        ' after 0.2 s.
        mTips = New ToolTip()
        mTips.AutoPopDelay = 15 * 1000
        mTips.InitialDelay = 500
        mTips.ReshowDelay = 200

        ' Designer-defined tips are added first, and the form-specific tips follow.
        AddDesignerToolTips()

        'after designer-generated code, add singleton tooltips
        Tip(btnEStop, "Emergency stop: presses UCCNC's E-Stop button.")
        Tip(velocityTestButton, "Run or stop sending velocity commands to UCCNC, the same as Run/Stop in the main window.")
        Tip(btnRefreshLayers, "Reload the list of layers from the DXF data.")
        Tip(btnAddLayer, "Add a new DXF layer.")
        Tip(frmview_comboxLayer, "The active layer: new DXF data is recorded on it.")
        ' Same is called with a label and the control it sits beside, here the layer combo box.
        ' The same pairing repeats below for each labelled setting.
        Same(lblActiveLayer, frmview_comboxLayer)
        Tip(btnBackgroundColor, "Background color of the 3D view. Click to choose.")
        Tip(btnSelectColor, "Color of DXF entities you have selected. Click to choose.")
        Tip(btnHoverColor, "Color of the DXF entity under the cursor, before you click it. Click to choose.")
        Tip(btnPTipColor, "Color of the probe tip marker drawn at the current position. Click to choose.")
        Tip(nudToolPct, "Height of the cone drawn at the current position.")
        Tip(nudWCSSize, "Size of the work coordinate axes (WCS) marker drawn in the view.")
        Same(lblBackgroundColor, btnBackgroundColor)
        Same(lblSelectColor, btnSelectColor)
        Same(lblHoverColor, btnHoverColor)
        Same(lblPTipColor, btnPTipColor)
        Same(lblProbeConeSize, nudToolPct)
        Same(lblWcsSize, nudWCSSize)
        Tip(nudGridSpan, "Grid span: the total width and height of the grid, centered on the origin.")
        Tip(nudGridIncrement, "Grid increment: the spacing between grid lines.")
        Tip(nudGridLineWt, "Thickness of the grid lines, in pixels.")
        Tip(btnXGridColor, "Color of the grid lines that run along X. Click to choose.")
        Tip(btnYGridColor, "Color of the grid lines that run along Y. Click to choose.")
        Same(lblGridSpan, nudGridSpan)
        Same(lblGridIncrement, nudGridIncrement)
        Same(lblGridLineWt, nudGridLineWt)
        Same(lblXGridlineColor, btnXGridColor)
        Same(lblYGridlineColor, btnYGridColor)
        Tip(nudLineWt, "Thickness of the DXF lines, in pixels.")
        Tip(cbDxfPointsShow, "Draw a dot at the end points of DXF lines.")
        Tip(btnPointColor, "Color of the dots at DXF line end points. Click to choose.")
        Tip(nudPointSize, "Size of the dots at DXF line end points, in pixels.")
        Same(lblDxfLineThickness, nudLineWt)
        Same(lblDxfPointColor, btnPointColor)
        Same(lblDxfPointSize, nudPointSize)
        Tip(nudMarkerSize, "Size of the dots that mark picked line ends, snap points and arc centers, in pixels.")
        Tip(btnMarkerStartColor, "Color of the marker on the start (first) end of a picked line. Click to choose.")
        Tip(btnMarkerEndColor, "Color of the marker on the end of a picked line. Click to choose.")
        Tip(btnMarkerCenterColor, "Color of the marker on the center of a picked arc. Click to choose.")
        Tip(btnMarkerSnapColor, "Color of the marker shown where Draw Line will snap to an existing line end. Click to choose.")
        Tip(btnPivotMarkerColor, "Color of the dot marking the pivot point while rotating the view. Click to choose.")
        Tip(nudPivotMarkerSize, "Size of the rotate-pivot dot, in pixels.")
        Same(lblMarkerSize, nudMarkerSize)
        Same(lblMarkerStartColor, btnMarkerStartColor)
        Same(lblMarkerEndColor, btnMarkerEndColor)
        Same(lblMarkerCenterColor, btnMarkerCenterColor)
        Same(lblMarkerSnapColor, btnMarkerSnapColor)
        Same(lblPivotMarkerColor, btnPivotMarkerColor)
        Same(lblPivotMarkerSize, nudPivotMarkerSize)
        Tip(gbPointCloudDisplay, "What is shown for the recorded point cloud, grid points and perimeter, and their colors and sizes.")
        Tip(gbShowPointCloudAs, "Choose whether the point cloud is drawn as connected lines (a surface) or as individual points.")
        Tip(rbSurface, "Draw the point cloud as connected lines (a surface).")
        Tip(rbPoints, "Draw the point cloud as individual points.")
        Tip(cbShowGrid, "Show the probe grid points in the view.")
        Tip(cbShowPCloud, "Show the recorded point cloud in the view.")
        Tip(cbShowPerim, "Show the recorded perimeter line in the view.")
        Tip(nudZScale, "Z scale: stretches the Z height of the point cloud and surface in the view. 1 is true scale.")
        Tip(btnGridPtColor, "Color of the probe grid points. Click to choose.")
        Tip(nudGridPtSize, "Size of the probe grid points, in pixels.")
        Tip(btnPCloudColor, "Color of the point cloud. Click to choose.")
        Tip(nudPCloudPtSize, "Size of the point cloud points, in pixels.")
        Tip(btnPerimLineColor, "Color of the perimeter line. Click to choose.")
        Tip(nudPerimLineThk, "Thickness of the perimeter line, in pixels.")
        Tip(cbPerimPtsShow, "Draw a dot at each point of the perimeter line, not just the line.")
        Tip(btnPerimPtColor, "Color of the perimeter line's end points. Click to choose.")
        Tip(nudPerimPtSize, "Size of the perimeter line's end points, in pixels.")
        Same(lblZScale, nudZScale)
        Same(lblPerimLineThickness, nudPerimLineThk)
        Same(lblPerimColor, btnPerimLineColor)
        Same(lblPointCloudSize, nudPCloudPtSize)
        Same(lblPointCloudColor, btnPCloudColor)
        Same(lblGridPointSize, nudGridPtSize)
        Same(lblGridPointColor, btnGridPtColor)
        Same(lblPerimPointSize, nudPerimPtSize)
        Same(lblPerimPointColor, btnPerimPtColor)

        ' ToolStrip items take their tips through their own ToolTipText property rather than the
        ' ToolTip component, so they are set separately at the end.
        AddMenuToolTips()
    End Sub

    Private Sub AddMenuToolTips()
        tsbOpen.ToolTipText = "Open a DXF or STL file, or clear the view."
        DXFToolStripMenuItem.ToolTipText = "Open a DXF file to view and edit."
        STLTestViewOnlyToolStripMenuItem.ToolTipText = "Open an STL model for viewing only (test)."
        ClostItemsClearViewToolStripMenuItem.ToolTipText = "Close the open files and clear the view."
        tsbDisplay.ToolTipText = "Choose what is drawn in the view: axes, grid and the probe position."
        mnuAxisindicator.ToolTipText = "Show or hide the axis / work coordinate (WCS) marker."
        mnuGrid.ToolTipText = "Show or hide the grid."
        mnuDrawPTip.ToolTipText = "Show or hide the cone at the current position."
        tsmTop.ToolTipText = "Look at the part from the top."
        tsmFront.ToolTipText = "Look at the part from the front."
        tsmRight.ToolTipText = "Look at the part from the right."
        tsmISO.ToolTipText = "Isometric view."
        mnuIsometric2.ToolTipText = "Second isometric view, from the opposite corner."
    End Sub

    ''' <summary>
    ''' Helper class which remembers a panel's size, so that it can slide
    ''' between a collapsed size and the remembered size.
    ''' </summary>
    Private Class PanelSlider

        ''' <summary>
        ''' Pixels moved per timer tick. With the 10 ms interval, a slide from 200 px to 24 px takes
        ''' 22 ticks.
        ''' </summary>
        Private Const STEP_PX As Integer = 8

        Private ReadOnly mPanel As Panel
        Private ReadOnly mVertical As Boolean
        ''' <summary>
        ''' Fixed lower bound. A size at or below it counts as closed in RememberSize and is refused
        ''' by SetFullSize.
        ''' </summary>
        Private ReadOnly mCollapsedSize As Integer
        ''' <summary>
        ''' Open size to return to. It starts as the panel's size at construction, so the panel
        ''' should be open when the slider is created.
        ''' </summary>
        Private mFullSize As Integer
        ''' <summary>
        ''' Size the timer is heading for. Each time it is assigned, it is set to mFullSize or
        ''' mCollapsedSize.
        ''' </summary>
        Private mTargetSize As Integer
        ''' <summary>
        ''' WithEvents lets mTimer_Tick handle Tick through its Handles clause. A Forms timer raises
        ''' Tick on the UI thread, so the panel can be resized there directly.
        ''' </summary>
        Private WithEvents mTimer As New Timer() With {.Interval = 10}

        Public Sub New(panel As Panel, vertical As Boolean, collapsedSize As Integer)
            mPanel = panel
            mVertical = vertical
            mCollapsedSize = collapsedSize
            mFullSize = CurrentSize()
            mTargetSize = mFullSize
        End Sub

        ''' <summary>
        ''' mVertical picks the axis: Height when True, Width otherwise. SetSize uses the same
        ''' choice.
        ''' </summary>
        Private Function CurrentSize() As Integer
            If Not mVertical Then
                Return mPanel.Width
            End If
            Return mPanel.Height
        End Function

        Private Sub SetSize(value As Integer)
            If mVertical Then
                mPanel.Height = value
            Else
                mPanel.Width = value
            End If
        End Sub

        ''' <summary>
        ''' The size that the panel takes when it is open
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property FullSize As Integer
            Get
                Return mFullSize
            End Get
        End Property

        ''' <summary>
        ''' Set and remember the expanded size. No-op if the size is not
        ''' larger than the collapsed size.
        ''' </summary>
        ''' <param name="size"></param>
        Public Sub SetFullSize(size As Integer)
            ' Sizes at or below the collapsed size are ignored, so opening always grows the panel.
            ' The target and the panel's present size are left alone, so a new size takes effect
            ' on the next SlideTo or SetExpanded.
            If size > mCollapsedSize Then
                mFullSize = size
            End If
        End Sub

        ''' <summary>
        ''' Check whether the panel has been resized by the user and if so
        ''' set that as its new full extent. Do not retain if the panel
        ''' is currently sliding closed or is in the closed state
        ''' </summary>
        Public Sub RememberSize()
            ' Nothing to do when the panel is open at exactly its remembered size.
            If mTargetSize = mFullSize AndAlso CurrentSize() = mFullSize Then
                Return
            End If
            ' A closing or closed panel keeps its old full size, so a size reached while closed is
            ' not remembered.
            If mTargetSize <= mCollapsedSize OrElse CurrentSize() <= mCollapsedSize Then
                Return
            End If
            ' Any other size becomes the new full size and target. For example, a user who drags a
            ' 200 px open panel to 260 px makes 260 the full size. The timer is stopped so no
            ' slide pulls the panel back. A panel partway through sliding open also passes both
            ' checks, so its size at that moment is kept.
            mFullSize = CurrentSize()
            mTargetSize = mFullSize
            mTimer.Stop()
        End Sub

        ''' <summary>
        ''' Stretch or contract the panel to show or hide its contents.
        ''' </summary>
        ''' <param name="expand"></param>
        Public Sub SlideTo(expand As Boolean)
            ' Only the target changes here, and mTimer_Tick does the resizing over several ticks.
            ' If the panel is already at the target, the first tick stops the timer.
            mTargetSize = If(expand, mFullSize, mCollapsedSize)
            mTimer.Start()
        End Sub

        Public Sub SetExpanded(expand As Boolean)
            ' Stopping the timer first keeps a pending slide from moving the panel after it has
            ' been set.
            mTimer.Stop()
            mTargetSize = If(expand, mFullSize, mCollapsedSize)
            SetSize(mTargetSize)
        End Sub

        Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
            Dim current As Integer = CurrentSize()
            ' Moves at most STEP_PX toward the target and clamps so the panel never overshoots.
            ' Going from 200 toward 30, the panel is at 32 after 21 ticks, and the next tick gives
            ' Max(24, 30) = 30.
            If current < mTargetSize Then
                SetSize(Math.Min(current + STEP_PX, mTargetSize))
            ElseIf current > mTargetSize Then
                SetSize(Math.Max(current - STEP_PX, mTargetSize))
            End If
            ' Re-reads the size rather than relying on the value just set, and stops the timer
            ' once the target is reached.
            If CurrentSize() = mTargetSize Then
                mTimer.Stop()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Runs the supplied action when disposed. In a Using block, Dispose runs on every exit,
    ''' including one caused by an exception.
    ''' </summary>
    Private NotInheritable Class SettingsTreeScope
        Implements IDisposable

        Private ReadOnly mRestore As Action

        Public Sub New(restore As Action)
            mRestore = restore
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' A Nothing action is allowed and makes Dispose do nothing. Otherwise each call to
            ' Dispose runs the action again.
            If mRestore IsNot Nothing Then
                mRestore.Invoke()
            End If
        End Sub

    End Class

End Class
End Namespace
