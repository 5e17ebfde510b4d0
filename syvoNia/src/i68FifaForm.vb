' Runs the borderless main window of a game patching tool, which drives startup, the patch and
' index work, the database work and shutdown through one status value. Setting CurrentStatus
' raises CurrentStatusChanged. Its handler then switches the progress bar's auto-increment and the
' status-label flashing, reads the localized status text and sets the cursor. Long jobs run on
' separate threads (OpenApplication, ExitApplication, StartDBRestoring) and touch the controls
' directly. They share the IsWorkInterrupted flag, and each loop and each Wait checks that flag to
' stop early. Every user-visible string comes from the shared LanguageReader, with built-in
' English text used when a key reads back empty. Progress is shown by setting bbBar's StepMinimum,
' StepMaximum, Delay and Maximum before each phase.
Imports System.IO

Public Class i68FifaForm

#Region "Declarations"

    ''' <summary>
    ''' Shared, so the game paths, version data, file lists and database state stored here are the
    ''' same for every instance of this form and for any code that reaches it as
    ''' i68FifaForm.Manager.
    ''' </summary>
    Public Shared Manager As New i68FifaManager
    Public colorGrayed As Color = Color.Silver
    Public colorRed As Color = Color.Tomato
    Public colorGreen As Color = Color.LightGreen
    Public colorYellow As Color = Color.Gold

#Region "Private vars"

    Private _CurrentLanguage As ApplicationLanguages
    Private _CurrentStatus As FormStatusModes
    Private _CurrentOperationLabelText As String
    ''' <summary>
    ''' Starts False, so the first switch to a busy status turns on bar auto-increment and label
    ''' flashing, and a switch back to Opening or Waiting turns them off.
    ''' </summary>
    Private _IsMultiThreadingEnabled As Boolean = False
    Private _HasBarBox As Boolean = True
    Private _HasJobSelector As Boolean = True
    Private _HasFlagButton As Boolean = True
    Private _HasFifaFSButton As Boolean = True
    Private _HasFifaMasterButton As Boolean = True
    Private _HasLabelBox As Boolean = True
    Private _HasMainLabel As Boolean = True
    Private _HasStatusLabel As Boolean = True
    Private _MainLabelText As String
    Private _StatusLabelText As String

#End Region

#Region "Public vars"

    ''' <summary>
    ''' One reader serves every method. SectionName and KeyName are state on this reader, so each
    ''' caller sets both before ReadKey. When ReadKey gives an empty string, the caller uses its own
    ''' English text instead.
    ''' </summary>
    Public Property LanguageReader As New INIFile
    Public PSWorker As New PhotoshopWorker
    ''' <summary>
    ''' Set by GetGameVersion when Manager reported no detected version (0) and a manual folder
    ''' search was needed, whatever that search returned.
    ''' </summary>
    Public isAutoloadFailed As Boolean = False
    ''' <summary>
    ''' These two flags only mirror what IsMultiThreadingEnabled last switched on or off. Nothing
    ''' else in this class sets them.
    ''' </summary>
    Public isBarThreadActive As Boolean = False
    ''' <summary>
    ''' Set by MouseDown only when IsDragEnabled is true, and cleared by MouseUp. While it is true,
    ''' MouseMove keeps the form under the cursor.
    ''' </summary>
    Public isDragging As Boolean
    Public isFlashThreadActive As Boolean = False
    Public isPhotoshopConnected As Boolean = False
    ''' <summary>
    ''' One flag per group of game containers. Indexes 0 to 7 stand for data0.big to data7.big, 8
    ''' for any other container (and for patch.big in RegenerateIndexes), 9 for the four 2dheads
    ''' files and 10 for cards0.big. By default every group is regenerated except 8 and 10.
    ''' CleanReferences skips a file whose group flag is False, and RegenerateIndexes skips that
    ''' group.
    ''' </summary>
    Public isIndexRegenerationRequired() As Boolean = {True, True, True, True, True, True, True, True, False, True, False}
    ''' <summary>
    ''' When True, RegenerateIndexes ends with Wait instead of writing its own "done" log line, so
    ''' the closing line comes from the reference cleaning that follows.
    ''' </summary>
    Public isReferencesCleaningRequired As Boolean = True
    ''' <summary>
    ''' When True, InstallFiles deletes each patch source after copying it, and CloseSystem also
    ''' deletes the .xlsx files from the resources folder.
    ''' </summary>
    Public isAppFilesCleaningRequired As Boolean = False
    ''' <summary>
    ''' The cursor's offset from the form's top-left corner, taken at MouseDown. MouseMove subtracts
    ''' it again so the form keeps that grip point under the cursor.
    ''' </summary>
    Public mouseX As Integer
    Public mouseY As Integer

#End Region

#End Region

#Region "Declarations"
#Region "Properties"

    ''' <summary>
    ''' Double-click and End/Escape start the exit thread only while this is True. When it is False,
    ''' they can still set IsWorkInterrupted.
    ''' </summary>
    Public Property CanCloseProgram As Boolean = True
    ''' <summary>
    ''' Overridden only so that the designer repaints at once when the color changes. At run time
    ''' the base behaviour is unchanged.
    ''' </summary>
    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read in FormClosing. When True, FadeOut runs before the window closes, which adds about a
    ''' second for a form without a background image.
    ''' </summary>
    Public Property FadeOutWhenClosing As Boolean = True
    Public Property IsDatabaseChanged As Boolean = False
    Public Property IsDragEnabled As Boolean = True
    ''' <summary>
    ''' Read by the CurrentStatusChanged handler when the status becomes Waiting, to choose between
    ''' the "completed" and "aborted" main-label texts. Callers must set it before they set the
    ''' status.
    ''' </summary>
    Public Property IsWorkCompleted As Boolean = False
    ''' <summary>
    ''' The cancel flag shared by all work methods. Loops test it before each item, Wait returns at
    ''' once when it is set, and OpenApplication exits the program if initialization set it.
    ''' </summary>
    Public Property IsWorkInterrupted As Boolean = False
    ''' <summary>
    ''' The upper bound of the flag-button cycle. With 2, only Italian (0) and English (1) are
    ''' reached, even though the enum defines six languages.
    ''' </summary>
    Public Property LanguagesCount As Integer = 2
    ''' <summary>
    ''' The Need flags choose which parts InitializeSystem opens: the fat environment, the database,
    ''' its backup copy and PSWorker. CloseSystem reads NeedPhotoshop again to release PSWorker.
    ''' </summary>
    Public Property NeedDatabase As Boolean = False
    Public Property NeedDBBackup As Boolean = False
    Public Property NeedFreeImage As Boolean = False
    Public Property NeedPhotoshop As Boolean = False
    Public Property NeedRinaldo As Boolean = False
    Public Property NeedSlimDX As Boolean = False
    ''' <summary>
    ''' The last selected index of cbJobs. The selection handler compares against it so that
    ''' CurrentJobChanged fires only on a real change.
    ''' </summary>
    Public Property CurrentJob As Integer = 0

#Region "Custom Properties"

    ''' <summary>
    ''' The setter raises ApplicationLanguageChanged on every assignment, even an unchanged one, so
    ''' the language file and flag image are reloaded each time.
    ''' </summary>
    Public Property CurrentLanguage As ApplicationLanguages
        Get
            Return _CurrentLanguage
        End Get
        Set(value As ApplicationLanguages)
            _CurrentLanguage = value
            RaiseEvent ApplicationLanguageChanged(Me, New System.EventArgs)
        End Set
    End Property
    ''' <summary>
    ''' The value is mirrored into bbBar.LabelText. RegenerateIndexes relies on this when it logs
    ''' bbBar.LabelText right after setting this property. The designer is skipped because the bar
    ''' may not be ready there.
    ''' </summary>
    Public Property CurrentOperationLabelText As String
        Get
            Return _CurrentOperationLabelText
        End Get
        Set(value As String)
            _CurrentOperationLabelText = value
            If Not Me.DesignMode Then
                If Not bbBar.LabelText = value Then
                    bbBar.LabelText = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a value, even the same one, raises CurrentStatusChanged outside the designer. That
    ''' handler does all the visual switching for the new mode.
    ''' </summary>
    Public Property CurrentStatus As FormStatusModes
        Get
            Return _CurrentStatus
        End Get
        Set(value As FormStatusModes)
            _CurrentStatus = value
            If Not Me.DesignMode Then
                RaiseEvent CurrentStatusChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Runs only when the value actually changes. Turning it on starts the bar's auto-increment
    ''' and, if the status label is shown, its flashing. Turning it off stops both and clears the
    ''' two mirror flags.
    ''' </summary>
    Public Property IsMultiThreadingEnabled As Boolean
        Get
            Return _IsMultiThreadingEnabled
        End Get
        Set(value As Boolean)
            If Not _IsMultiThreadingEnabled = value Then
                _IsMultiThreadingEnabled = value

                ' Turning on calls bbBar.EnableAutoIncrement even when HasBarBox is False. Only
                ' the turn-off path checks HasBarBox first.
                If _IsMultiThreadingEnabled Then
                    bbBar.EnableAutoIncrement()
                    isBarThreadActive = True
                    If HasStatusLabel Then
                        lblStatus.EnableFlashing()
                    End If
                    isFlashThreadActive = True
                Else
                    If HasBarBox Then
                        bbBar.DisableAutoIncrement()
                    End If
                    isBarThreadActive = False

                    If HasStatusLabel Then
                        lblStatus.DisableFlashing()
                    End If
                    isFlashThreadActive = False

                    'Chiude tutti i thread iniziati dalla classe.
                    Do
                        If Not isBarThreadActive And Not isFlashThreadActive Then
                            Exit Do
                        Else
                            Application.DoEvents()
                        End If
                    Loop

                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Each Has property in this group stores its flag and shows or hides its control. Other code
    ''' checks the flag before it brings a control to the front, flashes it or reloads its image.
    ''' </summary>
    Public Property HasBarBox As Boolean
        Get
            Return _HasBarBox
        End Get
        Set(value As Boolean)
            _HasBarBox = value
            bbBar.Visible = value
            If DesignMode Then
                bbBar.Invalidate()
            End If
        End Set
    End Property

    Public Property HasFifaFSButton As Boolean
        Get
            Return _HasFifaFSButton
        End Get
        Set(value As Boolean)
            _HasFifaFSButton = value
            btnFifaFS.Visible = value
            If DesignMode Then
                btnFifaFS.Invalidate()
            End If
        End Set
    End Property

    Public Property HasFifaMasterButton As Boolean
        Get
            Return _HasFifaMasterButton
        End Get
        Set(value As Boolean)
            _HasFifaMasterButton = value
            btnFifaMaster.Visible = value
            If DesignMode Then
                btnFifaMaster.Invalidate()
            End If
        End Set
    End Property

    Public Property HasFlagButton As Boolean
        Get
            Return _HasFlagButton
        End Get
        Set(value As Boolean)
            _HasFlagButton = value
            btnFlag.Visible = value
            If DesignMode Then
                btnFlag.Invalidate()
            End If
        End Set
    End Property

    Public Property HasJobSelector As Boolean
        Get
            Return _HasJobSelector
        End Get
        Set(value As Boolean)
            _HasJobSelector = value
            cbJobs.Visible = value
            If DesignMode Then
                cbJobs.Invalidate()
            End If
        End Set
    End Property
    Public Property HasMainLabel As Boolean
        Get
            Return _HasMainLabel
        End Get
        Set(value As Boolean)
            _HasMainLabel = value
            lblMain.Visible = value
            If DesignMode Then
                lblMain.Invalidate()
            End If
        End Set
    End Property
    Public Property HasStatusLabel As Boolean
        Get
            Return _HasStatusLabel
        End Get
        Set(value As Boolean)
            _HasStatusLabel = value
            lblStatus.Visible = value
            If DesignMode Then
                lblStatus.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stores the text and raises MainLabelChanged instead of writing lblMain directly. The handler
    ''' copies the text and moves lblStatus under the resized main label.
    ''' </summary>
    Public Property MainLabelText As String
        Get
            Return _MainLabelText
        End Get
        Set(value As String)
            _MainLabelText = value
            If Not Me.DesignMode Then
                RaiseEvent MainLabelChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like MainLabelText: the value reaches lblStatus only through the StatusLabelChanged handler,
    ''' and only outside the designer.
    ''' </summary>
    Public Property StatusLabelText As String
        Get
            Return _StatusLabelText
        End Get
        Set(value As String)
            _StatusLabelText = value
            If Not Me.DesignMode Then
                RaiseEvent StatusLabelChanged(Me, New System.EventArgs)
            End If
        End Set
    End Property
#End Region
#End Region

    ''' <summary>
    ''' Points LanguageReader at the file for the new language, so every later ReadKey returns text
    ''' in that language. Load sets the language before any text is read for this reason.
    ''' </summary>
    Private Sub i68FifaForm_ApplicationLanguageChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ApplicationLanguageChanged
        Dim AppName As String = Application.ProductName
        ' The file name is the product name followed by the language's integer value. For English
        ' (1) and a product named X, the file is PrgData\X1.lng, a path relative to the current
        ' directory.
        Me.LanguageReader.FileName = "PrgData\" & AppName &
                   CStr(CInt(Me.CurrentLanguage)) & ".lng"

        'AGGIORNA LA BANDIERA
        If Me.HasFlagButton Then
            ' The flag image is taken from the startup folder, for example PrgData\i68Flag1.jpg
            ' for English. A missing file leaves the old image in place.
            Dim FlagIcoFileName As String = Application.StartupPath & "\PrgData\i68Flag" &
            CStr(CInt(Me.CurrentLanguage)) & ".jpg"
            If IO.File.Exists(FlagIcoFileName) Then
                Me.btnFlag.BackgroundImage = i68Functions.LoadAndFreeImage(FlagIcoFileName)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises CurrentJobChanged only when the combo index differs from the stored CurrentJob, so
    ''' setting the same index again stays silent.
    ''' </summary>
    Private Sub FifaForm_CurrentJobChanged(sender As Object, e As EventArgs) Handles cbJobs.SelectedIndexChanged
        If Not cbJobs.SelectedIndex = Me.CurrentJob Then
            CurrentJob = cbJobs.SelectedIndex
            RaiseEvent CurrentJobChanged(Me, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Reacts to every CurrentStatus assignment, and also to UpdateLanguageIO. It turns the busy
    ''' animation on or off, shows or hides the job selector, writes the localized status text and
    ''' sets a matching cursor.
    ''' </summary>
    Public Sub FifaForm_CurrentStatusChanged(sender As Object, e As EventArgs) Handles Me.CurrentStatusChanged
        Select Case Me.CurrentStatus

            ' Opening and Waiting are the only modes with the animation off. Every other mode,
            ' Initializing included, turns on bar auto-increment and label flashing.
            Case FormStatusModes.Opening, FormStatusModes.Waiting
                Me.IsMultiThreadingEnabled = False
            Case Else
                Me.IsMultiThreadingEnabled = True

        End Select

        ' The job selector comes to the front only when the form is Waiting and the bar box
        ' exists. Every other status sends it behind the bar, so jobs can't be changed while work
        ' runs.
        If HasJobSelector Then
            Select Case Me.CurrentStatus
                Case FormStatusModes.Waiting
                    If HasBarBox Then
                        cbJobs.BringToFront()
                    End If
                Case Else
                    cbJobs.SendToBack()
            End Select
        End If

        Dim newText As String = ""

        Dim l As INIFile = Me.LanguageReader
        l.SectionName = "StatusStrings"
        Select Case Me.CurrentStatus
            Case FormStatusModes.Waiting
                l.KeyName = "Waiting"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Ready to work!"
                End If

                ' Both checks are separate, so when both flags are True the completed text is
                ' written last and is the one shown.
                If Me.IsWorkInterrupted Then
                    l.KeyName = "WorkInterrupted"
                    newText = l.ReadKey

                    If Not newText = "" Then
                        Me.MainLabelText = newText
                    Else
                        Me.MainLabelText = "Operation aborted."
                    End If
                End If

                If Me.IsWorkCompleted Then
                    l.KeyName = "WorkCompleted"
                    newText = l.ReadKey

                    If Not newText = "" Then
                        Me.MainLabelText = newText
                    Else
                        Me.MainLabelText = "Operation completed."
                    End If
                End If
                ' Each mode picks a cursor. The Default arrow is used only in Waiting, the modes
                ' that start something use AppStarting, and No appears only for an unknown mode.
                Me.Cursor = Cursors.Default


            Case FormStatusModes.Working
                l.KeyName = "Working"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Working..."
                End If
                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Opening
                l.KeyName = "Opening"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Opening environment..."
                End If

                Me.Cursor = Cursors.AppStarting

            Case FormStatusModes.Closing
                l.KeyName = "Closing"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Closing environment..."
                End If

                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Reading
                l.KeyName = "Reading"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Wait..."
                End If
                Me.Cursor = Cursors.WaitCursor


            Case FormStatusModes.Writing
                l.KeyName = "Writing"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Wait..."
                End If
                Me.Cursor = Cursors.WaitCursor

            Case FormStatusModes.Loading
                l.KeyName = "Loading"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Wait..."
                End If
                Me.Cursor = Cursors.AppStarting

            Case FormStatusModes.Initializing
                l.KeyName = "Initializing"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Starting application..."
                End If
                Me.Cursor = Cursors.AppStarting

            ' Reached only by a value outside the eight FormStatusModes members, for example one
            ' made by casting an integer.
            Case Else

                l.KeyName = "ModeError"
                newText = l.ReadKey

                If Not newText = "" Then
                    Me.StatusLabelText = newText
                Else
                    Me.StatusLabelText = "Status mode error!"
                End If

                Me.Cursor = Cursors.No
        End Select

        ' The "Current operation" caption on the bar is reset only at startup and when the form
        ' returns to Waiting. During work, the methods themselves set that caption.
        If Me.CurrentStatus = FormStatusModes.Initializing _
            Or Me.CurrentStatus = FormStatusModes.Waiting Then
            l.SectionName = "MainWords"
            l.KeyName = "CurrentOperation"
            newText = l.ReadKey
            If newText = "" Then
                newText = "Current operation"
            End If
            Me.CurrentOperationLabelText = newText
        End If
        l = Nothing
    End Sub

    ''' <summary>
    ''' A double-click while Waiting asks for confirmation (alert 11) and exits on any answer other
    ''' than No. During Working it marks the work interrupted and exits without asking. In all other
    ''' modes it does nothing.
    ''' </summary>
    Private Sub FifaForm_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Select Case Me.CurrentStatus
            Case FormStatusModes.Waiting
                If Manager.ShowAlertMessage(11, "") = Windows.Forms.DialogResult.No Then
                    IsWorkInterrupted = False
                    Exit Sub
                End If
            Case FormStatusModes.Working
                IsWorkInterrupted = True
            Case Else
                IsWorkInterrupted = False
                Exit Sub
        End Select

        If Me.CanCloseProgram Then
            Dim ExitThread As New Threading.Thread(AddressOf ExitApplication)
            ' A foreground thread keeps the process alive until ExitApplication has finished its
            ' cleanup and logging.
            ExitThread.IsBackground = False
            ExitThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Opens the documentation text from the resources folder in a non-modal info window owned by
    ''' this form. When the file is missing it returns before showing anything or raising
    ''' FifaFSButtonClick.
    ''' </summary>
    Private Sub FifaForm_FifaFSButtonClick(sender As Object, e As EventArgs) _
    Handles btnFifaFS.Click

        Dim FifaFSInfoPage As New i68InfoForm
        FifaFSInfoPage.InfoMode = i68InfoForm.InfoModes.Text

        If IO.File.Exists(Manager.ResourcesPath & "\FifaFsDocs.txt") Then
            FifaFSInfoPage.FileName = Manager.ResourcesPath & "\FifaFsDocs.txt"
        Else
            Exit Sub
        End If

        FifaFSInfoPage.Show(Me)

        If Not Me.DesignMode Then
            RaiseEvent FifaFSButtonClick(Me, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Shows the current session log, which InitializeSystem creates and WriteLogLine appends to,
    ''' in the same kind of info window. Nothing happens until the log file exists.
    ''' </summary>
    Private Sub FifaForm_BarLogButtonClick(sender As Object, e As EventArgs) _
    Handles bbBar.LogButtonClick

        Dim LogInfoPage As New i68InfoForm
        LogInfoPage.InfoMode = i68InfoForm.InfoModes.Text

        If IO.File.Exists(Manager.ServicePath & "\" & Application.ProductName & ".log") Then
            LogInfoPage.FileName = Manager.ServicePath & "\" & Application.ProductName & ".log"
        Else
            Exit Sub
        End If

        LogInfoPage.Show(Me)

    End Sub

    ''' <summary>
    ''' Opens the fixed web page through i68Functions.ShowWebPage and then raises
    ''' FifaMasterButtonClick for any outside listeners.
    ''' </summary>
    Private Sub FifaForm_FifaMasterButtonClick(sender As Object, e As EventArgs) _
    Handles btnFifaMaster.Click

        i68Functions.ShowWebPage("http://www.editor-site.example/")

        If Not Me.DesignMode Then
            RaiseEvent FifaMasterButtonClick(Me, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Steps to the next language value and wraps to Italian after LanguagesCount - 1. With the
    ''' default count of 2, the flag toggles between 0 and 1.
    ''' </summary>
    Private Sub FifaForm_FlagButtonClick(sender As Object, e As EventArgs) _
    Handles btnFlag.Click
        If Not Me.CurrentLanguage = Me.LanguagesCount - 1 Then
            Me.CurrentLanguage += 1
        Else
            Me.CurrentLanguage = ApplicationLanguages.Italian
        End If

        ' Called after the language change has already reloaded the file, so the status and main
        ' labels are redrawn with the new language's text.
        UpdateLanguageIO()

        If Not Me.DesignMode Then
            RaiseEvent FlagButtonClick(Me, New System.EventArgs)
        End If
    End Sub

    Private Sub FifaForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        If Me.FadeOutWhenClosing Then
            Me.FadeOut()
        End If
    End Sub

    ''' <summary>
    ''' End and Escape act only on Working and Waiting. During Working they ask with alert 11 and,
    ''' on Yes, only set IsWorkInterrupted, so the running job stops but the program stays open.
    ''' During Waiting they start the exit thread right away.
    ''' </summary>
    Private Sub FifaForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
        If e.KeyCode = Keys.End Or e.KeyCode = Keys.Escape Then
            Select Case Me.CurrentStatus
                Case FormStatusModes.Working
                    If Manager.ShowAlertMessage(11, "") = Windows.Forms.DialogResult.Yes Then
                        IsWorkInterrupted = True
                    End If
                    Exit Sub
                Case FormStatusModes.Waiting
                    IsWorkInterrupted = False
                Case Else
                    IsWorkInterrupted = False
                    Exit Sub
            End Select

            If Me.CanCloseProgram Then
                Dim ExitThread As New Threading.Thread(AddressOf ExitApplication)
                ExitThread.IsBackground = False
                ExitThread.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up error handlers, layout, language and compatibility rules. It then detects the OS and
    ''' the game, and starts either OpenApplication or ExitApplication on a new thread depending on
    ''' whether the detected game version is accepted.
    ''' </summary>
    Public Sub FifaForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        ' The work threads started here and elsewhere set labels, the bar and the cursor directly.
        ' With this check off, WinForms does not throw when they do so.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False 'Permette di runnare thread
        ' Exceptions on the UI thread go to InterceptINThreadErrors. Exceptions that reach the
        ' AppDomain from any other thread go to InterceptOUTThreadErrors.
        AddHandler Application.ThreadException, AddressOf Me.InterceptINThreadErrors
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Me.InterceptOUTThreadErrors

        Me.CustomizeLayout()
        ' A centered form is moved to half its centered top offset, so it sits in the upper part
        ' of the screen.
        If StartPosition = FormStartPosition.CenterScreen Then
            Me.Top = CInt(Me.Top / 2)
        End If

        ' Must come before any ReadKey, because the language-changed handler is what sets
        ' LanguageReader's file name.
        Me.CurrentLanguage = ApplicationLanguages.Italian

        ' Overridable. Derived forms set GameVersionFor and IsGameVersionStrict here, before the
        ' version checks below read them.
        Me.SetCompatibility()

        Manager.OS = i68Functions.GetOSVersion()
        Manager.Architecture = i68Functions.GetOSArchitectureLegacy()

        ' Game-path detection runs only when no path is known yet, with the target version passed
        ' as its integer value.
        If IsNothing(Manager.GamePath) Then
            Manager.GetGamePath(CInt(Manager.GameVersionFor))
        End If

        Manager.FindLastDataBigFile()

        ' Windows XP, Vista, 2008 and 7 continue silently. Any other OS string shows alert 1, and
        ' an answer of No starts the exit instead of startup.
        Select Case Manager.OS

            Case "Windows XP"


            Case "Windows Vista", "Windows 2008", "Windows 7"
            Case Else
                If Manager.ShowAlertMessage(1, "") = Windows.Forms.DialogResult.No Then
                    ' Unlike the other exit threads, this one is a background thread, so it does
                    ' not keep the process alive on its own.
                    Dim ExitThread As New Threading.Thread(AddressOf ExitApplication)
                    ExitThread.IsBackground = True
                    ExitThread.Start()
                    Exit Sub
                End If
        End Select

        ' GetGameVersion both fills the main label and decides the outcome. An accepted version
        ' opens the application, and anything else goes straight to the exit sequence.
        If Not Me.DesignMode Then
            Dim StartupThread As Threading.Thread
            If GetGameVersion() Then
                StartupThread = New Threading.Thread(AddressOf OpenApplication)
            Else
                StartupThread = New Threading.Thread(AddressOf ExitApplication)
            End If
            StartupThread.IsBackground = False
            StartupThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Copies the stored text only when it differs, then puts lblStatus directly under lblMain at
    ''' whatever height lblMain now has.
    ''' </summary>
    Private Sub FifaForm_MainLabelChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
   Handles Me.MainLabelChanged
        If Not lblMain.Text = Me._MainLabelText Then
            Me.lblMain.Text = Me._MainLabelText
            Me.lblStatus.Top = Me.lblMain.Top + lblMain.Height
        End If
    End Sub

    Private Sub FifaForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp, lblStatus.MouseUp, lblMain.MouseUp, bbBar.BarMouseUp
        isDragging = False
    End Sub

    ''' <summary>
    ''' Keeps the grip offset fixed. For example, Left 100 and cursor X 130 give mouseX 30, and a
    ''' later cursor X of 200 moves Left to 170.
    ''' </summary>
    Private Sub FifaForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, _
    lblStatus.MouseMove, lblMain.MouseMove, bbBar.BarMouseMove
        If isDragging Then
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mouseY
            Me.Left = System.Windows.Forms.Cursor.Position.X - mouseX
        End If
    End Sub

    ''' <summary>
    ''' The offset is recorded even when dragging is disabled. Only isDragging depends on
    ''' IsDragEnabled.
    ''' </summary>
    Private Sub FifaForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, _
        lblStatus.MouseDown, lblMain.MouseDown, bbBar.BarMouseDown
        If IsDragEnabled Then
            isDragging = True
        End If
        mouseX = System.Windows.Forms.Cursor.Position.X - Me.Left
        mouseY = System.Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    Private Sub FifaForm_StatusLabelChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Me.StatusLabelChanged
        If Not lblStatus.Text = Me._StatusLabelText Then
            Me.lblStatus.Text = Me._StatusLabelText
        End If
    End Sub

#End Region

#Region "Raised events"

    ''' <summary>
    ''' Each event is raised by the matching property setter or button handler above. None of them
    ''' is raised from the designer.
    ''' </summary>
    Public Event ApplicationLanguageChanged As ApplicationLanguageChangedEventHandler
    Public Event CurrentJobChanged As CurrentJobChangedEventHandler
    Public Event CurrentStatusChanged As CurrentStatusChangedEventHandler
    Public Event FifaFSButtonClick As FifaFSButtonClickEventHandler
    Public Event FifaMasterButtonClick As FifaMasterButtonClickEventHandler
    Public Event FlagButtonClick As FlagButtonClickEventHandler
    Public Event MainLabelChanged As MainLabelChangedEventHandler
    Public Event StatusLabelChanged As StatusLabelChangedEventHandler

#End Region

#Region "Delegates"

    Public Delegate Sub ApplicationLanguageChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub CurrentJobChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub CurrentStatusChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub FifaFSButtonClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub FifaMasterButtonClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub FlagButtonClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub MainLabelChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Delegate Sub StatusLabelChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' CustomizeLayout also runs in Load, so the key preview, the border style and the control
    ''' order are set again when the form loads.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Me.CustomizeLayout()
    End Sub

#End Region

#Region "Enums"

    ''' <summary>
    ''' The integer value of each member is used in the language and flag file names. The
    ''' three-letter names are aliases that share the values of the full names.
    ''' </summary>
    Public Enum ApplicationLanguages
        Italian
        English
        ChineseChs
        ChineseCht
        Hebrew
        Spanish
        Ita = Italian
        Ing = English
        Chs = ChineseChs
        Cht = ChineseCht
        Isr = Hebrew
        Spa = Spanish
    End Enum

    ''' <summary>
    ''' The CurrentStatusChanged handler gives each member its own status text and cursor. Only
    ''' Opening and Waiting switch the busy animation off.
    ''' </summary>
    Public Enum FormStatusModes
        Opening
        Initializing
        Loading
        Waiting
        Working
        Closing
        Reading
        Writing
    End Enum

#End Region

#Region "Functions"

    ''' <summary>
    ''' Asks the user for the game folder and accepts it only if game\fifa.exe exists beneath it. On
    ''' success it stores the version, the path and the last container ID, and clears
    ''' IsWorkCompleted. It returns True, or False on cancel or a wrong folder.
    ''' </summary>
    Public Function BrowseGamePath(ByVal Attempt As Integer)
        Dim PROG_Desc As String

        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "MainWords"
        ld.KeyName = "BrowseFifa"
        PROG_Desc = ld.ReadKey

        If PROG_Desc = "" Then
            PROG_Desc = "Browse for your "" Fifa 12"" Folder..."
        End If

        ld = Nothing

        Dim myFolderBrowser As New FolderBrowserDialog
        Try

            myFolderBrowser.ShowNewFolderButton = False
            myFolderBrowser.Description = PROG_Desc
            If myFolderBrowser.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The folder is lower-cased before the fixed lower-case suffix is added, so the
                ' check matches whatever case the selected folder had.
                Dim x As String = System.IO.Path.GetFullPath(myFolderBrowser.SelectedPath).ToLower & "\game\fifa.exe"
                If File.Exists(x) Then
                    ' The version is the first number in the chosen path. For a folder ending in
                    ' FIFA 12 with no earlier digits it is 12. Only 11 and 12 are accepted; any
                    ' other number falls back to the target version GameVersionFor.
                    Dim version As Integer = i68Functions.FindNumbersintheString(myFolderBrowser.SelectedPath)(0)
                    If version > 10 And version < 13 Then
                        Manager.GameVersionOn = CType(version, i68FifaManager.GameVersions)
                    Else
                        Manager.GameVersionOn = Manager.GameVersionFor
                    End If
                    Manager.GamePath = myFolderBrowser.SelectedPath

                    ' The container count depends on the folder, so it is recalculated for the new
                    ' path before anything indexes the game files.
                    Manager.LastBigFileID = Manager.FindLastDataBigFile

                    If IsWorkCompleted Then
                        IsWorkCompleted = False
                    End If
                    Return True
                Else
                    ' The wrong-folder alert appears only on the first attempt. SearchGamePath
                    ' passes 1 on its second try, so the user is not warned twice.
                    If Attempt = 0 Then
                        Manager.ShowAlertMessage(5, "")
                    End If
                    Return False
                End If
            Else
                Return False
            End If

        Finally
            If Not myFolderBrowser Is Nothing Then
                myFolderBrowser.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Finds every edited file under the game folder, resolves the container that indexes each one,
    ''' and removes its entry there. Files whose container group is flagged off in
    ''' isIndexRegenerationRequired are skipped. A failed removal logs "abort", sets
    ''' IsWorkInterrupted and stops the loop.
    ''' </summary>
    Public Sub CleanReferences(isReferencesCleaningOnlyGraphics As Boolean)
        Me.CurrentStatus = FormStatusModes.Working
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "MainWords"

        ld.KeyName = "RefCleaning1"
        Dim MSG_Title As String = ld.ReadKey
        If MSG_Title = "" Then
            MSG_Title = "Deleting references"
        End If

        ld.KeyName = "RefCleaning2"
        Dim MSG_SubTitle As String = ld.ReadKey
        If MSG_SubTitle = "" Then
            MSG_SubTitle = "for edited files..."
        End If

        ld.KeyName = "EditedFilesList"
        Dim MSG_FileList As String = ld.ReadKey
        If MSG_FileList = "" Then
            MSG_FileList = "Creating edited files list..."
        End If

        ld.KeyName = "Deleting"
        Dim PROG_Deleting As String = ld.ReadKey
        If PROG_Deleting = "" Then
            PROG_Deleting = "Deleting"
        End If
        ld.KeyName = "From"
        Dim PROG_From As String = ld.ReadKey
        If PROG_From = "" Then
            PROG_From = "from"
        End If

        ld = Nothing
        Me.MainLabelText = MSG_Title & vbCrLf & MSG_SubTitle
        Me.CurrentOperationLabelText = MSG_FileList
        Dim LIST_Files As New List(Of String)
        If Not isReferencesCleaningOnlyGraphics Then
            i68Functions.CreatePathFilesList(Manager.GamePath & "\Game", LIST_Files)

        Else
            Select Case isReferencesCleaningOnlyGraphics
                Case True
                    i68Functions.CreatePathFilesList(Manager.GamePath & "\Game", ".rx3", LIST_Files)
                    i68Functions.CreatePathFilesList(Manager.GamePath & "\Game\data\ui\artassets", ".big", LIST_Files)
                    i68Functions.CreatePathFilesList(Manager.GamePath & "\Game\data\ui\", ".dds", LIST_Files)
            End Select

        End If

        Me.WriteLogLine(MSG_FileList)
        Me.WriteLogLine(MSG_Title & " " & MSG_SubTitle)

        Me.CurrentOperationLabelText = MSG_Title & "..."

        ' One bar unit per listed file. An empty list gives a Maximum of 0, the loop does not run,
        ' and the log still ends with "done".
        Me.bbBar.Value = 0
        Me.bbBar.Delay = 0
        Me.bbBar.Maximum = LIST_Files.Count

        Dim filecount As Integer
        For filecount = 0 To LIST_Files.Count - 1
            If Me.IsWorkInterrupted Then
                Exit For
            End If

            ' Each file gets its own one-unit step, from filecount to filecount + 1.
            Me.bbBar.StepMinimum = filecount
            Me.bbBar.StepMaximum = filecount + 1

            ' Strips the game prefix. With GamePath C:\G and the entry C:\G\Game\data\x.rx3, the
            ' length of C:\G\Game\ (10 characters) is removed, which leaves data\x.rx3.
            Dim RelFilePath As String = Microsoft.VisualBasic.Right(LIST_Files(filecount), _
                                                                    Len(LIST_Files(filecount)) - _
                                                                    Len(Manager.GamePath & "\Game\"))
            ' When no container holds the relative path, the file is left alone and the loop moves
            ' on.
            Dim CurrentPathFile As String = Manager.FindFifaFile(RelFilePath)

            If Not IsNothing(CurrentPathFile) Then

                Dim filename As String = System.IO.Path.GetFileName(CurrentPathFile)

                ' The container's file name picks its flag index. Names not listed here, patch.big
                ' among them, fall under flag 8, which is False by default.
                Select Case filename
                    Case "data0.big"
                        If Not Me.isIndexRegenerationRequired(0) Then
                            Continue For
                        End If

                    Case "data1.big"
                        If Not Me.isIndexRegenerationRequired(1) Then
                            Continue For
                        End If

                    Case "data2.big"
                        If Not Me.isIndexRegenerationRequired(2) Then
                            Continue For
                        End If

                    Case "data3.big"
                        If Not Me.isIndexRegenerationRequired(3) Then
                            Continue For
                        End If

                    Case "data4.big"
                        If Not Me.isIndexRegenerationRequired(4) Then
                            Continue For
                        End If

                    Case "data5.big"
                        If Not Me.isIndexRegenerationRequired(5) Then
                            Continue For
                        End If

                    Case "data6.big"
                        If Not Me.isIndexRegenerationRequired(6) Then
                            Continue For
                        End If

                    Case "data7.big"
                        If Not Me.isIndexRegenerationRequired(7) Then
                            Continue For
                        End If

                    Case "2dheads0.big", "2dheads1.big", "2dheads2.big", "2dheads3.big"
                        If Not Me.isIndexRegenerationRequired(9) Then
                            Continue For
                        End If


                    Case "cards0.big"
                        If Not Me.isIndexRegenerationRequired(10) Then
                            Continue For
                        End If

                    Case Else
                        If Not Me.isIndexRegenerationRequired(8) Then
                            Continue For
                        End If

                End Select

                ' The log line names the container with a .bh extension. For data3.big it reads "…
                ' from data3.bh".
                If Not IsNothing(Manager.DeleteFileReference(CurrentPathFile, RelFilePath)) Then

                    Me.WriteLogLine(PROG_Deleting & " " & RelFilePath _
                                    & " " & PROG_From & " " & System.IO.Path.GetFileNameWithoutExtension(CurrentPathFile) _
                                    & ".bh")

                Else
                    Me.WriteLogLine("***************************")
                    Me.WriteLogLine(Date.Now.ToString & ": " & "abort")
                    Me.IsWorkInterrupted = True
                    Exit For
                End If
            End If

            ' Lets the UI thread handle messages between files, so the bar and labels redraw and
            ' key presses can set IsWorkInterrupted.
            Application.DoEvents()

            Select Case LIST_Files.Count
                Case Is >= 20
                    System.Threading.Thread.Sleep(5)
                Case 11 To 20
                    System.Threading.Thread.Sleep(3)
                Case 21 To 100
                    System.Threading.Thread.Sleep(1)
                Case Else

            End Select
        Next filecount

        Me.WriteLogLine("***************************")
        Me.WriteLogLine(Date.Now.ToString & ": " & "done")
        ' Wait returns at once if the loop was interrupted, otherwise it pauses about half a
        ' second before the caller goes on.
        Me.Wait()
    End Sub

    ''' <summary>
    ''' Overridable cleanup run by ExitApplication. It releases PSWorker when that is in use,
    ''' empties the service folder of everything but its .log and .ini files, and optionally removes
    ''' .xlsx resources.
    ''' </summary>
    Public Overridable Sub CloseSystem()
        If Me.NeedPhotoshop Then
            Try
                ' Any error while restoring the actions palette or disposing the worker is
                ' swallowed, so shutdown carries on.
                If Not IsNothing(PSWorker) Then
                    PSWorker.RestoreActionsPalette()
                    PSWorker.Dispose()
                End If
            Catch ex As Exception

            End Try
        End If

        Try

            ' Only files directly in the service folder are deleted. Subfolders stay, and any
            ' failure shows alert 16 and ends the loop early.
            If IO.Directory.Exists(Manager.ServicePath) Then
                Dim ServiceDirInfo As New System.IO.DirectoryInfo(Manager.ServicePath)
                Dim serviceFiles As System.IO.FileInfo() = ServiceDirInfo.GetFiles()
                Dim serviceFileInfo As System.IO.FileInfo
                For Each serviceFileInfo In serviceFiles
                    If Not serviceFileInfo.Extension = ".log" And _
                    Not serviceFileInfo.Extension = ".ini" Then
                        serviceFileInfo.Delete()
                    End If
                Next
            End If

        Catch ex As Exception
            Manager.ShowAlertMessage(16, "")
        End Try

        If Me.isAppFilesCleaningRequired Then
            Me.RemoveApplicationFiles()
        End If
    End Sub

    ''' <summary>
    ''' Sets the borderless look and the key preview that lets the form see End/Escape before its
    ''' child controls do. The job selector starts hidden behind the bar.
    ''' </summary>
    Public Sub CustomizeLayout()
        Me.SuspendLayout()

        Me.KeyPreview = True 'Per poter usare anche il tastierino numerico
        Me.FormBorderStyle = FormBorderStyle.None

        If Me.StartPosition = FormStartPosition.CenterScreen Then
            Me.Top = CInt(Me.Top / 2)
        End If

        'Non mostra il cbJobs di default
        cbJobs.SendToBack()

        ' An alpha of 100 makes the hover color translucent, so the button background still shows
        ' through.
        btnFifaFS.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 255, 255, 192)
        btnFifaMaster.FlatAppearance.MouseOverBackColor = Color.FromArgb(100, 255, 255, 255)

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The fixed shutdown order: Closing status, pause, CloseSystem, pause, the final "end" log
    ''' line, then Close. Close raises FormClosing, which may fade the window out, and
    ''' Application.Exit ends the message loop.
    ''' </summary>
    Public Sub ExitApplication()
        Me.CurrentStatus = FormStatusModes.Closing
        Me.Wait()
        Me.CloseSystem()
        Me.Wait()
        Me.WriteLogLine("***************************")
        Me.WriteLogLine(Date.Now.ToString & ": " & "end")
        Me.Cursor = Cursors.No
        Me.Close()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Lowers opacity from 0.99 to 0.04 in steps of 0.05 (20 steps). The 50 ms pause per step
    ''' happens only when no background image is set, which gives about one second.
    ''' </summary>
    Public Sub FadeOut()
        For myloop As Integer = 99 To 0 Step -5

            Opacity = myloop / 100

            If Not Me.BackgroundImage Is Nothing Then

            Else
                System.Threading.Thread.Sleep(50)
            End If
            Refresh()
        Next
    End Sub

    ''' <summary>
    ''' Builds the OS and game description for the main label. It returns True only when the
    ''' detected version meets the compatibility rules, and otherwise shows alert 3 with the target
    ''' version. A version of 0 first starts the manual folder search.
    ''' </summary>
    Public Function GetGameVersion()
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "MainWords"
        ld.KeyName = "Detected"

        Dim Detected As String = ld.ReadKey
        If Detected = "" Then
            Detected = "detected"
        End If

        ld.KeyName = "Found"
        Dim Found As String = ld.ReadKey
        If Found = "" Then
            Found = "found at"
        End If

        ld = Nothing

        Dim LBLText As String = Manager.OS & " OS " & Detected & vbCrLf
        ' A detected value of 0 means no game was found automatically. Values from 6 to 10 are
        ' called old versions, and anything above 10 is reported as current or demo.
        Select Case Manager.GameVersionOn
            Case 0
                Manager.ShowAlertMessage(4, "")

                If SearchGamePath() Then
                    LBLText &= "FIFA " & CStr(Manager.GameVersionOn) & " " & Found
                End If
                isAutoloadFailed = True

            ' For an old version, the label shows the first number found in the game path, not the
            ' enum value.
            Case 6 To 10
                LBLText &= "Old FIFA " & CStr(i68Functions.FindNumbersintheString(Manager.GamePath)(0)) & " " & Found

            Case Is > 10
                Dim numbers As List(Of Integer) = i68Functions.FindNumbersintheString(Manager.GamePath)
                Dim x As Integer = numbers(0)
                ' The first number in the path can belong to a parent folder. In
                ' "D:\Games2015\FIFA 12", 2015 is larger than the version, so the second number,
                ' 12, is used. A path with no second number shows the detected version.
                If x > CInt(Manager.GameVersionOn) Then
                    x = If(numbers.Count > 1, numbers(1), CInt(Manager.GameVersionOn))
                End If

                If Not Manager.IsDemoVersion Then
                    LBLText &= "FIFA " & CStr(x) & " " & Found
                Else
                    LBLText &= "DEMO " & CStr(x) & " " & Found
                End If
        End Select
        If Not IsNothing(Manager.GamePath) Then

            ' Paths of up to 25 characters stay on the version line, and longer ones go on a new
            ' line. When no path is known, the label is left unchanged.
            If Len(Manager.GamePath) <= 25 Then
                LBLText &= " " & Manager.GamePath
            Else
                LBLText &= vbCrLf & Manager.GamePath
            End If
            Me.MainLabelText = LBLText
        End If

        ' In strict mode the detected version must equal GameVersionFor. Otherwise it must not be
        ' greater than it. In both modes 0 fails. With the default target Fifa12 and the
        ' non-strict rule, an older detected version passes.
        If Manager.IsGameVersionStrict And Manager.GameVersionFor = Manager.GameVersionOn _
            And Not Manager.GameVersionOn = 0 Then

            Return True
        ElseIf Not Manager.IsGameVersionStrict And CInt(Manager.GameVersionFor) >= CInt(Manager.GameVersionOn) _
            And Not Manager.GameVersionOn = 0 Then

            Return True
        Else
            Manager.ShowAlertMessage(3, "FIFA " & CStr(Manager.GameVersionFor))
            Return False
        End If
    End Function

    ''' <summary>
    ''' Overridable startup work run by OpenApplication on its thread. It creates the service and
    ''' backup folders, starts a fresh log, checks write access to the game files, copies the
    ''' missing work files, loads the game file list and opens the optional parts. Any failure sets
    ''' IsWorkInterrupted and returns.
    ''' </summary>
    Public Overridable Sub InitializeSystem()

        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "StatusStrings"
        ld.KeyName = "Initializing"
        Dim MSG_StatString As String = ld.ReadKey
        If MSG_StatString = "" Then
            MSG_StatString = "Starting application..."
        End If

        ld.SectionName = "MainWords"
        ld.KeyName = "ApplicationStarted"
        Dim MSG_OK As String = ld.ReadKey
        If MSG_OK = "" Then
            MSG_OK = "Application succesfully initialized."
        End If

        ld.KeyName = "OperationSucceeded"
        Dim MSG_Work_OK As String = ld.ReadKey
        If MSG_Work_OK = "" Then
            MSG_Work_OK = "Operation succeeded."
        End If

        ld.KeyName = "OperationFailed"
        Dim MSG_Work_KO As String = ld.ReadKey
        If MSG_Work_KO = "" Then
            MSG_Work_KO = "Operation failed."
        End If

        ld.KeyName = "GamePath"
        Dim MSG_Work_Path As String = ld.ReadKey
        If MSG_Work_Path = "" Then
            MSG_Work_Path = "Current working path: "
        End If

        ld.KeyName = "RORemoving"
        Dim MSG_Remove_ReadOnly As String = ld.ReadKey
        If MSG_Remove_ReadOnly = "" Then
            MSG_Remove_ReadOnly = "Removing read only attribute"
        End If

        ld = Nothing

        ' This phase drives the bar from 0 to 50. After the optional parts have opened, the
        ' maximum is raised to 99.
        Me.bbBar.Delay = 35
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 50

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Manager.GetResourcesPath()

        ' The enum's member name is added to the folder name, so each detected game version gets
        ' its own service folder in My Documents.
        Manager.ServicePath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\lanvinor" _
                    & Manager.GameVersionOn.ToString


        If Not IO.Directory.Exists(Manager.ServicePath) Then
            Try
                IO.Directory.CreateDirectory(Manager.ServicePath)
            Catch ex As Exception
                Manager.ShowAlertMessage(44, "Working Folder")
            End Try
        End If

        'Scrive il file di log
        If Not Me.DesignMode Then
            ' Opens the log with append set to False, so each start replaces the previous
            ' session's log. Every later WriteLogLine call appends to this file.
            Dim sw As New System.IO.StreamWriter(Manager.ServicePath & "\" & Application.ProductName & ".log", False)

            sw.WriteLine(Date.Now.ToString & ": " & "begin")
            sw.WriteLine("***************************")
            sw.WriteLine(MSG_StatString)
            sw.WriteLine(MSG_Work_Path & " " & Manager.GamePath)
            sw.Close()
        End If

        ' A read-only game folder gets its attribute removed, and a failed removal shows message
        ' 53 and exits. Otherwise only the last data container is checked. Each failure here marks
        ' the work interrupted and stops, and OpenApplication then exits.
        If i68Functions.IsReadOnly(Manager.GamePath) Then
            Me.WriteLogLine(MSG_Remove_ReadOnly)
            If i68Functions.RemoveReadOnlyAttribute(Manager.GamePath) = False Then
                Manager.ShowAlertMessage(53, "")
                Me.WriteLogLine(MSG_Work_KO)
                Me.IsWorkInterrupted = True
                Exit Sub
            Else
                Me.WriteLogLine(MSG_Work_OK)
            End If
        Else
            If i68Functions.IsReadOnly(Manager.GamePath & "\Game\data" & CStr(Manager.LastBigFileID) & ".big") Then
                Manager.ShowAlertMessage(54, "")
                Me.WriteLogLine(MSG_Work_KO)
                Me.IsWorkInterrupted = True
                Exit Sub
            Else
                Me.WriteLogLine(MSG_Work_OK)
            End If
        End If

        ' One backup folder is used for every game version. It is hidden after creation whether or
        ' not it already existed.
        Manager.BackupPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\i68Backups"

        If Not IO.Directory.Exists(Manager.BackupPath) Then
            Try
                IO.Directory.CreateDirectory(Manager.BackupPath)
            Catch ex As Exception
                Manager.ShowAlertMessage(43, "Backup Folder")
            End Try
        End If
        i68Functions.SetHiddenAttribute(Manager.BackupPath)


        ' An existing configuration file in the service folder is kept. Only a missing one is
        ' copied from the resources.
        If Not IO.File.Exists(Manager.ServicePath & "\" & Application.ProductName & ".ini") Then
            If IO.File.Exists(Manager.ResourcesPath & "\" & Application.ProductName & ".ini") Then  'recava il conf.file dalle risorse
                IO.File.Copy(Manager.ResourcesPath & "\" & Application.ProductName & ".ini", Manager.ServicePath & "\" & Application.ProductName & ".ini", True)
            End If
        End If

        Dim WorkFiles As New List(Of String)
        Dim WorkFile As String

        i68Functions.CreatePathFilesList(Manager.ResourcesPath & "\WorkFiles", WorkFiles)

        ' Work files are copied only when missing, so files already in the service folder keep
        ' their edits across runs.
        For Each WorkFile In WorkFiles
            If Not IO.File.Exists(Manager.ServicePath & "\" & Path.GetFileName(WorkFile)) Then
                IO.File.Copy(WorkFile, Manager.ServicePath & "\" & Path.GetFileName(WorkFile), True)
            End If
        Next

        ' Without the game file list, FindFifaFile has nothing to look up, so a failure here stops
        ' initialization before the optional parts open.
        If Not Manager.GetFifaFilesList() Then
            Me.WriteLogLine("***************************")
            Me.WriteLogLine(Date.Now.ToString & ": " & "abort")
            Me.IsWorkInterrupted = True
            Exit Sub
        End If

        ' Each part changes CurrentStatus and the bar range itself. OpenDBFile and
        ' StartPSApplication also check IsWorkInterrupted again before their slow steps.
        If NeedRinaldo Then
            Me.OpenRinaldoEnvironment()
        End If

        If Me.NeedDatabase Then
            Manager.DatabaseFileName = Manager.GamePath & "\game\data\db\fifa_ng_db.db"
            Manager.DatabaseXMLFileName = Manager.GamePath & "\game\data\db\fifa_ng_db-meta.xml"

            Me.OpenDBFile()
            Me.IsDatabaseChanged = False
        End If

        If Me.NeedPhotoshop Then
            Me.StartPSApplication()
        End If

        Me.bbBar.StepMaximum = 99

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Me.Wait()
        Me.WriteLogLine(MSG_OK)
        Me.WriteLogLine("***************************")

    End Sub

    ''' <summary>
    ''' Copies each patch file into the game, backs up configuration-type files it replaces, and
    ''' removes the replaced file's entry from its container's index. Unknown files are logged and
    ''' skipped. A folder or index failure logs "abort" and runs ExitApplication.
    ''' </summary>
    Public Sub InstallFiles(PatchFileList As List(Of PatchFile))
        Me.CurrentStatus = FormStatusModes.Working
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "AppWords"

        ld.KeyName = "Install1"
        Dim MSG_PatchOperation As String = ld.ReadKey
        If MSG_PatchOperation = "" Then
            MSG_PatchOperation = "Patch installation"
        End If

        ld.KeyName = "Install2"
        Dim MSG_CopyingOperation As String = ld.ReadKey
        If MSG_CopyingOperation = "" Then
            MSG_CopyingOperation = "Copying files"
        End If

        ld.KeyName = "Analyzing"
        Dim MSG_MainText2 As String = ld.ReadKey
        If MSG_MainText2 = "" Then
            MSG_MainText2 = "Analyzing"
        End If

        ld.KeyName = "Installing"
        Dim MSG_MainText3 As String = ld.ReadKey
        If MSG_MainText3 = "" Then
            MSG_MainText3 = "Installing"
        End If

        ld.KeyName = "Backupping"
        Dim MSG_MainText4 As String = ld.ReadKey
        If MSG_MainText4 = "" Then
            MSG_MainText4 = "Backup of the existing edited file"
        End If

        ld.SectionName = "MainWords"

        ld.KeyName = "Deleting"
        Dim MSG_RefCancel As String = ld.ReadKey
        If MSG_RefCancel = "" Then
            MSG_RefCancel = "Deleting"
        End If

        ld.KeyName = "From"
        Dim MSG_From As String = ld.ReadKey
        If MSG_From = "" Then
            MSG_From = "from"
        End If

        ld = Nothing
        Me.MainLabelText = MSG_PatchOperation
        Me.WriteLogLine(MSG_PatchOperation)
        Me.CurrentOperationLabelText = MSG_CopyingOperation

        Me.bbBar.Delay = 1
        Me.bbBar.Maximum = PatchFileList.Count
        Dim filecount As Integer = 0

        For Each Pf As PatchFile In PatchFileList

            If Me.IsWorkInterrupted Then
                Exit For
            End If

            ' A one-unit bar step per patch file. filecount is advanced before StepMaximum is set,
            ' so file n fills from n - 1 to n.
            Me.bbBar.StepMinimum = filecount
            filecount += 1
            Me.bbBar.StepMaximum = filecount

            If Pf.IsUnknownFile Then
                Me.WriteLogLine(MSG_MainText2 & " " & Pf.SourceName)
                If Pf.IsUnknownFile Then
                    Continue For
                End If
            End If

            Me.WriteLogLine(MSG_MainText3 & " " & Pf.FileName)

            Try
                If Not IO.Directory.Exists(IO.Path.GetDirectoryName(Pf.FifaName)) Then
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Pf.FifaName))
                End If
            Catch ex As Exception
                Manager.ShowAlertMessage(43, IO.Path.GetDirectoryName(Pf.FifaName))
                Me.WriteLogLine("***************************")
                Me.WriteLogLine(Date.Now.ToString & ": " & "abort")
                Me.IsWorkInterrupted = True
                Me.ExitApplication()
                Exit Sub
            End Try

            ' Only these extensions get a backup, kept under BackupPath by bare file name. Two
            ' patched files with the same name share one backup slot, and the later copy
            ' overwrites the earlier one.
            Select Case System.IO.Path.GetExtension(Pf.FileName)
                Case ".ini", ".bin", ".db", ".xml", ".cbac", ".dlc", ".toc", ".lua"

                    'WORKING ON DATABASE FILES


                    If File.Exists(Pf.FifaName) Then
                        Dim BackupFile As String = Manager.BackupPath & "\" & Pf.FileName
                        'Backuppa i file .ini sovrascritti
                        System.IO.File.Copy(Pf.FifaName, BackupFile, True)
                        Me.WriteLogLine(MSG_MainText4)
                    End If

            End Select

            ' A missing source file is not copied, but the index entry for its relative name is
            ' still removed below.
            If File.Exists(Pf.SourceName) Then
                System.IO.File.Copy(Pf.SourceName, Pf.FifaName, True)
                If Me.isAppFilesCleaningRequired Then
                    System.IO.File.Delete(Pf.SourceName)
                End If


            End If

            ' After the copy, the container entry for the file is deleted. A Nothing result is not
            ' logged.
            Dim CurrentPathFile As String = Manager.FindFifaFile(Pf.RelativeName)
            Try
                Dim RefString As String = Manager.DeleteFileReference(CurrentPathFile, Pf.RelativeName)
                If Not IsNothing(RefString) Then
                    Me.WriteLogLine(MSG_RefCancel & " " _
                                    & System.IO.Path.GetFileName(Pf.FileName) & " " & MSG_From _
                                        & " " & System.IO.Path.GetFileNameWithoutExtension(RefString) & ".bh")
                End If
            Catch ex As Exception
                Manager.ShowAlertMessage(61, CurrentPathFile)
                Me.WriteLogLine("***************************")
                Me.WriteLogLine(Date.Now.ToString & ": " & "abort")
                Me.IsWorkInterrupted = True
                Me.ExitApplication()

            End Try

        Next Pf
        Me.WriteLogLine("***************************")
        Me.WriteLogLine(Date.Now.ToString & ": " & "done")
        Me.Wait()
    End Sub

    ''' <summary>
    ''' Handles exceptions on the UI thread. It shows a blocking dialog with the message and then
    ''' ends the application.
    ''' </summary>
    Public Shared Sub InterceptINThreadErrors(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
        Dim myDlg As New i68MsgBox(i68MsgBox.DialogStyle.BlockingError, _
                                         "Unhandled exception detected.", e.Exception.Message)
        myDlg.ShowDialog()
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Handles exceptions from other threads. It shows the full exception text, including the stack
    ''' trace, in a message box and then ends the application.
    ''' </summary>
    Public Shared Sub InterceptOUTThreadErrors(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        MsgBox(e.ExceptionObject.ToString, MsgBoxStyle.Information, "Unhandled exception detected.")
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Fills Manager.Players from the database table when the database is open, logs and shows
    ''' where the list came from, and returns Manager.Players.
    ''' </summary>
    Public Function LoadPlayers() As List(Of FifaPlayer)

        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "AppWords"
        ld.KeyName = "PlayerListLoaded"
        Dim MSG_CodeLoad As String = ld.ReadKey
        If MSG_CodeLoad = "" Then
            MSG_CodeLoad = "Player list loaded"
        End If

        ld.KeyName = "PlayerListLoadFrom1"
        Dim PROG_LoadMethod2 As String = ld.ReadKey
        If PROG_LoadMethod2 = "" Then
            PROG_LoadMethod2 = "from EASport Database."

        End If

        ld.KeyName = "PlayerListLoadFrom2"
        Dim PROG_LoadMethod1 As String = ld.ReadKey
        If PROG_LoadMethod1 = "" Then
            PROG_LoadMethod1 = "from EASport Exported Player Table."

        End If

        ld = Nothing

        Dim PlayerListLoadType As Boolean = False
        Dim PlayerListSourceText As String
        If Manager.DatabaseIsOpen Then
            Manager.LoadPlayerListfromDBTable(True)
            PlayerListSourceText = PROG_LoadMethod2
        Else

            PlayerListSourceText = PROG_LoadMethod1
        End If

        Me.WriteLogLine(MSG_CodeLoad & " " & PlayerListSourceText)
        Me.MainLabelText = MSG_CodeLoad & "."

        Return Manager.Players
    End Function

    ''' <summary>
    ''' Loads the team list into Manager, from the open database or else from the exported table in
    ''' the service folder, and reports the source in the log and on the main label.
    ''' </summary>
    Public Sub LoadTeams()

        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "AppWords"
        ld.KeyName = "TeamListLoaded"
        Dim MSG_CodeTeam As String = ld.ReadKey
        If MSG_CodeTeam = "" Then
            MSG_CodeTeam = "Team list loaded"
        End If

        ld.KeyName = "TeamListLoadFrom1"
        Dim PROG_LoadMethod1 As String = ld.ReadKey
        If PROG_LoadMethod1 = "" Then
            PROG_LoadMethod1 = "from EASport Database."

        End If
        ld.KeyName = "TeamListLoadFrom2"
        Dim PROG_LoadMethod2 As String = ld.ReadKey
        If PROG_LoadMethod2 = "" Then
            PROG_LoadMethod2 = "from EASport Exported Teams Table."

        End If

        ld = Nothing

        Dim TeamListSourceText As String

        If Manager.DatabaseIsOpen Then
            Manager.LoadTeamListfromDBTable(True)
            TeamListSourceText = PROG_LoadMethod1
        Else
            Manager.LoadTeamListfromEAExportedTable(Manager.ServicePath, "", -1)
            TeamListSourceText = PROG_LoadMethod2
        End If

        Me.WriteLogLine(MSG_CodeTeam & " " & TeamListSourceText)
        Me.MainLabelText = MSG_CodeTeam & "."


    End Sub

    ''' <summary>
    ''' The startup sequence run on its own thread. After InitializeSystem, the form either settles
    ''' into Waiting or, if anything set IsWorkInterrupted, goes through the full exit sequence.
    ''' </summary>
    Public Sub OpenApplication()
        Me.CurrentStatus = FormStatusModes.Initializing
        Me.InitializeSystem()

        If Not Me.IsWorkInterrupted Then
            Me.CurrentStatus = FormStatusModes.Waiting
        Else
            Me.ExitApplication()
        End If
    End Sub

    ''' <summary>
    ''' Makes sure the database and its metadata file exist in the game's data\db folder, creating
    ''' them when needed, optionally backs up the database, and opens it through Manager. Only a
    ''' failed open sets IsWorkInterrupted.
    ''' </summary>
    Public Sub OpenDBFile()
        Me.CurrentStatus = FormStatusModes.Reading
        Dim ld As INIFile = Me.LanguageReader

        ld.SectionName = "MainWords"
        ld.KeyName = "DBOpening"
        Dim MSG_OpenDB As String = ld.ReadKey
        If MSG_OpenDB = "" Then
            MSG_OpenDB = "Opening database files..."
        End If

        ld.KeyName = "DBOpened"
        Dim MSG_DatabaseOpened As String = ld.ReadKey
        If MSG_DatabaseOpened = "" Then
            MSG_DatabaseOpened = "Database succesfully opened."
        End If

        ld.KeyName = "DBNotOpened"
        Dim MSG_DatabaseNotOpened As String = ld.ReadKey
        If MSG_DatabaseNotOpened = "" Then
            MSG_DatabaseNotOpened = "Error opening database."
        End If

        ld = Nothing

        Me.MainLabelText = MSG_OpenDB
        Me.WriteLogLine(MSG_OpenDB)

        Me.bbBar.Delay = 1
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 100
        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        If Not IO.Directory.Exists(Manager.GamePath & "\game\data\db") Then
            Try
                IO.Directory.CreateDirectory(Manager.GamePath & "\game\data\db")
            Catch ex As Exception
                Manager.ShowAlertMessage(77, "...\game\data\db")
                Exit Sub
            End Try
        End If

        ' A missing database is created from the game: through ExtractDBFile11 for Fifa11 and
        ' through InstallDBFile for every other version. Both the .db and the -meta.xml files must
        ' succeed.
        If Not IO.File.Exists(Manager.DatabaseFileName) Then
            Select Case Manager.GameVersionOn
                Case i68FifaManager.GameVersions.Fifa11
                    If Not Manager.ExtractDBFile11(Manager.DatabaseFileName) Then
                        Manager.ShowAlertMessage(79, "fifa_ng_db.db")
                        Exit Sub
                    End If
                    If Not Manager.ExtractDBFile11(Manager.DatabaseXMLFileName) Then
                        Manager.ShowAlertMessage(79, "fifa_ng_db-meta.xml")
                        Exit Sub
                    End If

                Case Else
                    If Not Manager.InstallDBFile(Manager.DatabaseFileName) Then
                        Manager.ShowAlertMessage(79, "fifa_ng_db.db")
                        Exit Sub
                    End If
                    If Not Manager.InstallDBFile(Manager.DatabaseXMLFileName) Then
                        Manager.ShowAlertMessage(79, "fifa_ng_db-meta.xml")
                        Exit Sub
                    End If

            End Select
        End If

        ' The backup keeps the database's base name with the extension .lanvinor, so fifa_ng_db.db
        ' is stored as fifa_ng_db.lanvinor in the backup folder. StartDBRestoring copies that same
        ' file back.
        If Me.NeedDBBackup Then
            Dim DbBackupFile As String = Manager.BackupPath & "\" & System.IO.Path.GetFileNameWithoutExtension(Manager.DatabaseFileName) & ".lanvinor"
            System.IO.File.Copy(Manager.DatabaseFileName, DbBackupFile, True)
        End If

        ' Checked again after the extraction, because the database may still be missing at this
        ' point.
        If Not IO.File.Exists(Manager.DatabaseFileName) Then
            Manager.ShowAlertMessage(71, Path.GetFileName(Manager.DatabaseFileName))
            Exit Sub
        End If
        If Not IO.File.Exists(Manager.DatabaseXMLFileName) Then
            Manager.ShowAlertMessage(71, Path.GetFileName(Manager.DatabaseXMLFileName))
            Exit Sub
        End If

        ' The slow open step gets a larger Delay and starts the bar at 35.
        Me.bbBar.Delay = 100
        Me.bbBar.StepMinimum = 35
        Me.bbBar.StepMaximum = 100

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        If Manager.OpenDatabase() Then
            Me.WriteLogLine(MSG_DatabaseOpened)
            Me.MainLabelText = MSG_DatabaseOpened
        Else
            Me.WriteLogLine(MSG_DatabaseNotOpened)
            Me.MainLabelText = MSG_DatabaseNotOpened
            Me.IsWorkInterrupted = True
        End If
    End Sub

    ''' <summary>
    ''' Initializes the game-file library that matches the detected version and opens its file
    ''' table. Either failure calls Application.Exit, and a failed table open also sets
    ''' IsWorkInterrupted.
    ''' </summary>
    Public Sub OpenRinaldoEnvironment()
        Me.CurrentStatus = FormStatusModes.Opening

        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "MainWords"
        ld.KeyName = "EnvironmentOpening"
        Dim MSG_OpenFat As String = ld.ReadKey
        If MSG_OpenFat = "" Then
            MSG_OpenFat = "Opening environment..."
        End If

        ld.KeyName = "EnvironmentOpened"
        Dim MSG_FatOpened As String = ld.ReadKey
        If MSG_FatOpened = "" Then
            MSG_FatOpened = "Fifa system succesfully opened."
        End If

        ld.KeyName = "EnvironmentNotOpened"
        Dim MSG_FatNotOpened As String = ld.ReadKey
        If MSG_FatNotOpened = "" Then
            MSG_FatNotOpened = "Error opening fifa system."
        End If

        ld = Nothing

        Me.WriteLogLine(MSG_OpenFat)

        ' The two phases use separate bar ranges, 26–60 for initialization and 61–100 for opening
        ' the table.
        Me.bbBar.Delay = 5
        Me.bbBar.StepMinimum = 26
        Me.bbBar.StepMaximum = 60

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        ' FifaManager12 and Fifa11 use FifaLibrary11, and every other version uses FifaLibrary.
        Select Case Manager.GameVersionOn

            Case i68FifaManager.GameVersions.FifaManager12, i68FifaManager.GameVersions.Fifa11
                If Not FifaLibrary11.FifaEnvironment.Initialize Then

                    Application.Exit()
                End If

            Case Else
                If Not FifaLibrary.FifaEnvironment.Initialize Then

                    Application.Exit()
                End If

        End Select

        Me.bbBar.Delay = 80
        Me.bbBar.StepMinimum = 61
        Me.bbBar.StepMaximum = 100

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Select Case Manager.GameVersionOn
            Case i68FifaManager.GameVersions.FifaManager12, i68FifaManager.GameVersions.Fifa11
                If FifaLibrary11.FifaEnvironment.OpenFat() Then
                    Me.WriteLogLine(MSG_FatOpened)
                Else
                    Me.WriteLogLine(MSG_FatNotOpened)


                    Me.MainLabelText = MSG_FatNotOpened
                    Me.IsWorkInterrupted = True

                    Application.Exit()

                End If

            Case Else
                If Not IsNothing(FifaLibrary.FifaFat.Create(Manager.GamePath)) Then
                    Me.WriteLogLine(MSG_FatOpened)
                Else
                    Me.WriteLogLine(MSG_FatNotOpened)


                    Me.MainLabelText = MSG_FatNotOpened
                    Me.IsWorkInterrupted = True

                    Application.Exit()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the index files of the data containers and, for versions other than FifaManager12
    ''' and Fifa11, of patch.big, the 2dheads files and cards0.big, each only when its
    ''' isIndexRegenerationRequired flag is set. Any failed rebuild sets IsWorkInterrupted.
    ''' </summary>
    Public Sub RegenerateIndexes()
        Me.CurrentStatus = FormStatusModes.Working

        Dim ld As INIFile = Me.LanguageReader

        ld.SectionName = "MainWords"

        ld.KeyName = "Regeneration1"
        Dim MSG_Regeneration_Title1 As String = ld.ReadKey
        If MSG_Regeneration_Title1 = "" Then
            MSG_Regeneration_Title1 = "Regeneration procedure"
        End If

        ld.KeyName = "Regeneration2"
        Dim MSG_Regeneration_Title2 As String = ld.ReadKey
        If MSG_Regeneration_Title2 = "" Then
            MSG_Regeneration_Title2 = "in progress..."
        End If

        ld.KeyName = "Regenerating"
        Dim PROG_BH As String = ld.ReadKey
        If PROG_BH = "" Then
            PROG_BH = "Regenerating BH File for"
        End If

        ld = Nothing

        Me.MainLabelText = MSG_Regeneration_Title1 & vbCrLf _
        & MSG_Regeneration_Title2
        Me.WriteLogLine(MSG_Regeneration_Title1 & " " & MSG_Regeneration_Title2)
        Me.bbBar.Value = 0
        Me.bbBar.Delay = 1
        ' Bar layout: 10 units per data container (data3 uses 30–39), 80–87 for patch.big, 90–97
        ' for the 2dheads files and 100–109 for cards0.big, finishing at 112 out of 115.
        Me.bbBar.Maximum = 115

        Dim GameVol As Integer

        ' The loop variable indexes the flag array directly, so container n uses flag n.
        For GameVol = 0 To Manager.LastBigFileID
            If Me.IsWorkInterrupted Then
                Exit For
            End If
            Me.bbBar.StepMinimum = 10 * GameVol
            Me.bbBar.StepMaximum = Me.bbBar.StepMinimum + 10 - 1

            If Not Me.isIndexRegenerationRequired(GameVol) Then

                Continue For

            Else
                Me.CurrentOperationLabelText = PROG_BH & " data" & CStr(GameVol) & ".big"

            End If

            ' Logs the caption that the CurrentOperationLabelText setter has just copied into the
            ' bar.
            Me.WriteLogLine(bbBar.LabelText)

            If Not Manager.RegenerateIndexFile(GameVol) Then
                Me.IsWorkInterrupted = True
                Exit For
            End If
        Next

        ' The extra groups depend on the target version GameVersionFor, not on the detected one.
        ' They are skipped for FifaManager12 and Fifa11.
        If Not Manager.GameVersionFor = i68FifaManager.GameVersions.FifaManager12 And Not Manager.GameVersionFor = i68FifaManager.GameVersions.Fifa11 Then

            If Not Me.IsWorkInterrupted And Me.isIndexRegenerationRequired(8) Then

                Me.bbBar.StepMinimum = 80
                Me.bbBar.StepMaximum = Me.bbBar.StepMinimum + 9 - 1
                Me.CurrentOperationLabelText = PROG_BH & " patch.big"
                Me.WriteLogLine(bbBar.LabelText)
                Me.WriteLogLine(PROG_BH & " local commentaries files")

                If Not Manager.RegenerateIndexesExtraFiles() Then
                    Me.IsWorkInterrupted = True
                End If
            End If

            If Not Me.IsWorkInterrupted And Me.isIndexRegenerationRequired(9) Then
                Me.bbBar.StepMinimum = 90
                Me.bbBar.StepMaximum = Me.bbBar.StepMinimum + 9 - 1

                ' The four 2dheads files share flag 9 and one bar range. A failed file sets
                ' IsWorkInterrupted, but the remaining files in the loop are still attempted.
                For GameVol = 0 To 3
                    Me.CurrentOperationLabelText = PROG_BH & " 2dheads" & CStr(GameVol) & ".big"
                    Me.WriteLogLine(bbBar.LabelText)

                    If Not Manager.RegenerateIndexFile(Manager.GamePath & "\Game\data\ui\imgassets\heads\2dheads" & CStr(GameVol) & ".big") Then
                        Me.IsWorkInterrupted = True

                    End If

                Next
            End If

            If Not Me.IsWorkInterrupted And Me.isIndexRegenerationRequired(10) Then
                Me.bbBar.StepMinimum = 100
                Me.bbBar.StepMaximum = Me.bbBar.StepMinimum + 9

                Me.CurrentOperationLabelText = PROG_BH & " cards0.big"
                Me.WriteLogLine(Me.bbBar.LabelText)

                If Not Manager.RegenerateIndexFile(Manager.GamePath & "\Game\dlc\dlc_CardsDLL\dlc\cards0.big") Then
                    Me.IsWorkInterrupted = True

                End If
            End If
        End If

        ' Delay 90 and StepMaximum 112 let the bar fill slowly to its end after the work, whether
        ' or not reference cleaning follows.
        Me.WriteLogLine("***************************")
        Me.bbBar.Delay = 90
        Me.bbBar.StepMaximum = 112
        If Not Me.isReferencesCleaningRequired Then
            Me.WriteLogLine(Date.Now.ToString & ": " & "done")
        Else
            Me.Wait()
        End If
    End Sub

    ''' <summary>
    ''' Deletes only the .xlsx files directly in the resources folder. Other extensions and
    ''' subfolders stay.
    ''' </summary>
    Public Sub RemoveApplicationFiles()

        If IO.Directory.Exists(Manager.ResourcesPath) Then
            Dim ResourcesDirInfo As New System.IO.DirectoryInfo(Manager.ResourcesPath)
            Dim ResourceFiles As System.IO.FileInfo() = ResourcesDirInfo.GetFiles()
            Dim ResourceFileInfo As System.IO.FileInfo
            For Each ResourceFileInfo In ResourceFiles
                Select Case ResourceFileInfo.Extension
                    Case ".xlsx"
                        ResourceFileInfo.Delete()
                    Case Else

                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Gives the user two tries at browsing for the game folder and uses the same acceptance rule
    ''' as GetGameVersion. When both fail it shows alert 2, runs the exit sequence and returns
    ''' False.
    ''' </summary>
    Public Function SearchGamePath()
        For y As Integer = 0 To 1

            BrowseGamePath(y)

            If Manager.IsGameVersionStrict And Manager.GameVersionFor = Manager.GameVersionOn _
                And Not Manager.GameVersionOn = 0 Then

                Return True
            ElseIf Not Manager.IsGameVersionStrict And CInt(Manager.GameVersionFor) >= CInt(Manager.GameVersionOn) _
                And Not Manager.GameVersionOn = 0 Then

                Return True
            End If
        Next

        Manager.ShowAlertMessage(2, "")
        Me.ExitApplication()
        Return False

    End Function

    ''' <summary>
    ''' Sets the default compatibility: target Fifa12, non-strict, so older detected versions are
    ''' also accepted. Derived forms override this to change the rules.
    ''' </summary>
    Public Overridable Sub SetCompatibility()

        Manager.GameVersionFor = i68FifaManager.GameVersions.Fifa12
        Manager.IsGameVersionStrict = False

    End Sub

    ''' <summary>
    ''' Sets localized tooltips on the bar parts and the three buttons. The bar tooltip goes on both
    ''' the bar and its box, and each key falls back to English text when it reads empty.
    ''' </summary>
    Public Overridable Sub SetMainToolTips(ToTip As ToolTip)
        Dim ld As INIFile = Me.LanguageReader
        Dim newData As String = ""
        ld.SectionName = "ToolTips"
        ld.KeyName = "Bar"
        newData = ld.ReadKey
        If Not newData = "" Then
            ToTip.SetToolTip(bbBar.bar, newData)
            ToTip.SetToolTip(bbBar.box, newData)
        Else
            ToTip.SetToolTip(bbBar.bar, "Shows the operation progress.")
            ToTip.SetToolTip(bbBar.box, "Shows the operation progress.")
        End If
        ld.KeyName = "BarLabel"
        newData = ld.ReadKey
        If Not newData = "" Then
            ToTip.SetToolTip(bbBar.label, newData)
        Else
            ToTip.SetToolTip(bbBar.label, "Shows the description of the current operation.")
        End If
        ld.KeyName = "BarLogButton"
        newData = ld.ReadKey
        If Not newData = "" Then
            ToTip.SetToolTip(bbBar.button, newData)
        Else
            ToTip.SetToolTip(bbBar.button, "Shows the list of the executed operations.")
        End If
        ld.KeyName = "FlagButton"
        newData = ld.ReadKey
        If Not newData = "" Then
            ToTip.SetToolTip(btnFlag, newData)
        Else
            ToTip.SetToolTip(btnFlag, "Sets current program language.")
        End If
        ld.KeyName = "FifaFSButton"
        newData = ld.ReadKey
        If Not newData = "" Then
            ToTip.SetToolTip(btnFifaFS, newData)
        Else
            ToTip.SetToolTip(btnFifaFS, "Shows the FifaFS documentation.")
        End If
        ld.KeyName = "FifaMasterButton"
        newData = ld.ReadKey
        If Not newData = "" Then
            ToTip.SetToolTip(btnFifaMaster, newData)
        Else
            ToTip.SetToolTip(btnFifaMaster, "Fly rigth to Marco's FIFAMASTER web site!")
        End If

        ld = Nothing
    End Sub

    ''' <summary>
    ''' Copies the database backup, if one exists, over the current database. It then switches to
    ''' Opening and restarts the whole OpenApplication sequence on a new foreground thread, so the
    ''' database and the other parts reopen from the restored file.
    ''' </summary>
    Public Sub StartDBRestoring()
        Me.CurrentStatus = FormStatusModes.Reading
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "MainWords"

        ld.KeyName = "DBRestore"
        Dim MSG_RestoreDB As String = ld.ReadKey
        If MSG_RestoreDB = "" Then
            MSG_RestoreDB = "Restoring database backup files..."
        End If


        ld.KeyName = "DBRestored"
        Dim MSG_DatabaseRestored As String = ld.ReadKey
        If MSG_DatabaseRestored = "" Then
            MSG_DatabaseRestored = "Work completed succesfully."
        End If

        ld = Nothing

        Me.MainLabelText = MSG_RestoreDB
        Me.WriteLogLine(MSG_RestoreDB)

        Me.bbBar.Delay = 1
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 90

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Dim DbBackupFile As String = Manager.BackupPath & "\" & System.IO.Path.GetFileNameWithoutExtension(Manager.DatabaseFileName) & ".lanvinor"
        If System.IO.File.Exists(DbBackupFile) Then
            System.IO.File.Copy(DbBackupFile, Manager.DatabaseFileName, True)
        End If

        Me.WriteLogLine(MSG_DatabaseRestored)

        Me.bbBar.Delay = 500
        Me.bbBar.StepMinimum = 91
        Me.bbBar.StepMaximum = 100
        ' The status change comes before the restart thread begins, so the bar's animation is
        ' stopped before initialization takes over.
        Me.CurrentStatus = FormStatusModes.Opening
        Me.bbBar.StepMinimum = 100
        Me.bbBar.Delay = 1

        Dim StartupThread As New Threading.Thread(AddressOf OpenApplication)
        StartupThread.IsBackground = False
        StartupThread.Start()

    End Sub

    ''' <summary>
    ''' Reverts the database changes through Manager, marks the work completed unless it was
    ''' interrupted, and returns to Waiting.
    ''' </summary>
    Public Sub StartDBUndoing()
        Me.CurrentStatus = FormStatusModes.Writing
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "MainWords"
        ld.KeyName = "DBUndo"
        Dim MSG_UndoDB As String = ld.ReadKey
        If MSG_UndoDB = "" Then
            MSG_UndoDB = "Canceling database changes..."
        End If

        ld.KeyName = "DBUndone"
        Dim MSG_DatabaseUndone As String = ld.ReadKey
        If MSG_DatabaseUndone = "" Then
            MSG_DatabaseUndone = "Work completed succesfully."
        End If

        ld = Nothing

        Me.MainLabelText = MSG_UndoDB
        Me.WriteLogLine(MSG_UndoDB)

        Me.bbBar.Value = 0
        Me.bbBar.Delay = 1
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 90

        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Manager.UndoDBChanges()
        Me.WriteLogLine(MSG_DatabaseUndone)

        Me.bbBar.Delay = 500
        Me.bbBar.StepMinimum = 91
        Me.bbBar.StepMaximum = 100

        ' IsWorkCompleted must be set before the status becomes Waiting, because the Waiting
        ' handler reads it to show the completed text.
        If Not Me.IsWorkInterrupted Then
            Me.IsWorkCompleted = True
        End If

        Me.CurrentStatus = FormStatusModes.Waiting
    End Sub

    ''' <summary>
    ''' Loads the actions palette from the resources folder and then opens PSWorker, with a bar
    ''' phase for each (0–70 and 71–100). Each failure shows its own alert (21, 20 or 22), logs the
    ''' failure and returns without setting IsWorkInterrupted.
    ''' </summary>
    Public Sub StartPSApplication()
        Me.CurrentStatus = FormStatusModes.Reading
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "AppWords"
        ld.KeyName = "PhotoshopOpening"
        Dim MSG_PhotoshopOpening As String = ld.ReadKey
        If MSG_PhotoshopOpening = "" Then
            MSG_PhotoshopOpening = "Connecting to Photoshop..."
        End If

        ld.KeyName = "PhotoshopOpened"
        Dim MSG_PhotoshopOpened As String = ld.ReadKey
        If MSG_PhotoshopOpened = "" Then
            MSG_PhotoshopOpened = "PS application linked succesfully."
        End If

        ld.KeyName = "PhotoshopNotOpened"
        Dim MSG_PhotoshopNotOpened As String = ld.ReadKey
        If MSG_PhotoshopNotOpened = "" Then
            MSG_PhotoshopNotOpened = "Error connecting to PS application."
        End If

        ld = Nothing

        Me.MainLabelText = MSG_PhotoshopOpening
        Me.WriteLogLine(MSG_PhotoshopOpening)
        Me.bbBar.Delay = 1
        Me.bbBar.Value = 0
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 70
        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Try

            If Not Me.PSWorker.LoadActionsPalette(Manager.ResourcesPath) Then
                Manager.ShowAlertMessage(21, "")
                Me.WriteLogLine(MSG_PhotoshopNotOpened)
                Me.MainLabelText = MSG_PhotoshopNotOpened
                Exit Sub
            End If
        Catch ex As Exception
            Manager.ShowAlertMessage(20, Application.ProductName)
            Me.WriteLogLine(MSG_PhotoshopNotOpened)
            Me.MainLabelText = MSG_PhotoshopNotOpened
            Exit Sub
        End Try

        Me.bbBar.Delay = 50
        Me.bbBar.StepMinimum = 71
        Me.bbBar.StepMaximum = 100
        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        Try
            Me.PSWorker.Open()
        Catch ex As Exception
            Manager.ShowAlertMessage(22, "")
            Me.WriteLogLine(MSG_PhotoshopNotOpened)
            Me.MainLabelText = MSG_PhotoshopNotOpened
            Exit Sub
        End Try

        ' Set only after both the palette load and the open have succeeded.
        Me.isPhotoshopConnected = True
        Me.WriteLogLine(MSG_PhotoshopOpened)
        Me.MainLabelText = MSG_PhotoshopOpened
        Me.Wait()
    End Sub

    ''' <summary>
    ''' Reverses InstallFiles. For each known patch file it deletes the game copy and, for
    ''' configuration-type extensions, copies back the backup that InstallFiles saved under the same
    ''' file name. Any error logs "abort", sets IsWorkInterrupted and runs ExitApplication.
    ''' </summary>
    Public Sub UninstallFiles(PatchFileList As List(Of PatchFile))
        Me.CurrentStatus = FormStatusModes.Working
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "AppWords"

        ld.KeyName = "Uninstall1"
        Dim MSG_PatchOperation As String = ld.ReadKey
        If MSG_PatchOperation = "" Then
            MSG_PatchOperation = "Removing patch"
        End If

        ld.KeyName = "Uninstall2"
        Dim MSG_CopyingOperation As String = ld.ReadKey
        If MSG_CopyingOperation = "" Then
            MSG_CopyingOperation = "Deleting files"
        End If

        ld.KeyName = "Analyzing"
        Dim MSG_MainText2 As String = ld.ReadKey
        If MSG_MainText2 = "" Then
            MSG_MainText2 = "Analyzing"
        End If

        ld.KeyName = "Uninstalling"
        Dim MSG_MainText3 As String = ld.ReadKey
        If MSG_MainText3 = "" Then
            MSG_MainText3 = "Removing"
        End If

        ld.KeyName = "Restoring"
        Dim MSG_MainText4 As String = ld.ReadKey
        If MSG_MainText4 = "" Then
            MSG_MainText4 = "Restoring previous file"
        End If
        ld = Nothing

        Me.MainLabelText = MSG_PatchOperation
        Me.WriteLogLine(" ")
        Me.WriteLogLine(MSG_PatchOperation)
        Me.CurrentOperationLabelText = MSG_CopyingOperation

        Me.bbBar.Delay = 0
        Me.bbBar.Maximum = PatchFileList.Count
        Dim filecount As Integer = 0

        For Each PF As PatchFile In PatchFileList

            If Me.IsWorkInterrupted Then
                Exit For
            End If

            Me.bbBar.StepMinimum = filecount
            filecount += 1
            Me.bbBar.StepMaximum = filecount

            Try

                If PF.IsUnknownFile Then
                    If PF.IsUnknownFile Then
                        Continue For
                    End If
                End If

                Me.WriteLogLine(MSG_MainText3 & " " & PF.FileName)

                If System.IO.File.Exists(PF.FifaName) Then
                    System.IO.File.Delete(PF.FifaName)
                End If

                ' The extension list matches the one in InstallFiles, so exactly the files that
                ' received a backup are restored.
                Select Case System.IO.Path.GetExtension(PF.FileName)
                    Case ".ini", ".bin", ".db", ".xml", ".cbac", ".dlc", ".toc", ".lua"

                        'WORKING ON DATABASE FILES

                        Dim Backupped As String = Manager.BackupPath & "\" & PF.FileName

                        If System.IO.File.Exists(Backupped) Then
                            System.IO.File.Copy(Backupped, PF.FifaName, True)
                            Me.WriteLogLine(MSG_MainText4)
                        End If

                End Select

                Dim filenum As Integer = PatchFileList.Count
                If filenum >= 10 Then
                    System.Threading.Thread.Sleep(10)
                ElseIf filenum >= 101 And filenum <= 200 Then
                    System.Threading.Thread.Sleep(3)
                ElseIf filenum >= 201 And filenum <= 350 Then
                    System.Threading.Thread.Sleep(2)
                ElseIf filenum >= 351 And filenum <= 500 Then
                    System.Threading.Thread.Sleep(1)
                Else

                End If

            Catch ex As Exception

                Me.WriteLogLine(Date.Now.ToString & ": " & "abort")
                Me.WriteLogLine("***************************")
                Me.IsWorkInterrupted = True
                Me.ExitApplication()

            End Try

        Next PF

        Me.WriteLogLine(" ")
        Me.WriteLogLine(Date.Now.ToString & ": " & "done")
        Me.WriteLogLine("***************************")
    End Sub

    ''' <summary>
    ''' Saves the database through Manager. On success it applies the recorded changes, marks the
    ''' work completed and returns to Waiting. A failed save sets IsWorkInterrupted and leaves the
    ''' status as Writing.
    ''' </summary>
    Public Sub UpdateDBFile()
        Me.CurrentStatus = FormStatusModes.Writing

        Dim ld As INIFile = Me.LanguageReader

        ld.SectionName = "MainWords"

        ld.KeyName = "DBSaving"
        Dim MSG_SaveDB As String = ld.ReadKey
        If MSG_SaveDB = "" Then
            MSG_SaveDB = "Saving database files..."
        End If

        ld.KeyName = "DBSaved"
        Dim MSG_DatabaseSaved As String = ld.ReadKey
        If MSG_DatabaseSaved = "" Then
            MSG_DatabaseSaved = "Database succesfully saved."
        End If

        ld.KeyName = "DBNotSaved"
        Dim MSG_DatabaseNotSaved As String = ld.ReadKey
        If MSG_DatabaseNotSaved = "" Then
            MSG_DatabaseNotSaved = "Error saving database."
        End If

        ld = Nothing

        Me.MainLabelText = MSG_SaveDB
        Me.WriteLogLine(MSG_SaveDB)

        Me.bbBar.Value = 0
        Me.bbBar.Delay = 200
        Me.bbBar.StepMinimum = 0
        Me.bbBar.StepMaximum = 100
        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        If Manager.SaveDatabase() Then
            Manager.UpdateDBChanges()
            Me.WriteLogLine(MSG_DatabaseSaved)
            Me.MainLabelText = MSG_DatabaseSaved
            Me.bbBar.Delay = 1
            ' The short pause gives the bar, which now has Delay 1, time to fill before the status
            ' changes.
            System.Threading.Thread.Sleep(250)
        Else
            Me.WriteLogLine(MSG_DatabaseNotSaved)
            Me.MainLabelText = MSG_DatabaseNotSaved
            Me.IsWorkInterrupted = True
            Exit Sub
        End If

        If Not Me.IsWorkInterrupted Then
            Me.IsWorkCompleted = True
        End If

        Me.CurrentStatus = FormStatusModes.Waiting

    End Sub

    ''' <summary>
    ''' Shows the language-changed message and raises CurrentStatusChanged again, so the status
    ''' label and the current-operation caption are reloaded from the new language file.
    ''' </summary>
    Public Sub UpdateLanguageIO()
        Dim ld As INIFile = Me.LanguageReader
        ld.SectionName = "StatusStrings"

        ld.KeyName = "LanguageChanged"
        Dim MSG_LanguageChanged As String = ld.ReadKey
        If Not MSG_LanguageChanged = "" Then
            MainLabelText = MSG_LanguageChanged
        Else
            MainLabelText = "Application language changed."
        End If

        ld = Nothing

        If Not Me.DesignMode Then
            RaiseEvent CurrentStatusChanged(Me, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Pauses about half a second (100 rounds of 5 ms) while still handling window messages. It
    ''' returns at once once the work is interrupted.
    ''' </summary>
    Public Sub Wait()
        If Me.IsWorkInterrupted Then
            Exit Sub
        End If

        For y As Integer = 1 To 100
            Application.DoEvents()
            System.Threading.Thread.Sleep(5)
        Next y
    End Sub

    ''' <summary>
    ''' Opens the log in append mode for each line and closes it right away. Any error, such as a
    ''' service path that is not set yet, is ignored so that logging never stops the work.
    ''' </summary>
    Public Sub WriteLogLine(Text As String)
        Try
            ' Try to open file.

            Dim sw As New System.IO.StreamWriter(Manager.ServicePath & "\" & Application.ProductName & ".log", True)
            sw.WriteLine(Text)
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Classes"

    ''' <summary>
    ''' One file of a patch. SourceName is where it is copied from, FifaName is its place in the
    ''' game folder, FileName is the key for backups and logs, and RelativeName is the path looked
    ''' up in the containers. Only IsUnknownFile is read in this class.
    ''' </summary>
    Public Class PatchFile
        Public Property SourceName As String
        Public Property FifaName As String
        Public Property FileName As String
        Public Property RelativeName As String
        Public Property IsEABigFile As Boolean = False
        Public Property IsEAExtraFile As Boolean = False
        Public Property IsFolderFile As Boolean = False
        Public Property IsUnknownFile As Boolean = False
        Public Property PackFileName As String


    End Class

#End Region

End Class
