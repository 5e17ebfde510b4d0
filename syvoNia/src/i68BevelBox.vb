''' <summary>
''' A panel framed by a painted border of BorderSize pixels.
''' </summary>
Public Class i68BevelBox
    Inherits Panel

    Property BorderColor As Color = Color.SlateGray
    Property BorderSize As Single = 2

    ''' <summary>
    ''' This shadows Panel's BorderStyle with a ButtonBorderStyle, and its setter repaints. Changes
    ''' to BorderColor or BorderSize only show on the next repaint.
    ''' </summary>
    Private _BorderStyle As ButtonBorderStyle = ButtonBorderStyle.Solid
    Public Shadows Property BorderStyle As ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(value As ButtonBorderStyle)
            _BorderStyle = value
            Invalidate()
        End Set
    End Property

    Sub New()
        DoubleBuffered = True
        ' The whole control repaints on resize, so the border moves to the new edges.
        ResizeRedraw = True
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' CInt rounds BorderSize to even, so 2.5 gives 2 and 3.5 gives 4. The border is drawn
        ' inside ClientRectangle, over the base paint.
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, BorderColor, CInt(BorderSize), BorderStyle,
                                BorderColor, CInt(BorderSize), BorderStyle, BorderColor, CInt(BorderSize), BorderStyle,
                                BorderColor, CInt(BorderSize), BorderStyle)
    End Sub
End Class
