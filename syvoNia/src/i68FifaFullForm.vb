''' <summary>
''' A borderless main window, sized to the working area but capped at 1366x768, whose buttons are
''' re-raised as public events and whose enabled state follows the form's status, work state and
''' database state. The constructor builds the designer controls, and then InitializeLayout sizes
''' the form, scales the fonts and places the controls from a 1366x768 layout. The Exit, DB Update
''' and DB Cancel buttons start foreground threads, clear IsDatabaseChanged and call SetControls.
''' SetControls also runs on every CurrentStatusChanged. ObjectsColor pushes one colour to the form
''' and its buttons, then raises ObjectsColorChanged.
''' </summary>
Public Class i68FifaFullForm

    'Cambio il colore degli oggetti, e lancio l'evento

    Private _ObjectsColor As Color = Color.SlateGray
    ''' <summary>
    ''' The getter returns only the stored field, so a later direct change to BackColor elsewhere is
    ''' not reflected here.
    ''' </summary>
    Public Property ObjectsColor() As Color
        Get
            Return _ObjectsColor
        End Get
        Set(ByVal value As Color)
            _ObjectsColor = value
            Me.BackColor = value
            Me.bbBar.BoxColor = value
            Me.btnGo.BackColor = value
            Me.btnExit.BackColor = value
            Me.btnCommand.BackColor = value
            Me.btnDBCancel.BackColor = value
            Me.btnDBUpdate.BackColor = value
            ' Raised after every control has been recoloured, and also when the new value equals
            ' the old one.
            RaiseEvent ObjectsColorChanged(Me, New EventArgs)
        End Set
    End Property

    'Creo gli eventi per le nuove proprietà
    Public Event ExitButtonClick(sender As Object, e As EventArgs)
    Public Event CommandButtonClick(sender As Object, e As EventArgs)
    Public Event DBUpdateClick(sender As Object, e As EventArgs)
    Public Event DBCancelClick(sender As Object, e As EventArgs)
    Public Event GoButtonClick(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Unlike the click events, this one comes from the ObjectsColor setter, not from a button.
    ''' </summary>
    Public Event ObjectsColorChanged(sender As Object, e As EventArgs)

    'Quando si cambia lo status cambia anche il colore degli oggetti
    Private Sub i68FifaFullForm_CurrentStatusChanged(sender As Object, e As EventArgs) Handles Me.CurrentStatusChanged
        ' Any status change re-evaluates which buttons are enabled and how they are coloured.
        SetControls()
    End Sub

    'Setto il comportamento del pulsante Exit

    Public Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Or evaluates both comparisons; closing is refused with alert 14 while the status is
        ' Reading or Writing.
        If CurrentStatus = FormStatusModes.Reading Or CurrentStatus = FormStatusModes.Writing Then
            Manager.ShowAlertMessage(14, "")
            Exit Sub
        End If
        ' Only a No answer cancels the exit; any other dialog result continues.
        If IsWorkInterrupted Then
            If Manager.ShowAlertMessage(13, "") = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        ' Subscribers are notified before CanCloseProgram is read, so the event fires even when
        ' the program does not close.
        RaiseEvent ExitButtonClick(Me, New EventArgs())

        If CanCloseProgram Then
            Dim ExitThread As Threading.Thread
            'Chiudo l'applicazione
            'vado in un thread in background
            ExitThread = New Threading.Thread(AddressOf ExitApplication)
            ' A foreground thread keeps the process alive until ExitApplication returns, even if
            ' the UI thread has ended.
            ExitThread.IsBackground = False
            ExitThread.Start()
        End If
    End Sub

    'Lancio l'evento quando si clicca il pulsante command
    Public Sub btnCommand_Click(sender As Object, e As EventArgs) Handles btnCommand.Click


        RaiseEvent CommandButtonClick(Me, New EventArgs())

    End Sub


    'Lancio l'evento quando si clicca il pulsante Go!
    Public Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click

        RaiseEvent GoButtonClick(Me, New EventArgs())


    End Sub
    'Minimizzo l'applicazione
    Private Sub btnMinimize_Click(sender As Object, e As EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub


    ''' <summary>
    ''' The undo thread starts only when there are unsaved changes. If creating or starting it
    ''' throws, the exception is swallowed and the flag reset below is skipped, but the event and
    ''' SetControls still run.
    ''' </summary>
    Public Sub btnCancelDB_Click(sender As Object, e As EventArgs) Handles btnDBCancel.Click
        Try
            If Me.IsDatabaseChanged = True Then

                Dim UndoDatabase As Threading.Thread

                UndoDatabase = New Threading.Thread(AddressOf StartDBUndoing)
                UndoDatabase.IsBackground = False
                UndoDatabase.Start()

            End If

            ' Cleared at once, without waiting for StartDBUndoing to finish, so SetControls greys
            ' out both DB buttons immediately.
            Me.IsDatabaseChanged = False

        Catch ex As Exception

        End Try

        'Lancio l'evento
        RaiseEvent DBCancelClick(Me, New EventArgs)

        SetControls()
    End Sub


    ''' <summary>
    ''' This mirrors the cancel handler but runs UpdateDBFile on a foreground thread, so the save
    ''' can finish even if the window closes.
    ''' </summary>
    Public Sub btnUpdateDB_Click(sender As Object, e As EventArgs) Handles btnDBUpdate.Click


        Try
            If Me.IsDatabaseChanged = True Then

                Dim SaveDatabase As Threading.Thread

                SaveDatabase = New Threading.Thread(AddressOf UpdateDBFile)
                SaveDatabase.IsBackground = False
                SaveDatabase.Start()

            End If

            ' Reset before the save thread completes, so the DB buttons are disabled while it is
            ' still writing.
            Me.IsDatabaseChanged = False

        Catch ex As Exception

        End Try

        'Lancio l'evento
        RaiseEvent DBUpdateClick(Me, New EventArgs)
        SetControls()
    End Sub


#Region "Configurazione form"


    'Costruttore
    Public Sub New()
        InitializeComponent()
        ' This must follow InitializeComponent, because it moves and re-fonts controls that the
        ' designer creates.
        InitializeLayout()
    End Sub

    'Configuro la form

    Public Sub InitializeLayout()


        ' Layout stays suspended until ResumeLayout at the end, so the many size and position
        ' changes are applied together.
        Me.SuspendLayout()

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        'Dimensiono la form
        Me.Width = My.Computer.Screen.WorkingArea.Width
        ' For example, a 1920x1040 working area gives 1366x768, while a 1280x720 area is kept as
        ' is.
        If My.Computer.Screen.WorkingArea.Width > 1366 Then Me.Width = 1366
        Me.Height = My.Computer.Screen.WorkingArea.Height
        If My.Computer.Screen.WorkingArea.Height > 768 Then Me.Height = 768
        Me.CenterToParent()

        'Se supera la dimensione di 1366 * 768 passo al formato largo
        Dim MyFont As Font

        ' Wide layouts use a 12-point base font and others an 11-point one, both scaled by the
        ' capped height over 768.
        If IsWide() Then


            Dim MyFontSize As Single = 12
            ' The font scales with the capped form height, so on any area 768 pixels high or more
            ' it stays 12 points.
            MyFontSize = (Me.Height * MyFontSize) / 768

            MyFont = New System.Drawing.Font("Verdana", MyFontSize)


        Else


            Dim MyFontSize As Single = 11
            ' A height of 720 gives 11 * 720 / 768 = 10.3125 points.
            MyFontSize = (Me.Height * MyFontSize) / 768

            MyFont = New System.Drawing.Font("Verdana", MyFontSize)


        End If

        Me.lblMain.Font = MyFont
        Me.lblStatus.Font = MyFont

        'Posizione del Flag
        Me.btnFlag.Location = New System.Drawing.Point(ConvertWidthfrom1366x768Resolution(1098), ConvertHeightfrom1366x768Resolution(62))
        'Posizione del logo
        Me.btnFifaMaster.Location = New System.Drawing.Point(ConvertWidthfrom1366x768Resolution(1195), ConvertHeightfrom1366x768Resolution(36))
        'Posizione del logo
        Me.btnFifaFS.Location = New System.Drawing.Point(ConvertWidthfrom1366x768Resolution(1077), ConvertHeightfrom1366x768Resolution(100))
        'Posizione dell'etichetta principale
        Me.lblMain.Location = New Point(ConvertWidthfrom1366x768Resolution(14), ConvertHeightfrom1366x768Resolution(692))
        'Posizione dell'etichetta secondaria
        Me.lblStatus.Left = ConvertWidthfrom1366x768Resolution(14)
        'Posizione della barra principale
        Me.bbBar.Location = New Point(CenterOnParentHorizontal(Me.bbBar.Width, Me.Width, 0), ConvertHeightfrom1366x768Resolution(690))

        'Setto il colore di sfondo
        Me.BackColor = Color.SlateGray
        ' BackColor is set directly, bypassing ObjectsColor, so the buttons keep their own colours
        ' and no ObjectsColorChanged is raised.
        Me.ForeColor = Color.Beige

        Me.ResumeLayout()

    End Sub

#End Region
    'Active the tooltips

    Public Overrides Sub SetMainToolTips(ToTip As ToolTip)
        ' The base tooltips are set first; the keys below then add or replace tooltips for this
        ' form's buttons.
        MyBase.SetMainToolTips(ToTip)
        Dim ToolTipContent As String = ""
        With LanguageReader

            ' The section is set once and applies to every key read below.
            .SectionName = "ToolTips"
            .KeyName = "CommandButton"
            ToolTipContent = .ReadKey()
            ' An empty string from ReadKey means no translation was found, so the English default
            ' is used.
            If ToolTipContent <> "" Then
                ToTip.SetToolTip(Me.btnCommand, ToolTipContent)
            Else
                ToTip.SetToolTip(Me.btnCommand, "Run the selected command.")
            End If

            .KeyName = "DBCancelButton"
            ToolTipContent = .ReadKey()
            If ToolTipContent <> "" Then
                ToTip.SetToolTip(Me.btnDBCancel, ToolTipContent)
            Else
                ToTip.SetToolTip(Me.btnDBCancel, "Cancel all DB unsaved changes.")
            End If

            .KeyName = "DBUpdateButton"
            ToolTipContent = .ReadKey()
            If ToolTipContent <> "" Then
                ToTip.SetToolTip(Me.btnDBUpdate, ToolTipContent)
            Else
                ToTip.SetToolTip(Me.btnDBUpdate, "Save all current DB changes.")
            End If

            .KeyName = "ExitButton"
            ToolTipContent = .ReadKey()
            If ToolTipContent <> "" Then
                ToTip.SetToolTip(Me.btnExit, ToolTipContent)
            Else
                ToTip.SetToolTip(Me.btnExit, "Exits the application.")
            End If

            .KeyName = "GoButton"
            ToolTipContent = .ReadKey()
            If ToolTipContent <> "" Then
                ToTip.SetToolTip(Me.btnGo, ToolTipContent)
            Else
                ToTip.SetToolTip(Me.btnGo, "Starts the selected procedure.")
            End If

            .KeyName = "MinimizeButton"
            ToolTipContent = .ReadKey()
            If ToolTipContent <> "" Then
                ToTip.SetToolTip(Me.btnMinimize, ToolTipContent)
            Else
                ToTip.SetToolTip(Me.btnMinimize, "Minimize program window.")
            End If

        End With

    End Sub

    'Activate mouse events on constrols

    Public Overridable Sub SetControls()
        ' Go is enabled only in Waiting and while the work is not completed; every other status
        ' greys it out.
        Select Case CurrentStatus
            Case FormStatusModes.Waiting
                If Not IsWorkCompleted Then
                    Me.btnGo.ForeColor = colorGreen
                    Me.btnGo.Enable()

                Else
                    Me.btnGo.ForeColor = colorGrayed
                    Me.btnGo.Disable()

                End If
            Case Else
                Me.btnGo.ForeColor = colorGrayed
                Me.btnGo.Disable()

        End Select

        'L'update del database è possibile solo quando non si sta scrivendo
        If CurrentStatus = FormStatusModes.Waiting And Manager.DatabaseIsOpen And Me.IsDatabaseChanged Then
            Me.btnDBUpdate.ForeColor = colorGreen
            Me.btnDBUpdate.Enable()
            Me.btnDBCancel.ForeColor = colorRed
            Me.btnDBCancel.Enable()

        Else
            Me.btnDBUpdate.ForeColor = colorGrayed
            Me.btnDBUpdate.Disable()
            Me.btnDBCancel.ForeColor = colorGrayed
            Me.btnDBCancel.Disable()

        End If


        ' Command depends only on the status: it is enabled in Waiting, whatever the work or
        ' database state.
        Select Case Me.CurrentStatus

            Case FormStatusModes.Waiting

                Me.btnCommand.ForeColor = colorYellow
                Me.btnCommand.Enable()


            Case Else

                Me.btnCommand.ForeColor = colorGrayed
                Me.btnCommand.Disable()


        End Select
    End Sub

End Class
