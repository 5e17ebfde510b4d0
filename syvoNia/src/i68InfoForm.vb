' A borderless form that covers another form at the same size and position and shows one file as
' plain or Unicode text, rich text, an HTML page or an image. InfoMode and FileName must be set
' before Show. The constructors hide every viewer and the form itself. Show then loads the file
' into the viewer that matches the mode, makes that viewer visible and fades the form in through
' Opacity. The Location and Size members keep the border box and the viewers inset inside the
' form. Double-click, the close menu item, End or Escape dispose the active viewer and close the
' form, and closing fades it out.
Imports syvoNia.i68Functions

Public Class i68InfoForm

#Region "Variables"


    Dim _Height, _Width, _Top, _Left As Integer

    Public Property InfoMode As InfoModes
    Public Property FileName As String

    Enum InfoModes
        Text
        UnicodeText
        RichText
        Html
        Image
        Video
    End Enum
#End Region

#Region "Properties"

    ''' <summary>
    ''' Declared with Overloads, not Overrides, so this setter runs only when reached through an
    ''' i68InfoForm reference, as Show does; the inner placement is fixed whatever point is passed.
    ''' </summary>
    Overloads Property Location() As Point
        Get
            Return MyBase.Location
        End Get
        Set(ByVal value As Point)
            MyBase.Location = value
            bbox.Location = New Point(10, 10)

            Dim Offset As Point
            Offset.X = 4 : Offset.Y = 5
            textbox.Location = Offset
            webbox.Location = Offset
            picbox.Location = Offset

        End Set
    End Property

    Overloads Property Size() As Size
        Get
            Return MyBase.Size
        End Get
        Set(ByVal value As Size)
            MyBase.Size = value
            Dim InnerSize As Size
            InnerSize = value
            '------------------------------
            InnerSize.Height -= 24 : InnerSize.Width -= 24
            bbox.Size = InnerSize
            '--------------------------------
            InnerSize.Width -= 8 : InnerSize.Height -= 9
            Textbox.Size = InnerSize
            webbox.Size = InnerSize
            picbox.Size = InnerSize
        End Set
    End Property

#End Region

#Region "Control Events"

    Private Sub InfoForm_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick, bbox.DoubleClick, Textbox.DoubleClick, picbox.DoubleClick, mnuDxClose.Click
        ' Only the viewer for the current mode is disposed; Text, UnicodeText, RichText and Video
        ' all fall to the text box.
        Select Case InfoMode
            Case InfoModes.Html : webbox.Dispose()
            Case InfoModes.Image : picbox.Dispose()
            Case Else : Textbox.Dispose()
        End Select
        bbox.Dispose()
        Me.Close()
    End Sub


    Private Sub FifaForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FadeOut()
    End Sub

    Private Sub FifaForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, bbox.KeyDown, Textbox.KeyDown, picbox.KeyDown
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then
            Select Case InfoMode
                Case InfoModes.Html : webbox.Dispose()
                Case InfoModes.Image : picbox.Dispose()
                Case Else : Textbox.Dispose()
            End Select
            bbox.Dispose()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The web box reports keys through PreviewKeyDown instead of the shared KeyDown handler; here
    ''' only the web box is disposed before closing.
    ''' </summary>
    Private Sub WebBox_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles webbox.PreviewKeyDown
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then
            webbox.Dispose()
            Me.Close()
        End If
    End Sub

#End Region

#Region "Init and Layout"

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        CustomizeLayout()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Sub New(ByVal Manager As i68FifaManager)
        ' This call is required by the designer.
        InitializeComponent()
        CustomizeLayout()
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Public Sub CustomizeLayout()
        ' Width and Height go through the base properties, not the Size member above, so the
        ' viewers are laid out only once Show sets Size.
        Me.Width = 600 : Me.Height = 400
        ' Manual placement makes Windows keep the Location that Show assigns.
        Me.StartPosition = FormStartPosition.Manual
        bbox.BackColor = Color.SlateGray
        bbox.ForeColor = Color.Beige

      
        Dim fpath As String = Application.StartupPath + "\PrgData\i68bgd.jpg"
        ' The background image is optional, and when it exists the fades also skip their 50 ms
        ' waits.
        If IO.File.Exists(fpath) Then Me.BackgroundImage = LoadAndFreeImage(fpath)
        textbox.Visible = False
        webbox.Visible = False
        picbox.Visible = False
        Me.Visible = False
    End Sub

    Public Sub FadeIn()
        Dim count As Integer = 0
        ' Count runs 0, 9, …, 99, which is 12 steps from opacity 0.00 to 0.99, so the form never
        ' reaches full opacity.
        Do Until count > 99
            Me.Opacity = count / 100
            If Me.BackgroundImage Is Nothing Then System.Threading.Thread.Sleep(50)
            Me.Refresh()
            count += 9
        Loop
    End Sub

    Public Sub FadeOut()
        Dim count As Integer = 99
        ' Count runs 99 down to 0 in 12 steps; with no background image that is about 600 ms of
        ' sleeping on the UI thread before the close goes ahead.
        Do Until count < 0
            Me.Opacity = count / 100
            If Me.BackgroundImage Is Nothing Then System.Threading.Thread.Sleep(50)
            Me.Refresh()
            count += -9
        Loop
    End Sub

    Public Overloads Sub Show(ByVal Form As Form)

        ' The form takes the passed form's size and position so that it overlays it exactly, and
        ' the Size and Location members lay out the viewers at the same time.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.Size = Form.Size
        Me.Location = Form.Location

        Select Case InfoMode
            Case InfoModes.Text
                textbox.LoadFile(FileName, RichTextBoxStreamType.PlainText)
                textbox.SelectAll()
                ' Plain and Unicode text are restyled as a whole to 10 pt Verdana in dark blue,
                ' with the caret then moved back to the start; rich text keeps the formatting
                ' stored in its file.
                textbox.SelectionFont = New Font("Verdana", 10, FontStyle.Regular)
                textbox.SelectionColor = Color.FromArgb(0, 0, 65)
                textbox.Select(0, 0)
                textbox.Visible = True
            Case InfoModes.UnicodeText
                textbox.LoadFile(FileName, RichTextBoxStreamType.UnicodePlainText)
                textbox.SelectAll()
                textbox.SelectionFont = New Font("Verdana", 10, FontStyle.Regular)
                textbox.SelectionColor = Color.FromArgb(0, 0, 65)
                textbox.Select(0, 0)
                textbox.Visible = True
            Case InfoModes.RichText
                textbox.LoadFile(FileName, RichTextBoxStreamType.RichText)
                textbox.Visible = True
            Case InfoModes.Html
                webbox.Navigate(FileName)
                webbox.Visible = True
            Case InfoModes.Image
                picbox.BackgroundImage = LoadAndFreeImage(FileName)
                picbox.Visible = True
            Case Else
                ' Video and any other value have no viewer here; the call breaks into an attached
                ' debugger, and the form still opens with no viewer shown.
                Debugger.Break()
        End Select

        ' Opacity is zeroed before the form becomes visible, so it cannot appear at full strength
        ' before the fade starts.
        Me.Opacity = 0
        Me.Visible = True
        Me.FadeIn()
       
    End Sub


#End Region

End Class
