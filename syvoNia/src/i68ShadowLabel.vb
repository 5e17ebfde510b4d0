''' <summary>
''' An i68ActiveLabel whose text is painted twice: first in ShadowColor, moved by ShadowOffsets,
''' then in ForeColor.
''' </summary>
Public Class i68ShadowLabel
    Inherits i68ActiveLabel

    Property ShadowColor As Color = Color.Black
    Property ShadowOffsets As Point = New Point(2, 2)

    ''' <summary>
    ''' With AutoSize on, the label keeps its width and takes the height of its wrapped lines and
    ''' their shadow, so a control placed under it can follow its Height.
    ''' </summary>
    Public Overrides Function GetPreferredSize(ByVal proposedSize As Size) As Size
        If Not AutoSize Then Return MyBase.GetPreferredSize(proposedSize)
        Return New Size(Width, TextRenderer.MeasureText(Text, Font, New Size(Width, Integer.MaxValue), TextFormatFlags.WordBreak).Height + ShadowOffsets.Y)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak
        Select Case TextAlign
            Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                flags = flags Or TextFormatFlags.HorizontalCenter
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                flags = flags Or TextFormatFlags.Right
        End Select
        Dim shadowArea As Rectangle = ClientRectangle
        shadowArea.Offset(ShadowOffsets)
        TextRenderer.DrawText(e.Graphics, Text, Font, shadowArea, ShadowColor, flags)
        TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor, flags)
    End Sub
End Class
