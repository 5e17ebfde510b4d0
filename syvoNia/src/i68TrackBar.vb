''' <summary>
''' A track bar painted as a line with a thumb in ThumbColor, which turns DragColor while it is
''' dragged.
''' </summary>
Public Class i68TrackBar
    Inherits TrackBar

    Property DragColor As Color = Color.Red
    Property ThumbColor As Color = Color.Green

    Private isDragging As Boolean

    Sub New()
        AutoSize = False
        ' UserPaint with AllPaintingInWmPaint hands all drawing to OnPaint, which clears the
        ' background itself. The double buffer keeps the repaint on each drag step from
        ' flickering.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        isDragging = True
        MoveThumb(e.X)
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        If isDragging Then MoveThumb(e.X)
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        isDragging = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnValueChanged(e)
    End Sub

    ''' <summary>
    ''' The value nearest to the mouse position.
    ''' </summary>
    Private Sub MoveThumb(ByVal X As Integer)
        If Maximum = Minimum Then Exit Sub
        ' Maps X onto the track OnPaint draws, inset 6 pixels each side: Width 112, range 0–10 and
        ' X 56 give (56-6)/100*10 = 5. Math.Max(1, ...) avoids a zero divisor when the control is
        ' 12 pixels wide or less.
        Dim newValue As Integer = Minimum + CInt((X - 6) / Math.Max(1, Width - 12) * (Maximum - Minimum))
        ' Presses outside the drawn line give values past the range, which TrackBar.Value rejects
        ' with an exception, so they are clamped.
        Value = Math.Max(Minimum, Math.Min(Maximum, newValue))
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        e.Graphics.Clear(BackColor)
        Dim middle As Integer = Height \ 2
        e.Graphics.DrawLine(Pens.Gray, 6, middle, Width - 6, middle)
        Dim x As Integer = 6
        ' The inverse of MoveThumb: Value 5 of 0–10 at Width 112 puts x at 6+50 = 56. An empty
        ' range leaves the thumb at the left inset.
        If Maximum > Minimum Then x += CInt((Value - Minimum) / (Maximum - Minimum) * (Width - 12))
        Using thumb As New SolidBrush(If(isDragging, DragColor, ThumbColor))
            e.Graphics.FillRectangle(thumb, x - 5, 2, 10, Height - 4)
        End Using
    End Sub
End Class
