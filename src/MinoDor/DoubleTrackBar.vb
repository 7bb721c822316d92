Namespace MinoDor
''' <summary>
''' A range slider: one track with two thumbs, ValueLeft (the lower threshold) and ValueRight
''' (the upper one), each dragged by the mouse or moved by SmallChange with the arrow keys.
''' ValueLeft is never above ValueRight, and both stay within Minimum..Maximum: every setter
''' clamps. The values are polled by the form; no event is raised.
''' </summary>
Public Class DoubleTrackBar
    Inherits Control

    ''' <summary>
    ''' Thumb thickness in pixels along the track; half of it (4, by integer division) insets each
    ''' end, so thumb centres run from 4 to 4 + TrackLength and every thumb stays inside the
    ''' control.
    ''' </summary>
    Private Const THUMB_SIZE As Integer = 9

    Private mMinimum As Integer = 0
    Private mMaximum As Integer = 100
    Private mValueLeft As Integer = 0
    Private mValueRight As Integer = 100
    Private mSmallChange As Integer = 1
    Private mOrientation As Orientation = Orientation.Horizontal

    ' The thumb being dragged, or last used, for the arrow keys: True for the right one.
    Private mRightThumb As Boolean
    ''' <summary>
    ''' Set only by a left-button press and cleared by any button release; while it is set, every
    ''' mouse move drags the thumb chosen at the press.
    ''' </summary>
    Private mDragging As Boolean

    Public Sub New()
        ' Selectable lets the control take focus, so arrow keys reach it. ResizeRedraw is needed
        ' because thumb positions scale with the control's size.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        Size = New Size(200, 23)
    End Sub

    Public Property Minimum As Integer
        Get
            Return mMinimum
        End Get
        Set(ByVal value As Integer)
            mMinimum = value
            ' Raising Minimum past Maximum pulls Maximum up with it, so Minimum <= Maximum holds
            ' before Clamp pulls both values inside.
            If mMaximum < value Then mMaximum = value
            Clamp()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return mMaximum
        End Get
        Set(ByVal value As Integer)
            mMaximum = value
            If mMinimum > value Then mMinimum = value
            Clamp()
        End Set
    End Property

    ''' <summary>The lower value, clamped to Minimum..ValueRight.</summary>
    Public Property ValueLeft As Integer
        Get
            Return mValueLeft
        End Get
        Set(ByVal value As Integer)
            ' The bound is the other thumb's stored value, so a thumb stops at the other and never
            ' pushes it: with left 20 and right 50, setting ValueLeft to 70 gives 50.
            mValueLeft = Math.Max(mMinimum, Math.Min(mValueRight, value))
            Invalidate()
        End Set
    End Property

    ''' <summary>The upper value, clamped to ValueLeft..Maximum.</summary>
    Public Property ValueRight As Integer
        Get
            Return mValueRight
        End Get
        Set(ByVal value As Integer)
            mValueRight = Math.Min(mMaximum, Math.Max(mValueLeft, value))
            Invalidate()
        End Set
    End Property

    Public Property SmallChange As Integer
        Get
            Return mSmallChange
        End Get
        Set(ByVal value As Integer)
            ' Values below 1 become 1, so an arrow key always moves a thumb.
            mSmallChange = Math.Max(1, value)
        End Set
    End Property

    ''' <summary>Vertical bars have Minimum at the bottom, as a TrackBar does.</summary>
    Public Property Orientation As Orientation
        Get
            Return mOrientation
        End Get
        Set(ByVal value As Orientation)
            mOrientation = value
            Invalidate()
        End Set
    End Property

    Private Sub Clamp()
        ' Right is clamped first and left then to the new right, which keeps left <= right: with
        ' left 20 and right 80, setting Maximum to 10 gives right 10, then left 10.
        mValueRight = Math.Max(mMinimum, Math.Min(mMaximum, mValueRight))
        mValueLeft = Math.Max(mMinimum, Math.Min(mValueRight, mValueLeft))
        Invalidate()
    End Sub

#Region "Geometry"

    Private ReadOnly Property TrackLength As Integer
        Get
            ' At least 1 so PosToValue never divides by zero on a control no wider than a thumb.
            Return Math.Max(1, If(mOrientation = Orientation.Horizontal, Width, Height) - THUMB_SIZE)
        End Get
    End Property

    ' Distance of a value's thumb centre from the Minimum end of the control.
    Private Function ValueToPos(ByVal v As Integer) As Integer
        ' With Minimum = Maximum every value sits at the start, which also avoids dividing by zero
        ' below.
        If mMaximum = mMinimum Then Return THUMB_SIZE \ 2
        ' The Long product cannot overflow Integer on wide ranges. Width 209 gives TrackLength
        ' 200; with range 0..100, value 50 lies at 4 + 50 * 200 \ 100 = 104.
        Return THUMB_SIZE \ 2 + CInt(CLng(v - mMinimum) * TrackLength \ (mMaximum - mMinimum))
    End Function

    Private Function PosToValue(ByVal pos As Integer) As Integer
        Dim f As Double = (pos - THUMB_SIZE \ 2) / TrackLength
        ' The fraction is clamped to 0..1, so dragging past either end gives Minimum or Maximum.
        ' Position 104 with TrackLength 200 gives 0.5, which is value 50 on 0..100.
        Return mMinimum + CInt(Math.Round(Math.Max(0.0, Math.Min(1.0, f)) * (mMaximum - mMinimum)))
    End Function

    ' A mouse point measured along the track from the Minimum end.
    Private Function PosOf(ByVal p As Point) As Integer
        ' Vertical bars count up from the bottom pixel row, Height - 1.
        Return If(mOrientation = Orientation.Horizontal, p.X, Height - 1 - p.Y)
    End Function

    Private Function ThumbRect(ByVal v As Integer) As Rectangle
        Dim c As Integer = ValueToPos(v) - THUMB_SIZE \ 2
        If mOrientation = Orientation.Horizontal Then Return New Rectangle(c, 1, THUMB_SIZE, Height - 3)
        ' c is the thumb's edge nearest Minimum; for a vertical bar it is turned back into a
        ' top-based Y.
        Return New Rectangle(1, Height - 1 - c - THUMB_SIZE, Width - 3, THUMB_SIZE)
    End Function

#End Region

#Region "Painting"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim lo As Integer = ValueToPos(mValueLeft)
        Dim hi As Integer = ValueToPos(mValueRight)
        Dim full, range As Rectangle
        If mOrientation = Orientation.Horizontal Then
            Dim y As Integer = Height \ 2 - 2
            full = New Rectangle(THUMB_SIZE \ 2, y, TrackLength, 4)
            range = New Rectangle(lo, y, hi - lo, 4)
        Else
            Dim x As Integer = Width \ 2 - 2
            full = New Rectangle(x, THUMB_SIZE \ 2, 4, TrackLength)
            ' The vertical range starts at the upper thumb's screen Y and spans hi - lo pixels
            ' downwards.
            range = New Rectangle(x, Height - 1 - hi, 4, hi - lo)
        End If
        g.FillRectangle(SystemBrushes.ControlDark, full)
        g.FillRectangle(If(Enabled, SystemBrushes.Highlight, SystemBrushes.GrayText), range)
        For Each v As Integer In {mValueLeft, mValueRight}
            Dim r As Rectangle = ThumbRect(v)
            g.FillRectangle(SystemBrushes.ControlLight, r)
            g.DrawRectangle(SystemPens.ControlDarkDark, r)
        Next
        ' The focus rectangle marks the thumb the arrow keys will move.
        If Focused Then ControlPaint.DrawFocusRectangle(g, ThumbRect(If(mRightThumb, mValueRight, mValueLeft)))
    End Sub

#End Region

#Region "Mouse and keys"

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        Focus()
        Dim p As Integer = PosOf(e.Location)
        Dim lo As Integer = ValueToPos(mValueLeft)
        Dim hi As Integer = ValueToPos(mValueRight)
        ' The nearer thumb is taken; when the two overlap, the side clicked decides.
        If lo = hi Then
            mRightThumb = p > hi
        Else
            ' A click exactly midway between the thumbs goes to the left thumb, because the test
            ' is strict.
            mRightThumb = Math.Abs(p - hi) < Math.Abs(p - lo)
        End If
        mDragging = True
        ' The press itself moves the chosen thumb to the click, limited by the other thumb.
        MoveThumb(PosToValue(p))
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If mDragging Then MoveThumb(PosToValue(PosOf(e.Location)))
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        mDragging = False
    End Sub

    Private Sub MoveThumb(ByVal v As Integer)
        If mRightThumb Then ValueRight = v Else ValueLeft = v
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            ' Arrow keys are claimed as input keys; otherwise the form would use them to move
            ' focus.
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' Keys move the thumb last chosen by the mouse, the left one before any click; Down lowers
        ' the value, matching Minimum at the bottom of a vertical bar.
        Dim current As Integer = If(mRightThumb, mValueRight, mValueLeft)
        Select Case e.KeyCode
            Case Keys.Left, Keys.Down
                MoveThumb(current - mSmallChange)
            Case Keys.Right, Keys.Up
                MoveThumb(current + mSmallChange)
            Case Else
                Return
        End Select
        ' Marked handled only for the four arrow keys; other keys return early and pass on.
        e.Handled = True
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Repaints so the focus rectangle appears; losing focus repaints to remove it.
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

#End Region

End Class
End Namespace
