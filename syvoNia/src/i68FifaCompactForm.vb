''' <summary>
''' A borderless compact form that turns clicks on its Go and Exit buttons into events and keeps the
''' Go button's state in step with the form's status. Both status changes and Go clicks call
''' SetControls, so Go is enabled only while work is unfinished and the status is Waiting. Exit is
''' refused during Reading or Writing. Otherwise it raises ExitButtonClick and, when CanCloseProgram
''' allows, closes the application from a separate foreground thread. ObjectsColor applies one color
''' to the bar and both buttons.
''' </summary>
Public Class i68FifaCompactForm
    Inherits i68FifaForm

    Private _ObjectsColor As Color = Color.SlateGray

    Private Sub i68FifaCompactForm_CurrentStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentStatusChanged

        SetControls()

    End Sub

    Public Shadows Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click

        ' During Reading or Writing the click only shows alert 14 and returns, so no exit event is
        ' raised mid-operation.
        If CurrentStatus = i68FifaForm.FormStatusModes.Reading Or CurrentStatus = i68FifaForm.FormStatusModes.Writing Then
            Manager.ShowAlertMessage(14, "")
            Exit Sub
        End If
        
        ' The first click just sets the interrupted flag; a later click, with the flag already
        ' set, asks through alert 13 and stops on No.
        If IsWorkInterrupted Then
            If Manager.ShowAlertMessage(13, "") = DialogResult.No Then Exit Sub
        Else
            IsWorkInterrupted = True
        End If

        ' Handlers run before CanCloseProgram is checked.
        RaiseEvent ExitButtonClick(Me, New System.EventArgs)

        If CanCloseProgram Then
            'The Form must be closed by thread because the Exit button was clicked
            'within an event of the thread of its own
            Dim ExitThread As New System.Threading.Thread(AddressOf ExitApplication)
            ' A foreground thread keeps the process alive until ExitApplication has finished.
            ExitThread.IsBackground = False
            ExitThread.Start()
        End If

    End Sub

    Public Shadows Sub btnGo_Click(sender As System.Object, e As System.EventArgs) Handles btnGo.Click
        RaiseEvent GoButtonClick(Me, New System.EventArgs)
        ' Re-evaluated after the handlers run, since they may change the status or completion.
        SetControls()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeLayout()

    End Sub

    Public Sub InitializeLayout()

        Me.SuspendLayout()

        Me.Width = 580
        Me.Height = 360
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ForeColor = Color.Gainsboro
        
        Me.ResumeLayout()

    End Sub

    Public Overloads Overrides Sub SetMainToolTips(ByVal ToTip As ToolTip)

        MyBase.SetMainToolTips(ToTip)

        Dim txt As String
        With LanguageReader
            txt = ""
            .SectionName = "ToolTips"

            .KeyName = "CancelButton"
            txt = .ReadKey

            ' An empty read means the language file has no entry, so an English default is used.
            If txt <> "" Then ToTip.SetToolTip(btnExit, txt) Else ToTip.SetToolTip(btnExit, "Exits the application.")

            .KeyName = "GoButton"
            txt = .ReadKey

            If txt <> "" Then ToTip.SetToolTip(btnGo, txt) Else ToTip.SetToolTip(btnGo, "Starts the selected procedure.")

        End With

    End Sub

    Public Sub SetControls()

        If Not IsWorkCompleted Then

            btnGo.ForeColor = colorGreen

            If CurrentStatus = i68FifaForm.FormStatusModes.Waiting Then btnGo.Enable() Else btnGo.Disable()

        Else
            btnGo.ForeColor = colorGrayed

            btnGo.Disable()

        End If

    End Sub

    Public Event GoButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ExitButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Property ObjectsColor As Color
        Get
            Return _ObjectsColor
        End Get
        Set(value As Color)
            _ObjectsColor = value
            ' The bar and both buttons are recolored on every set.
            Me.bbBar.BoxColor = value
            Me.btnGo.BackColor = value
            Me.btnExit.BackColor = value
        End Set
    End Property
End Class
