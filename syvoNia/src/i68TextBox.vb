''' <summary>
''' Extends the text box with drawn border styles and a configurable disabled text colour. Setting
''' BorderMode maps each style to the base BorderStyle and to a flag saying whether a custom border
''' must be painted. WndProc then paints that border on the parent's surface, around the control's
''' bounds, each time message 15 arrives. ForeColor writes are mirrored into a stored colour, so on
''' message 10 an enabled box gets its colour back and a disabled one can show DisabledColor
''' instead. The constructor sets defaults through CustomizeLayout, which goes through BorderMode's
''' setter so the flag matches the style.
''' </summary>
Public Class i68TextBox
    Inherits TextBox
    Private _BorderMode As BorderStyles
    Private StoredForecolor As Color
    ''' <summary>
    ''' True when WndProc must paint a border itself; only the BorderMode setter changes it, and it
    ''' is False for Fixed3D and None, which leave the border to the base control or show none.
    ''' </summary>
    Private HavetoDrawBorder As Boolean
    Property BorderColor As Color
    ''' <summary>
    ''' Holds a DisabledModeColor value as an Integer; WndProc compares it against that enum's
    ''' members.
    ''' </summary>
    Property DisabledColorMode As Integer
    Property DisabledColor As Color

    ''' <summary>
    ''' Hidden from the designer and editor so borders are chosen through BorderMode, whose setter
    ''' writes this value together with the drawing flag.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    Public Shadows Property BorderStyle As System.Windows.Forms.BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = value
        End Set
    End Property

    Property BorderMode As BorderStyles
        Set(value As BorderStyles)
            Select Case value
                Case BorderStyles.Fixed3D
                    BorderStyle = Windows.Forms.BorderStyle.Fixed3D
                    HavetoDrawBorder = False


                Case BorderStyles.FixedBold
                    BorderStyle = Windows.Forms.BorderStyle.None
                    HavetoDrawBorder = True

                Case BorderStyles.FixedDouble
                    BorderStyle = Windows.Forms.BorderStyle.None
                    HavetoDrawBorder = True

                Case BorderStyles.FixedPadded
                    BorderStyle = Windows.Forms.BorderStyle.None
                    HavetoDrawBorder = True

                Case BorderStyles.FixedSingle, BorderStyles.FixedEnlarged, BorderStyles.InsetSingle
                    BorderStyle = Windows.Forms.BorderStyle.None
                    HavetoDrawBorder = True

                Case BorderStyles.None
                    BorderStyle = Windows.Forms.BorderStyle.None
                    HavetoDrawBorder = False

            End Select

            ' Stored after the mapping so that WndProc's Select on BorderMode picks the matching
            ' drawing branch.
            _BorderMode = value

            ' Refreshing only at design time lets the designer show the new border at once.
            If DesignMode Then
                Refresh()
            End If
        End Set
        Get
            Return _BorderMode
        End Get
    End Property

    Enum BorderStyles
        None
        FixedSingle
        Fixed3D
        FixedDouble
        FixedEnlarged
        FixedBold
        FixedPadded
        InsetSingle

    End Enum
    Enum DisabledModeColor
        StandardGray
        CurrentForecolor
        CurrentDisabledColor
    End Enum

    Public Overrides Property ForeColor As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(value As Color)
            ' The stored copy follows every public write, so the restore on message 10 brings back
            ' the latest colour set by callers.
            MyBase.ForeColor = value
            StoreForecolor()
        End Set
    End Property

    Sub New()
        CustomizeLayout()
    End Sub
    Protected Sub CustomizeLayout()
        Enabled = True
        ' BorderColor takes the default ForeColor once, at construction; later ForeColor changes
        ' do not move it.
        BorderColor = ForeColor
        DisabledColor = Color.SkyBlue
        DisabledColorMode = DisabledModeColor.CurrentForecolor
        ' Going through the property runs the setter, which sets HavetoDrawBorder to True for
        ' FixedSingle.
        BorderMode = BorderStyles.FixedSingle
        StoreForecolor()
        Refresh()
    End Sub

    Protected Sub StoreForecolor()
        StoredForecolor = ForeColor
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' On message 10, an enabled box gets StoredForecolor back. A disabled one keeps its
            ' colour under CurrentForecolor or switches to DisabledColor, and both of those paths
            ' return before MyBase.WndProc runs. StandardGray matches no case and falls through to
            ' the base handler.
            Case 10
                If Enabled Then
                    ' Writes through the overridden setter, which stores the same colour again.
                    ForeColor = StoredForecolor
                Else
                    Select Case DisabledColorMode
                        Case DisabledModeColor.CurrentForecolor
                            Exit Sub
                        Case DisabledModeColor.CurrentDisabledColor
                            ' The base colour is set, so the stored colour stays for the enable.
                            MyBase.ForeColor = DisabledColor
                            Exit Sub
                    End Select
                End If

            Case 15
                If HavetoDrawBorder Then
                    ' Drawing on the parent lets the border sit outside the control's own bounds,
                    ' in parent coordinates taken from Location.
                    Dim g As Graphics = Parent.CreateGraphics

                    Select Case BorderMode

                        Case BorderStyles.FixedSingle
                            ' One pixel outside each edge: at Location (10, 20) with size 100 x 23
                            ' the rectangle is (9, 19, 102, 25).
                            Dim Border As New Rectangle(Location.X - 1, Location.Y - 1, Width + 2, Height + 2)
                            ControlPaint.DrawBorder(g, Border, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid)

                        Case BorderStyles.FixedEnlarged
                            ' A 3-pixel band in BackColor fills the gap between the text and the
                            ' outer 1-pixel line drawn with Border2, which sits one pixel further
                            ' out on every side.
                            Dim Border As New Rectangle(Location.X - 3, Location.Y - 2, Width + 5, Height + 4)
                            Dim Border2 As New Rectangle(Location.X - 4, Location.Y - 3, Width + 7, Height + 6)
                            ControlPaint.DrawBorder(g, Border, BackColor, 3, ButtonBorderStyle.Solid, BackColor, 3, ButtonBorderStyle.Solid, BackColor, 3, ButtonBorderStyle.Solid, BackColor, 3, ButtonBorderStyle.Solid)
                            ControlPaint.DrawBorder(g, Border2, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid)

                        Case BorderStyles.FixedDouble
                            Dim Border As New Rectangle(Location.X - 1, Location.Y - 1, Width + 2, Height + 2)
                            ' The second line sits two pixels further out on each side, leaving a
                            ' one-pixel gap between the two lines.
                            Dim Border2 As New Rectangle(Location.X - 3, Location.Y - 3, Width + 6, Height + 6)
                            ControlPaint.DrawBorder(g, Border, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid)
                            ControlPaint.DrawBorder(g, Border2, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid)

                        Case BorderStyles.FixedBold
                            Dim Border As New Rectangle(Location.X - 3, Location.Y - 3, Width + 6, Height + 6)
                            ControlPaint.DrawBorder(g, Border, BorderColor, 3, ButtonBorderStyle.Solid, BorderColor, 3, ButtonBorderStyle.Solid, BorderColor, 3, ButtonBorderStyle.Solid, BorderColor, 3, ButtonBorderStyle.Solid)

                        Case BorderStyles.FixedPadded
                            ' Same 3-pixel offset as FixedBold but with a 1-pixel line, leaving a
                            ' two-pixel gap around the control.
                            Dim Border As New Rectangle(Location.X - 3, Location.Y - 3, Width + 6, Height + 6)
                            ControlPaint.DrawBorder(g, Border, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid, BorderColor, 1, ButtonBorderStyle.Solid)

                        Case BorderStyles.InsetSingle
                            Dim Border As New Rectangle(Location.X - 1, Location.Y - 1, Width + 2, Height + 2)
                            ' The inset style shades each edge from BorderColor rather than
                            ' drawing a flat line.
                            ControlPaint.DrawBorder(g, Border, BorderColor, 1, ButtonBorderStyle.Inset, BorderColor, 1, ButtonBorderStyle.Inset, BorderColor, 1, ButtonBorderStyle.Inset, BorderColor, 1, ButtonBorderStyle.Inset)


                    End Select
                    ' The Graphics came from CreateGraphics, so it is released here after each
                    ' paint.
                    g.Dispose()
                End If
        End Select
        ' Base handling runs after the border is drawn, for every message that did not return
        ' earlier.
        MyBase.WndProc(m)
    End Sub

End Class
