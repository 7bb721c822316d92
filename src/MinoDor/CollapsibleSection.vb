' Builds a collapsible vertical group: a flat toggle-button CheckBox header sits above a top-down
' FlowLayoutPanel body inside this auto-sizing panel. Toggling the header shows or hides the body,
' rewrites the caption and raises ExpandedChanged so owners can relayout. SetWidth and the shared
' MatchWidths line up widths across sections, and WrapAbsolute packs fixed-position controls into
' one panel that can go into a body.
Imports System.Windows.Forms

Namespace MinoDor
''' <summary>
'''Simple collapsing / expanding vertical group component.
'''</summary>
Friend NotInheritable Class CollapsibleSection
    Inherits FlowLayoutPanel

    ' Public instance variables.
    Public ReadOnly Header As CheckBox
    Public ReadOnly Body As FlowLayoutPanel

    ' Private instance variables.
    Private ReadOnly mTitle As String

    ' Events.
    Public Event ExpandedChanged As EventHandler

    Public Sub New(name As String, title As String, expanded As Boolean)
        ' Init.
        mTitle = title
        Me.Name = name
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        FlowDirection = FlowDirection.TopDown
        WrapContents = False
        Margin = New Padding(0, 0, 0, 6)
        Padding = Padding.Empty

        ' Prepare header and body.
        Header = New CheckBox() With {
            .Name = name + "_Expanded",
            .Appearance = Appearance.Button,
            .FlatStyle = FlatStyle.Flat,
            .TextAlign = Drawing.ContentAlignment.MiddleLeft,
            .AutoSize = False,
            .Size = New Drawing.Size(200, 26),
            .Margin = Padding.Empty,
            .Cursor = Cursors.Hand,
            .UseVisualStyleBackColor = False,
            .BackColor = Drawing.Color.FromArgb(226, 233, 243),
            .Checked = expanded
        }
        ' Using the normal back colour for the checked state keeps expanded and collapsed headers
        ' the same colour, so only the caption glyph shows the state.
        Header.FlatAppearance.CheckedBackColor = Header.BackColor
        Header.FlatAppearance.BorderColor = Drawing.Color.FromArgb(150, 165, 190)
        Header.FlatAppearance.MouseOverBackColor = Drawing.Color.FromArgb(128, 255, 255)
        Header.FlatAppearance.MouseDownBackColor = Drawing.Color.FromArgb(128, 255, 128)
        Body = New FlowLayoutPanel() With {
            .Name = name + "_Body",
            .AutoSize = True,
            .AutoSizeMode = AutoSizeMode.GrowAndShrink,
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .Margin = Padding.Empty,
            .Padding = New Padding(10, 4, 0, 4)
        }
        ' Header is added first so the top-down flow puts it above the body.
        Controls.Add(Header)
        Controls.Add(Body)

        ' Update visibility on check change.
        AddHandler Header.CheckedChanged, AddressOf OnToggled
        ' Checked is set before the handler is attached, so this call sets the starting visibility
        ' and caption.
        Apply()
    End Sub

    Public ReadOnly Property Expanded As Boolean
        Get
            Return Header.Checked
        End Get
    End Property

    ''' <summary>
    '''Sets the width of visible fields to match the given width.
    '''</summary>
    Public Sub SetWidth(width As Integer)
        Header.Width = width
        ' Body shrinks to its content, so a minimum size holds it at this width while its height
        ' still follows the content.
        Body.MinimumSize = New Drawing.Size(width, 0)
    End Sub

    ''' <summary>
    '''Matches the width of the given collapsible sections.
    '''</summary>
    Public Shared Sub MatchWidths(ParamArray sections As CollapsibleSection())
        ' Finds the widest child in any body, margins included. For example, a 180-wide control
        ' with margins of 3 on each side gives 186, and each section is then set to 186 plus its
        ' body padding of 10, so 196.
        Dim maxWidth = 0
        For Each section In sections
            For Each control As Control In section.Body.Controls
                maxWidth = Math.Max(maxWidth, control.Width + control.Margin.Horizontal)
            Next
        Next

        For Each section In sections
            section.SetWidth(maxWidth + section.Body.Padding.Horizontal)
        Next
    End Sub

    ''' <summary>
    '''Wraps several absolutely positioned controls in a simple panel.
    '''</summary>
    Public Shared Function WrapAbsolute(name As String, controls As Control(), minWidth As Integer) As Panel
        ' Takes the bounding box of all controls and shifts each one so the box starts at 0,0. For
        ' example, controls spanning from left 20 to right 220 give a width of 206, or minWidth if
        ' that is larger.
        Dim left = Integer.MaxValue
        Dim top = Integer.MaxValue
        Dim right = 0
        Dim bottom = 0
        For Each control As Control In controls
            left = Math.Min(left, control.Left)
            top = Math.Min(top, control.Top)
            right = Math.Max(right, control.Right)
            bottom = Math.Max(bottom, control.Bottom)
        Next

        Dim wrap = New Panel() With {
            .Name = name,
            .Size = New Drawing.Size(
                Math.Max(right - left + 6, minWidth),
                bottom - top + 6
            )
        }
        For Each control As Control In controls
            control.Location = New Drawing.Point(control.Left - left, control.Top - top)
            wrap.Controls.Add(control)
        Next

        Return wrap
    End Function

    Private Sub OnToggled(sender As Object, e As EventArgs)
        Apply()
        RaiseEvent ExpandedChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub Apply()
        Body.Visible = Header.Checked
        ' The caption is a space, one of two glyph codes picked by the checked state, two spaces,
        ' then the title.
        Header.Text = " " & ChrW(If(Header.Checked, 9662, 9656)) & "  " & mTitle
    End Sub
End Class
End Namespace
