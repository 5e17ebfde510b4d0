' Builds a borderless, top-most dialog whose buttons, input boxes and colour scheme depend on a
' DialogStyle. Each constructor suspends layout and runs InitializeComponents. That routine sizes
' the form relative to the active form and loads the fonts through SetFont. It then creates every
' label, textbox and button and calls SetControlsStyle to choose the master colour and place the
' controls. Finally it derives light and dark shades and adds only the controls the chosen style
' uses. Button handlers record a DialogResult and close the form, and painting draws a diagonal
' gradient and a two-tone border from the same shades.
Imports System.Drawing.Drawing2D

Public Class i68MsgBox

#Region " Properties& Declarations & Enums "
    ''' <summary>
    ''' SetControlsStyle selects cases with ranges such as Information To BlockingError, so the
    ''' numeric order of these members decides which layout and colour each style gets; a style
    ''' inserted mid-range joins that range.
    ''' </summary>
    Public Enum DialogStyle
        Information = 0
        Alert = 1
        Exception = 2
        BlockingError = 3
        QuestionYN = 4
        ConflictYN = 5
        ExceptionYN = 6
        QuestionYNC = 7
        ConflictYNC = 8
        ExceptionYNC = 9
        GenericInput = 10
        RangeInput = 11
    End Enum
    ''' <summary>
    ''' Backing fields read directly by DrawBorder for all four edges.
    ''' </summary>
    Dim _BorderStyle As ButtonBorderStyle
    Dim _BorderSize As Single

    WithEvents lblTitle As i68ShadowLabel
    WithEvents lblMessage As i68ShadowLabel
    WithEvents txtInput As i68TextBox
    WithEvents txtRange As i68TextBox
    WithEvents OkButton As i68BevelButton
    WithEvents NoButton As i68BevelButton
    WithEvents NullButton As i68BevelButton
    WithEvents YesButton As i68BevelButton

    Private colorWhite As Color = Color.FromArgb(255, 250, 250, 250)
    Dim colorRed As Color = Color.FromArgb(255, 215, 65, 55)
    Dim colorYellow As Color = Color.FromArgb(255, 225, 155, 60)
    Dim colorGreen As Color = Color.FromArgb(255, 65, 170, 95)
    Dim colorBlue As Color = Color.FromArgb(255, 75, 145, 230)
    ''' <summary>
    ''' MasterColor is set by SetControlsStyle; LightColor and DarkColor are derived from it
    ''' afterwards and feed both the controls and the painted background and border.
    ''' </summary>
    Dim MasterColor, LightColor, DarkColor As Color
    Dim FontSize As Int32
    ''' <summary>
    ''' Fraction of the form height used as the Top of the button row; 0.65 by default, 0.7 for the
    ''' input styles.
    ''' </summary>
    Dim TopPaddingPercentValue As Single
    Dim MessageFont, TitleFont As Font

    ''' <summary>
    ''' Only the New(title, message) constructor reads this, before any code has assigned it, so it
    ''' passes 0, which is Information.
    ''' </summary>
    Public Property DialogMode As Int32

    Public Property BorderSize As Single
        Get
            Return _BorderSize
        End Get
        Set(ByVal value As Single)
            _BorderSize = value
            ' Values above 10 fall back to 2, for example 12 becomes 2 while 8 is kept.
            If _BorderSize > 10 Then _BorderSize = 2
            ' Repaints only in the designer; at run time the new size shows on the next paint.
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property

    Public Overridable Property BorderStyle As ButtonBorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal value As ButtonBorderStyle)
            _BorderStyle = value
            If Me.DesignMode Then Me.Invalidate()
        End Set
    End Property
#End Region

#Region " Basic Buttons Actions "

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Setting DialogResult records the answer a caller of ShowDialog receives; the OK button
        ' and the Enter-key handler share this pair of steps.
        DialogResult = DialogResult.OK
        Close(DialogResult)
    End Sub

    ''' <summary>
    ''' Reacts on key release and only to Enter, so the focused button answers without a mouse
    ''' click.
    ''' </summary>
    Private Sub OkButton_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OkButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.OK
            Close(DialogResult)
        End If
    End Sub

    Private Sub YesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YesButton.Click
        DialogResult = DialogResult.Yes
        Close(DialogResult)
    End Sub

    Private Sub YesButton_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles YesButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.Yes
            Close(DialogResult)
        End If
    End Sub

    Private Sub NoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoButton.Click
        DialogResult = DialogResult.No
        Close(DialogResult)
    End Sub

    Private Sub NoButton_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NoButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.No
            Close(DialogResult)
        End If
    End Sub

    Private Sub NullButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NullButton.Click
        ' The button labelled Cancel reports DialogResult.Cancel.
        DialogResult = DialogResult.Cancel
        Close(DialogResult)
    End Sub

    Private Sub NullButton_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NullButton.KeyUp
        If e.KeyCode = Keys.Enter Then
            DialogResult = DialogResult.Cancel
            Close(DialogResult)
        End If
    End Sub

    ''' <summary>
    ''' The argument is not used; the result must already be stored in DialogResult before this is
    ''' called.
    ''' </summary>
    Public Overloads Sub Close(ByVal dialogresult As DialogResult)
        MyBase.Close()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        ' Anti-aliasing applies to the gradient fill below; the border is drawn on a separate
        ' Graphics.
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        DrawArea(e.Graphics, Me.ClientRectangle)
        ' Order matters: the border is painted after the gradient so it stays on top.
        DrawBorder(e.Graphics, Me.ClientRectangle)
    End Sub
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Takes the style from DialogMode, which is still 0 at this point, so the dialog is an
    ''' Information box.
    ''' </summary>
    Public Sub New(ByVal title As String, ByVal message As String)
        Me.SuspendLayout()
        InitializeComponents(DialogMode, title, message)
        Me.ResumeLayout()
    End Sub
    Public Sub New(ByVal style As DialogStyle, ByVal title As String, ByVal message As String)
        Me.SuspendLayout()
        InitializeComponents(style, title, message)
        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Uses the application's product name as the title.
    ''' </summary>
    Public Sub New(ByVal style As DialogStyle, ByVal message As String)
        Me.SuspendLayout()
        InitializeComponents(style, Application.ProductName, message)
        Me.ResumeLayout()
    End Sub
#End Region

#Region " Control Routine "

    Private Sub InitializeComponents(ByVal style As DialogStyle, ByVal title As String, ByVal message As String)
        'Initialize Global Configuration
        Me.StartPosition = FormStartPosition.CenterParent
        Me.TopMost = True
        Me.DialogMode = DialogStyle.Information
        Me.FormBorderStyle = FormBorderStyle.None
        Me.BorderStyle = ButtonBorderStyle.Solid
        Me.BorderSize = 8

        'Initialize Basic Properties
        If Not IsNothing(ActiveForm) Then
            With ActiveForm.Height
                Select Case ActiveForm.Height
                    Case Is < 220
                        Me.Height = 200
                    Case 220 To 600
                        Me.Height = 220
                    Case 601 To 768
                        Me.Height = ActiveForm.Height * 30 / 100
                    Case Else
                        Me.Height = ActiveForm.Height * 26 / 100
                End Select
            End With

            With ActiveForm.Width
                Select Case ActiveForm.Width
                    Case Is < 390
                        Me.Width = 350
                    Case 390 To 800
                        Me.Width = 400
                    Case 801 To 1368
                        Me.Width = ActiveForm.Width * 32 / 100
                    Case Else
                        Me.Width = ActiveForm.Width * 28 / 100
                End Select
            End With
        Else
            Me.Height = 200
            Me.Width = 320
        End If

        Me.Top = (SystemInformation.WorkingArea.Height - Me.Height) / 2.5
        SetFont()

        'Set Controls Properties
        'title label
        lblTitle = New i68ShadowLabel
        With lblTitle
            .Text = title
            .Font = TitleFont
            .Width = Me.Width - Me.Width * 10 / 100
            .Top = Me.Width * 5 / 100
            .Left = (Me.Width - .Width) / 2
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .ShadowOffsets = New Point(2, 3)
            .ShadowColor = colorWhite
            .IsMouseActive = False
        End With

        'message label
        lblMessage = New i68ShadowLabel
        With lblMessage
            .Text = message
            .Font = MessageFont
            .Top = Me.Width * 15 / 100
            .Width = Me.Width - Me.Width * 8 / 100
            .Left = Me.Width * 5 / 100
            .Height = Me.Height * 50 / 100
            .TextAlign = ContentAlignment.TopLeft
            .ForeColor = colorWhite
            .ShadowOffsets = New Point(2, 3)
            .ShadowColor = Color.Black
            .IsMouseActive = False
        End With

        'user input textbox
        txtInput = New i68TextBox
        With txtInput
            .Font = MessageFont
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Width = Me.Width / 5
            .Top = Me.Height * 53 / 100
        End With

        'variable range input textbox
        txtRange = New i68TextBox
        With txtRange
            .Font = MessageFont
            .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            .Width = Me.Width / 5
            .Top = Me.Height * 53 / 100
        End With

        'buttons
        OkButton = New i68BevelButton
        With OkButton
            .Height = Me.Width / 7
            .Text = "Ok"
        End With

        NoButton = New i68BevelButton
        With NoButton
            .Height = Me.Width / 7
            .Text = "No"
        End With

        NullButton = New i68BevelButton
        With NullButton
            .Height = Me.Width / 7
            .Text = "Cancel"
        End With

        YesButton = New i68BevelButton
        With YesButton
            .Height = Me.Width / 7
            .Text = "Yes"
        End With

        SetControlsStyle(style)

        'Color settings
        Me.BackColor = MasterColor
        Me.LightColor = ControlPaint.Light(Me.MasterColor, 0.55F)
        Me.DarkColor = ControlPaint.Dark(Me.MasterColor, 0.1F)

        lblTitle.ForeColor = MasterColor
        lblTitle.ForeColor = DarkColor
        lblTitle.BackColor = LightColor
        lblMessage.BackColor = Color.Transparent

        OkButton.BackColor = MasterColor
        OkButton.BorderColor = MasterColor
        OkButton.HoverColor = LightColor
        OkButton.ForeColor = ControlPaint.DarkDark(LightColor)

        NoButton.BackColor = MasterColor
        NoButton.BorderColor = MasterColor
        NoButton.HoverColor = LightColor
        NoButton.ForeColor = ControlPaint.DarkDark(LightColor)

        NullButton.BackColor = MasterColor
        NullButton.BorderColor = MasterColor
        NullButton.HoverColor = LightColor
        NullButton.ForeColor = ControlPaint.DarkDark(LightColor)

        YesButton.BackColor = MasterColor
        YesButton.BorderColor = MasterColor
        YesButton.HoverColor = LightColor
        YesButton.ForeColor = ControlPaint.DarkDark(LightColor)

        txtInput.BackColor = colorWhite
        txtInput.ForeColor = MasterColor
        txtRange.BackColor = colorWhite
        txtRange.ForeColor = MasterColor

        'Add controls
        Select Case style
            Case DialogStyle.Information, DialogStyle.Alert, _
                DialogStyle.Exception, DialogStyle.BlockingError
                Me.Controls.Add(Me.OkButton)
                Me.ActiveControl = Me.OkButton

            Case DialogStyle.QuestionYN, DialogStyle.ConflictYN, _
                DialogStyle.ExceptionYN
                Me.Controls.Add(Me.YesButton)
                Me.Controls.Add(Me.NoButton)
                Me.ActiveControl = Me.NoButton

            Case DialogStyle.QuestionYNC, DialogStyle.ConflictYNC, _
                DialogStyle.ExceptionYNC
                Me.Controls.Add(Me.YesButton)
                Me.Controls.Add(Me.NoButton)
                Me.Controls.Add(Me.NullButton)
                Me.ActiveControl = Me.NullButton

            Case DialogStyle.GenericInput
                Me.Controls.Add(Me.txtInput)
                Me.Controls.Add(Me.OkButton)
                Me.Controls.Add(Me.NullButton)
                Me.ActiveControl = Me.txtInput

            Case DialogStyle.RangeInput
                Me.Controls.Add(Me.txtInput)
                Me.Controls.Add(Me.txtRange)
                Me.Controls.Add(Me.OkButton)
                Me.Controls.Add(Me.NullButton)
                Me.ActiveControl = Me.txtInput
        End Select

        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblMessage)

    End Sub

    Private Sub DrawArea(ByVal g As Graphics, ByVal rectangle As Rectangle)
        ' LinearGradientBrush rejects a rectangle with zero width or height, so an empty side is
        ' widened to 1 pixel.
        If rectangle.Width = 0 Then
            rectangle.Width += 1
        End If
        If rectangle.Height = 0 Then
            rectangle.Height += 1
        End If
        ' ForwardDiagonal runs from the top-left corner in LightColor to the bottom-right corner
        ' in DarkColor.
        Dim b As LinearGradientBrush = New LinearGradientBrush(rectangle, LightColor, DarkColor, LinearGradientMode.ForwardDiagonal)

        Dim p As GraphicsPath = New GraphicsPath
        p.AddRectangle(rectangle)
        g.FillPath(b, p)
        b.Dispose()
        p.Dispose()
    End Sub

    Private Sub DrawBorder(ByVal g As Graphics, ByVal rectangle As Rectangle)
        If rectangle.Width = 0 Then
            rectangle.Width += 1
        End If
        If rectangle.Height = 0 Then
            rectangle.Height += 1
        End If
        ' Drawing uses a Graphics created from the window handle rather than the one passed in,
        ' and that Graphics is disposed below.
        g = Graphics.FromHwnd(MyBase.Handle)
        Dim e As New PaintEventArgs(g, rectangle)
        ' Left and top edges use LightColor and right and bottom use DarkColor, which gives a
        ' raised look with a uniform width and style.
        ControlPaint.DrawBorder(e.Graphics, e.ClipRectangle, Me.LightColor, Me._BorderSize, Me._BorderStyle, Me.LightColor, Me._BorderSize, Me._BorderStyle, Me.DarkColor, Me._BorderSize, Me._BorderStyle, Me.DarkColor, Me._BorderSize, Me._BorderStyle)

        g.Dispose()
        e.Dispose()
    End Sub

    ''' <summary>
    ''' Must run after the buttons and textboxes exist, since it sets their positions. It must also
    ''' run before the shades are derived, because it sets MasterColor.
    ''' </summary>
    Public Sub SetControlsStyle(ByVal style As Int32)
        ' default setting
        TopPaddingPercentValue = 0.65

        Select Case style
            ' Example with a 400x220 form: the OK button gets Top 143, Width 80 and Left 160,
            ' which centres it (160 + 80 + 160 = 400).
            Case DialogStyle.Information To DialogStyle.BlockingError
                If style = DialogStyle.Information Then MasterColor = colorGreen
                If style = DialogStyle.Alert Then MasterColor = colorYellow
                If style = DialogStyle.Exception Or style = DialogStyle.BlockingError Then MasterColor = colorRed

                With OkButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 2)
                End With


            ' On a 400-wide form, Yes spans 80 to 160 and No spans 240 to 320, leaving an 80-pixel
            ' gap in the middle.
            Case DialogStyle.QuestionYN To DialogStyle.ExceptionYN
                If style = DialogStyle.QuestionYN Then MasterColor = colorGreen
                If style = DialogStyle.ConflictYN Then MasterColor = colorYellow
                If style = DialogStyle.ExceptionYN Then MasterColor = colorRed

                With YesButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 1)
                End With

                With NoButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 3)
                End With

            'When there is 3 buttons
            Case DialogStyle.QuestionYNC To DialogStyle.ExceptionYNC
                If style = DialogStyle.QuestionYNC Then MasterColor = colorGreen
                If style = DialogStyle.ConflictYNC Then MasterColor = colorYellow
                If style = DialogStyle.ExceptionYNC Then MasterColor = colorRed

                With YesButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = CInt((Me.Width / 10) * 2)
                    .Left = CInt((Me.Width / 10) * 1)
                End With

                With NoButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = CInt((Me.Width / 10) * 2)
                    .Left = CInt((Me.Width / 10) * 4)
                End With

                With NullButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = CInt((Me.Width / 10) * 2)
                    .Left = CInt((Me.Width / 10) * 7)
                End With

            Case DialogStyle.GenericInput
                MasterColor = colorBlue
                TopPaddingPercentValue = 0.7   ' used for larger textboxes to fit in the space below the lblMessage

                With OkButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 1)
                End With

                With NullButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 3)
                End With

                With txtInput
                    ' With a 400-wide form the 80-wide txtInput sits at 160 to 240, exactly
                    ' between OK (80 to 160) and Cancel (240 to 320); its Top was set earlier to
                    ' 53% of the height.
                    .Left = CInt((Me.Width / 5) * 2)
                End With

            Case DialogStyle.RangeInput
                MasterColor = colorBlue
                TopPaddingPercentValue = 0.7   ' used for larger textboxes to fit in the space below the lblMessage

                With OkButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 1)
                End With

                With NullButton
                    .Top = Me.Height * TopPaddingPercentValue
                    .Width = Me.Width / 5
                    .Left = CInt((Me.Width / 5) * 3)
                End With

                With txtInput
                    .Left = CInt((Me.Width / 5) * 2)
                End With

                With txtRange
                    ' On a 400-wide form txtRange starts at 320, after the Cancel button, and
                    ' reaches the right edge.
                    .Left = CInt((Me.Width / 5) * 4)
                End With
        End Select
    End Sub

    ''' <summary>
    ''' InitializeComponents calls this before building the labels, because they read TitleFont and
    ''' MessageFont; the title is one point larger than the message.
    ''' </summary>
    Public Sub SetFont()
        Dim fontname As String = "Arial"
        MessageFont = New Font(fontname, 11, FontStyle.Bold)
        TitleFont = New Font(fontname, 12, FontStyle.Bold)
        Me.Font = MessageFont
    End Sub
#End Region


End Class
