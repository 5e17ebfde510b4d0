''' <summary>
''' A flat button with a painted border that takes HoverColor as back colour while the mouse is on
''' it. Disabled in ForecolorOnly mode it keeps its colours and only greys its text.
''' </summary>
Public Class i68BevelButton
    Inherits Button

    Property BorderColor As Color = Color.SlateGray
    Property BorderSize As Single = 2
    Property BorderStyle As ButtonBorderStyle = ButtonBorderStyle.Solid
    Property HoverColor As Color = Color.CornflowerBlue
    Property IsMouseActive As Boolean = True
    Property DisabledMode As DisabledModes = DisabledModes.ForecolorOnly

    Private StoredBackColor As Color

    Enum DisabledModes
        ForecolorOnly
        Standard
    End Enum

    Sub New()
        FlatStyle = Windows.Forms.FlatStyle.Flat
        FlatAppearance.BorderSize = 0
    End Sub

    Public Sub Enable()
        Enabled = True
        Invalidate()
    End Sub

    Public Sub Disable()
        ' The hover colour is dropped, so a button disabled under the mouse shows its own colour.
        If IsMouseActive AndAlso BackColor = HoverColor AndAlso Not StoredBackColor.IsEmpty Then BackColor = StoredBackColor
        Enabled = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        If IsMouseActive AndAlso Enabled Then
            StoredBackColor = BackColor
            BackColor = HoverColor
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If IsMouseActive AndAlso Not StoredBackColor.IsEmpty Then BackColor = StoredBackColor
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The text is drawn here while enabled too: Mono leaves it out of a button as low as the bar's
        ' LOG button.
        If Enabled OrElse DisabledMode = DisabledModes.ForecolorOnly Then
            e.Graphics.Clear(BackColor)
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, If(Enabled, ForeColor, ControlPaint.Dark(ForeColor, 0.3)),
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, BorderColor, CInt(BorderSize), BorderStyle,
                                BorderColor, CInt(BorderSize), BorderStyle, BorderColor, CInt(BorderSize), BorderStyle,
                                BorderColor, CInt(BorderSize), BorderStyle)
    End Sub
End Class
