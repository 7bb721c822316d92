Imports System.Reflection

Namespace MinoDor
    ''' <summary>
    ''' Pops a docked tab's page out into its own free-floating window and
    ''' docks it back. A hidden TabControl on the owner form holds the page
    ''' while its controls live in the window.
    ''' </summary>
    ''' <remarks>
    ''' A pop-out is remembered by WindowPlacements under its tab's name. A
    ''' window is measured on its first showing and placed once; after that it
    ''' stays where it was left.
    ''' </remarks>
    Friend NotInheritable Class TabWindowHost

        ' the width offered to a docked control when asking for its preferred size
        Private Const DockedMeasureWidth As Integer = 640

        ' Control.GetState is not public; it reads a control's own visible flag,
        ' which stays set while its parent is hidden. Mono has no GetState; its field
        ' is_visible holds the same flag.
        Private Shared ReadOnly GetStateMethod As MethodInfo =
          GetType(Control).GetMethod("GetState", BindingFlags.Instance Or BindingFlags.NonPublic)
        Private Shared ReadOnly IsVisibleField As FieldInfo =
          GetType(Control).GetField("is_visible", BindingFlags.Instance Or BindingFlags.NonPublic)

        Private ReadOnly mOwner As Form
        Private ReadOnly mWindowFont As Font
        ''' <summary>
        ''' Created on the first pop-out and reused for every later page.
        ''' </summary>
        Private mTabHold As TabControl
        Private ReadOnly mPoppedTabs As New List(Of PoppedTab)

        Public Sub New(ByVal owner As Form, ByVal windowFont As Font)
            mOwner = owner
            mWindowFont = windowFont
        End Sub

        ''' <summary>
        ''' True while any tab is popped out.
        ''' </summary>
        Public ReadOnly Property HasWindows As Boolean
            Get
                Return mPoppedTabs.Count > 0
            End Get
        End Property

        ''' <summary>
        ''' Pop the page out into its own window, wearing the tab's own colours,
        ''' and move its controls into it; the page is parked on a hidden carrier.
        ''' </summary>
        Public Sub PopOut(ByVal page As TabPage, ByVal windowTitle As String)
            Dim pt As New PoppedTab() With {.Page = page}
            ' A page drawn with the visual-style background gets a plain white window instead of
            ' its BackColor.
            pt.Window = New Form() With {
              .Text = windowTitle,
              .FormBorderStyle = FormBorderStyle.FixedToolWindow,
              .ShowInTaskbar = False,
              .StartPosition = FormStartPosition.Manual,
              .AutoScaleMode = AutoScaleMode.None,
              .AutoScroll = True,
              .Font = mWindowFont,
              .BackColor = If(page.UseVisualStyleBackColor, Color.White, page.BackColor),
              .ForeColor = page.ForeColor
            }
            ' the X button hides the window instead of disposing it
            AddHandler pt.Window.FormClosing, Sub(closing, e)
                                                  ' Only a close by the user is cancelled. Closes for
                                                  ' any other reason go through.
                                                  If e.CloseReason = CloseReason.UserClosing Then
                                                      e.Cancel = True
                                                      ' Hiding keeps the window, its controls and its
                                                      ' position, so the next ShowTab reuses them.
                                                      pt.Window.Hide()
                                                  End If
                                              End Sub
            WindowPlacements.AddFrame(pt.Window)
            ' This key must match the one ShowPoppedTab passes to TryGetPosition.
            WindowPlacements.Remember(pt.Window, "tab:" & page.Name)
            WindowPlacements.AddMagnet(pt.Window)
            ' The carrier is hidden, zero-sized and out of the tab order, so it never shows or
            ' takes focus.
            If mTabHold Is Nothing Then
                mTabHold = New TabControl() With {
                  .Name = "tcTabHold",
                  .Visible = False,
                  .Size = Size.Empty,
                  .TabStop = False
                }
                mOwner.Controls.Add(mTabHold)
            End If
            ' The controls are copied to an array first because moving one to the window removes
            ' it from page.Controls. TabsInTree moves this same array back.
            pt.Controls = page.Controls.Cast(Of Control)().ToArray()
            pt.Window.Controls.AddRange(pt.Controls)
            ' A control has only one parent, so adding the page here takes it off its original
            ' TabControl.
            mTabHold.TabPages.Add(page)
            mPoppedTabs.Add(pt)
        End Sub

        ''' <summary>
        ''' Shows the window of a page that was popped out.
        ''' </summary>
        Public Sub ShowTab(ByVal page As TabPage)
            For Each pt In mPoppedTabs
                If pt.Page Is page Then
                    ShowPoppedTab(pt)
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' Whether the control is shown when its parent is: its own visible
        ''' flag, read through GetState (or is_visible under Mono), or Visible when that cannot
        ''' be read.
        ''' </summary>
        Private Shared Function IsShownWhenParentIs(ByVal c As Control) As Boolean
            Try
                ' Visible reads false for every child while the window is hidden, so it cannot
                ' drive the measuring. If neither was found, Invoke on Nothing throws and Visible
                ' is used.
                If GetStateMethod Is Nothing AndAlso IsVisibleField IsNot Nothing Then Return CBool(IsVisibleField.GetValue(c))
                Return CBool(GetStateMethod.Invoke(c, New Object() {2}))
            Catch
                Return c.Visible
            End Try
        End Function

        ''' <summary>
        ''' Grows w and h to take in the control. A docked control adds its
        ''' height below the rest; a filling FlowLayoutPanel is measured by its
        ''' laid-out children, any other docked control by its preferred size.
        ''' An undocked control counts by its bounds, and the children of a
        ''' GroupBox or Panel, unless it is an auto-sized FlowLayoutPanel, are
        ''' measured too.
        ''' </summary>
        Private Shared Sub MeasureExtent(ByVal c As Control, ByVal offsetX As Integer, ByVal offsetY As Integer, ByRef w As Integer, ByRef h As Integer)
            ' Docked controls stack, so their heights are summed and the offsets ignored. Undocked
            ' controls are maxed by their bounds.
            If c.Dock <> DockStyle.None Then
                If c.Dock = DockStyle.Fill AndAlso TypeOf c Is FlowLayoutPanel Then
                    Dim maxRight As Integer = 0
                    Dim maxBottom As Integer = 0
                    ' The children are laid out at the panel's current width before their bounds
                    ' are read.
                    c.PerformLayout()
                    For Each child As Control In c.Controls
                        If IsShownWhenParentIs(child) Then
                            maxRight = Math.Max(maxRight, child.Right + child.Margin.Right)
                            maxBottom = Math.Max(maxBottom, child.Bottom + child.Margin.Bottom)
                        End If
                    Next
                    w = Math.Max(w, maxRight + c.Padding.Right)
                    ' The children's bounds already include the top padding, so only the bottom
                    ' padding is added.
                    h += maxBottom + c.Padding.Bottom
                    Return
                End If
                ' A height of 0 leaves the height free, so wrapping content reports its height at
                ' 640 wide.
                Dim s As Size = c.GetPreferredSize(New Size(DockedMeasureWidth, 0))
                w = Math.Max(w, s.Width)
                h = h + s.Height
                Return
            End If
            w = Math.Max(w, offsetX + c.Right)
            h = Math.Max(h, offsetY + c.Bottom)
            ' An auto-sized FlowLayoutPanel already grows over its children, so its own bounds
            ' suffice and it is not recursed into.
            Dim sizer As Boolean = TypeOf c Is FlowLayoutPanel AndAlso c.AutoSize
            If TypeOf c Is GroupBox OrElse TypeOf c Is Panel Then
                If Not sizer Then
                    For Each ctrl As Control In c.Controls
                        ' Child bounds are relative to their container, so the container's Left
                        ' and Top are added to the offset.
                        If IsShownWhenParentIs(ctrl) Then MeasureExtent(ctrl, offsetX + c.Left, offsetY + c.Top, w, h)
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Sizes the client area to the contents, kept within the owner's screen, and marks the
        ''' window sized.
        ''' </summary>
        Private Sub FitWindow(ByVal pt As PoppedTab)
            Dim wa As Rectangle = Screen.FromControl(mOwner).WorkingArea
            ' This is 640, or less on a narrow screen: a 600-wide working area gives 560.
            Dim capped As Integer = Math.Min(DockedMeasureWidth, wa.Width - 40)
            ' ClientSize excludes the caption and frame, so their height comes off the height
            ' limit.
            Dim band As Integer = SystemInformation.ToolWindowCaptionHeight + 2 * SystemInformation.FixedFrameBorderSize.Height
            ' Docked controls lay out at the window's width, so the measuring width is set first.
            If pt.Controls.Any(Function(c) IsShownWhenParentIs(c) AndAlso c.Dock <> DockStyle.None) Then
                pt.Window.ClientSize = New Size(capped, pt.Window.ClientSize.Height)
            End If
            ' Resizing relays out wrapping panels, which can change the measured size. At most
            ' three passes run, stopping early once the size settles.
            For pass As Integer = 1 To 3
                pt.Window.PerformLayout()
                Dim w As Integer = 0, h As Integer = 0
                For Each ctrl As Control In pt.Controls
                    If IsShownWhenParentIs(ctrl) Then MeasureExtent(ctrl, 0, 0, w, h)
                Next
                ' Adds a 12-pixel margin, capped 40 pixels inside the working area. A measured
                ' width of 700 gives 712 on a 1024-wide area, but 660 on a 700-wide one.
                Dim want As Size = New Size(Math.Min(w + 12, wa.Width - 40), Math.Min(h + 12, wa.Height - band - 40))
                If want = pt.Window.ClientSize Then Exit For
                pt.Window.ClientSize = want
            Next
            ' The window is marked sized even when three passes did not settle.
            pt.Sized = True
        End Sub

        ''' <summary>
        ''' Sizes an already sized page's window again, for instance after a screen change.
        ''' </summary>
        Public Sub Refit(ByVal page As TabPage)
            For Each pt In mPoppedTabs
                ' A window not yet sized is left for its first showing to size.
                If pt.Page Is page AndAlso pt.Sized AndAlso Not pt.Window.IsDisposed Then FitWindow(pt)
            Next
        End Sub

        ''' <summary>
        ''' The first showing goes to the remembered position, or else just
        ''' below and right of the owner, kept on its screen; after that the
        ''' window reappears where it was left.
        ''' </summary>
        Private Sub ShowPoppedTab(ByVal pt As PoppedTab)
            If pt.Window.IsDisposed Then Return
            If Not pt.Sized Then FitWindow(pt)
            If Not pt.Window.Visible Then
                If Not pt.Placed Then
                    Dim at As Point
                    If WindowPlacements.TryGetPosition("tab:" & pt.Page.Name, pt.Window.Size, at) Then
                        pt.Window.Location = at
                    Else
                        Dim wa As Rectangle = Screen.FromControl(mOwner).WorkingArea
                        ' The position is clamped inside the working area. With the owner at Left
                        ' 1900 on a 1920-wide area starting at 0, a 400-wide window gets x 1520.
                        Dim x As Integer = Math.Max(wa.Left, Math.Min(mOwner.Left + 40, wa.Right - pt.Window.Width))
                        Dim y As Integer = Math.Max(wa.Top, Math.Min(mOwner.Top + 60, wa.Bottom - pt.Window.Height))
                        pt.Window.Location = New Point(x, y)
                    End If
                    pt.Placed = True
                End If
                ' The window is owned by mOwner, so it stays above the owner and minimises with
                ' it.
                pt.Window.Show(mOwner)
            End If
            ' Also runs when the window is already visible, bringing it forward.
            pt.Window.Activate()
        End Sub

        ''' <summary>
        ''' For the life of the returned scope the popped controls sit back on
        ''' their pages, in the tree where the form serialiser can see them.
        ''' </summary>
        Public Function TabsInTree() As IDisposable
            ' Adding each control to the page takes it out of its window. The scope must be
            ' disposed, or the windows stay empty.
            For Each pt In mPoppedTabs
                pt.Page.Controls.AddRange(pt.Controls)
            Next
            Return New TabsTreeScope(AddressOf MoveTabsToWindows)
        End Function

        Private Sub MoveTabsToWindows()
            For Each pt In mPoppedTabs
                pt.Window.Controls.AddRange(pt.Controls)
            Next
        End Sub

        ''' <summary>
        ''' Controls holds the set captured at pop-out. Controls added to the window later are never
        ''' moved back.
        ''' </summary>
        Private NotInheritable Class PoppedTab
            Public Page As TabPage
            Public Window As Form
            Public Controls() As Control
            Public Placed As Boolean
            Public Sized As Boolean
        End Class

        Private NotInheritable Class TabsTreeScope
            Implements IDisposable
            Private ReadOnly mRestore As Action

            Public Sub New(ByVal restore As Action)
                mRestore = restore
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
                mRestore()
            End Sub
        End Class
    End Class
End Namespace
