' Defines DataGridView button cells that draw a small image instead of text, picking the image
' from the cell's push-button state, plus column types that use those cells as their templates.
' The abstract base cell holds three images and the state, and each concrete cell fills in the
' images in LoadImages, which the base constructor calls when a cell is created. Setting Enabled
' moves the state between Normal and Disabled. ButtonImage maps the state to an image, and Paint
' draws the background, the border and the button with that image.
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.PushButtonState

Namespace MinoDor
Public MustInherit Class DataGridViewImageButtonCell
    Inherits DataGridViewButtonCell

    'lets us make a button that shows a different image when it is disabled

    Private _enabled As Boolean = False
    Private _color As Color

    ''' <summary>
    ''' Starts as Disabled to match _enabled being False, so a new cell shows its disabled image
    ''' until Enabled is set to True.
    ''' </summary>
    Private _buttonState As PushButtonState = Disabled
    Protected _buttonImageHot, _buttonImageNormal, _buttonImageDisabled As Image
    ''' <summary>
    ''' Pixel inset of the image from the top-left corner of the button area, applied on both axes
    ''' in Paint.
    ''' </summary>
    Private _buttonImageOffset As Integer = 2

    ''' <summary>
    ''' Each subclass assigns the protected image fields here. It runs from the base constructor,
    ''' before the body of the subclass constructor.
    ''' </summary>
    Public MustOverride Sub LoadImages()

    Protected Sub New()
        LoadImages()
    End Sub

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            _enabled = Value
            ' Enabled only ever sets Normal or Disabled, so Hot and Pressed can only come from the
            ' ButtonState setter.
            _buttonState = If(Value, Normal, Disabled)
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return _color
        End Get
        Set(ByVal Value As Color)
            _color = Value
        End Set
    End Property


    Public Property ButtonState() As PushButtonState
        Get
            Return _buttonState
        End Get
        Set(ByVal Value As PushButtonState)
            _buttonState = Value
        End Set
    End Property

    Public ReadOnly Property ButtonImage() As Image
        Get
            Dim img As Image
            ' Pressed and any other value fall back to the normal image, because there is no
            ' separate pressed image.
            Select Case _buttonState
                Case Disabled
                    img = _buttonImageDisabled
                Case Hot
                    img = _buttonImageHot
                Case Normal
                    img = _buttonImageNormal
                Case Pressed
                    img = _buttonImageNormal
                Case Else
                    img = _buttonImageNormal
            End Select
            Return img
        End Get
    End Property

    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)

        If ((paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background) Then
            Dim cellBackground As New SolidBrush(cellStyle.BackColor)
            graphics.FillRectangle(cellBackground, cellBounds)
            cellBackground.Dispose()
        End If
        If ((paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border) Then
            MyBase.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
        End If

        ' BorderWidths returns the left, top, right and bottom border widths in X, Y, Width and
        ' Height. With cellBounds at (100, 40) sized 22x20 and only 1 px right and bottom borders,
        ' buttonArea is (100, 40) sized 21x19 and the image goes at (102, 42).
        Dim buttonArea As Rectangle = cellBounds
        Dim buttonAdjustment As Rectangle = BorderWidths(advancedBorderStyle)
        buttonArea.X += buttonAdjustment.X
        buttonArea.Y += buttonAdjustment.Y
        buttonArea.Height -= buttonAdjustment.Height
        buttonArea.Width -= buttonAdjustment.Width

        ''Draw the button image at a fixed size of 16x16 pixels anchored
        '' to the upper left corner of the cell.
        Dim imageBounds = New Rectangle(buttonArea.X + _buttonImageOffset, buttonArea.Y + _buttonImageOffset, 16, 16)
        ' The focus rectangle is never drawn (False), and the cell's value and formatted value are
        ' not drawn at all, only the state's image.
        ButtonRenderer.DrawButton(graphics, buttonArea, ButtonImage, imageBounds, False, ButtonState)
    End Sub
End Class


Public Class DataGridViewImageButtonVisibleColumn
    Inherits DataGridViewButtonColumn

    ''' <summary>
    ''' Cells in this column are made from this template. The fixed 22 px width leaves room for the
    ''' 16 px image at its 2 px inset.
    ''' </summary>
    Public Sub New()
        CellTemplate = New DataGridViewImageButtonVisibleCell()
        Width = 22
        Resizable = DataGridViewTriState.False
    End Sub
End Class

Public Class DataGridViewImageButtonVisibleCell
    Inherits DataGridViewImageButtonCell
    Public Sub New()
    End Sub

    Public Overrides Sub LoadImages()
        ' The disabled image differs from the other two, so toggling Enabled switches between
        ' them.
        _buttonImageNormal = My.Resources.show
        _buttonImageDisabled = My.Resources.hide
        _buttonImageHot = My.Resources.show
    End Sub

End Class

Public Class DataGridViewImageButtonDeleteColumn
    Inherits DataGridViewButtonColumn

    Public Sub New()
        CellTemplate = New DataGridViewImageButtonDeleteCell()
        Width = 22
        Resizable = DataGridViewTriState.False
    End Sub
End Class

Public Class DataGridViewImageButtonDeleteCell
    Inherits DataGridViewImageButtonCell

    Public Sub New()

    End Sub

    Public Overrides Sub LoadImages()
        ' The same image is used for every state, so disabling this button does not change how it
        ' looks.
        _buttonImageNormal = My.Resources.delete
        _buttonImageDisabled = My.Resources.delete
        _buttonImageHot = My.Resources.delete

    End Sub

End Class

Public Class DataGridViewImageButtonColorColumn
    Inherits DataGridViewButtonColumn

    Public Sub New()
        CellTemplate = New DataGridViewImageButtonColorCell()
        Width = 25
        Resizable = DataGridViewTriState.False
    End Sub
End Class

Public Class DataGridViewImageButtonColorCell
    Inherits DataGridViewImageButtonCell

    Public Sub New()
    End Sub

    Public Overrides Sub LoadImages()
        ' Only the normal and disabled images are set, so in the Hot state ButtonImage returns
        ' Nothing for this cell.
        _buttonImageNormal = My.Resources.clrsquare
        _buttonImageDisabled = My.Resources.clrsquare
    End Sub

End Class
End Namespace
