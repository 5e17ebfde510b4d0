Imports syvoNia.i68FifaForm
Imports syvoNia.i68Functions

''' <summary>
''' Main form: ticks which archive indexes to rebuild and which job to run, and keeps those options
''' in a settings file under My Documents.
''' </summary>
Public Class Regenerator

    ''' <summary>
    ''' Set only by the job selection; True only for job 2, where reference cleaning is limited to
    ''' edited graphics.
    ''' </summary>
    Dim isReferencesCleaningOnlyGraphics As Boolean

    ''' <summary>
    ''' A single ToolTip is reused on every language change, so SetToolTip replaces each text
    ''' instead of adding a second one.
    ''' </summary>
    Dim Tipper As New ToolTip()

#Region "Event Handler"

    ''' <summary>
    ''' Rebuilds every translated text; the combo rebuild also re-selects the current job.
    ''' </summary>
    Private Sub Regenerator_ApplicationLanguageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ApplicationLanguageChanged
        ' aggiornamento della lingua corrente
        ImpostaToolTips()
        ImpostaMenuContestuale()
        ImpostaComboOpzioni()
    End Sub

    Private Sub Regenerator_CurrentJobChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.CurrentJobChanged
        ' aggiornamento delle opzioni di lavoro correnti
        Select Case CurrentJob
            ' The job numbers follow the order items are added to cbJobs: 0 edited files, 1 ignore
            ' edited files, 2 graphics only. Any other value leaves both flags as they were.
            Case 0
                isReferencesCleaningRequired = True
                isReferencesCleaningOnlyGraphics = False
            Case 1
                isReferencesCleaningRequired = False
                isReferencesCleaningOnlyGraphics = False
            Case 2
                isReferencesCleaningRequired = True
                isReferencesCleaningOnlyGraphics = True
        End Select

        ' Choosing another job after a finished run takes the form out of the completed state.
        If IsWorkCompleted Then
            IsWorkCompleted = False
            SetControls()
        End If
    End Sub

    Private Sub Regenerator_GoButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GoButtonClick
        ' interruttore per il ciclo del lavoro da eseguire
        IsWorkInterrupted = False
        IsWorkCompleted = False

        ' riaggiorna indici e li pulisce da riferimenti inesistenti in default.dat
        RegenerateIndexes()

        ' se il job è andato a buon fine e richiede una pulizia dei riferimenti propm.index e check.bin
        ' a file inesistenti, la svolge semplicemente.
        If IsWorkInterrupted = False Then
            ' Cleaning runs only when regeneration was not interrupted, and never for job 1.
            If isReferencesCleaningRequired Then CleanReferences(isReferencesCleaningOnlyGraphics)
        End If

        ' ripristina eventuale interruzione lavoro
        If IsWorkInterrupted = False Then
            ' The flag is read again here, so an interruption during CleanReferences also keeps
            ' the work from being marked completed.
            IsWorkCompleted = True
        End If

        ' ripristina lo stato del form
        CurrentStatus = FormStatusModes.Waiting
    End Sub

#End Region

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InizializzaLayout()

        ' These are wired here rather than with Handles; adding Handles as well would run each
        ' handler twice per click.
        AddHandler mnuDxExit.Click, AddressOf mnuDxExit_Click
        AddHandler mnuDxGameFolder.Click, AddressOf mnuDxSearchPath_Click
    End Sub

    Public Overrides Sub CloseSystem()
        MyBase.CloseSystem()
        ' Settings are written after the base shutdown, so they hold the final language, path and
        ' checkbox state.
        ScriviFileInizializzazione() ' scrive le impostazioni del file ini
    End Sub

    Public Overrides Sub InitializeSystem()
        MyBase.InitializeSystem()
        ' The combo and the checkboxes read values loaded by LeggiFileInizializzazione, which
        ' SetCompatibility calls.
        ImpostaComboOpzioni()       ' imposta le opzioni della combo delle rigenerazioni
        ImpostaCheckBoxOpzioni()    ' imposta le opzioni delle checkbox correnti
    End Sub

    ''' <summary>
    ''' GameVersionFor has to be set before the settings file is read, because the file path
    ''' contains its name.
    ''' </summary>
    Public Overrides Sub SetCompatibility()
        ' Imposta il manager in modalità compatibilità con fifa manager 12
        Manager.GameVersionFor = i68FifaManager.GameVersions.FifaManager12
        ' imposta il manager in modalità strict
        Manager.IsGameVersionStrict = True
        ' legge il file di inizializzazine del sistema 
        LeggiFileInizializzazione()
    End Sub

    ''' <summary>
    ''' Checkbox n mirrors isIndexRegenerationRequired(n); setting Checked also fires the matching
    ''' CheckedChanged handler, which writes the same value back.
    ''' </summary>
    Public Sub ImpostaCheckBoxOpzioni()
        ' Imposta layout dei controlli della form.
        cb0.Checked = isIndexRegenerationRequired(0)
        cb1.Checked = isIndexRegenerationRequired(1)
        cb2.Checked = isIndexRegenerationRequired(2)
        cb3.Checked = isIndexRegenerationRequired(3)
        cb4.Checked = isIndexRegenerationRequired(4)
        cb5.Checked = isIndexRegenerationRequired(5)
        cb6.Checked = isIndexRegenerationRequired(6)
        cb7.Checked = isIndexRegenerationRequired(7)
        cb8.Checked = isIndexRegenerationRequired(8)
        cb9.Checked = isIndexRegenerationRequired(9)
        cb10.Checked = isIndexRegenerationRequired(10)
    End Sub

    Public Sub ImpostaComboOpzioni()
        ' Imposta le opzioni del control collection specifico.
        Me.cbJobs.Items.Clear()
        Dim voce As String = ""

        ' Imposta le opzioni della combo in base al file degli idiomi.
        With LanguageReader()
            .SectionName = "ProgramOptions"

            .KeyName = "RegenerationEdit"
            voce = .ReadKey()
            ' An empty translation falls back to the built-in English text, so the combo always
            ' holds three items.
            If voce <> "" Then Me.cbJobs.Items.Add(voce) Else Me.cbJobs.Items.Add("Takes care of edited files stored directly in folders.")

            .KeyName = "RegenerationNoEdit"
            voce = .ReadKey()
            If voce <> "" Then Me.cbJobs.Items.Add(voce) Else Me.cbJobs.Items.Add("Ignores edited files stored directly in folders.")

            .KeyName = "RegenerationGraphics"
            voce = .ReadKey()
            If voce <> "" Then Me.cbJobs.Items.Add(voce) Else Me.cbJobs.Items.Add("Takes care of graphics edited files only (.rx3).")

        End With

        ' Clearing drops the selection, so it is restored here. CurrentJob must be 0 to 2, because
        ' a SelectedIndex outside the item range throws.
        Me.cbJobs.SelectedIndex = CurrentJob
    End Sub

    Public Sub ImpostaMenuContestuale()
        ' Imposta menù contestuale di destra.
        Dim voce As String = ""

        ' Imposta le voci del menù contestuale in base all'idioma corrente.
        With LanguageReader()
            .SectionName = "ContextMenu"

            .KeyName = "Exit"
            voce = .ReadKey()
            ' Each menu text falls back to English when the language file gives an empty value.
            If voce <> "" Then Me.mnuDxExit.Text = voce Else Me.mnuDxExit.Text = "Exit"

            .KeyName = "GameFolder"
            voce = .ReadKey()
            If voce <> "" Then Me.mnuDxGameFolder.Text = voce Else Me.mnuDxGameFolder.Text = "Set main Game folder"

            .KeyName = "Info"
            voce = .ReadKey()
            If voce <> "" Then Me.mnuDxInfo.Text = voce Else Me.mnuDxInfo.Text = "Info"

            .KeyName = "Languages"
            voce = .ReadKey()
            If voce <> "" Then Me.mnuDxLanguages.Text = voce Else Me.mnuDxLanguages.Text = "Languages"

            .KeyName = "Links"
            voce = .ReadKey()
            If voce <> "" Then Me.mnuDxLinks.Text = voce Else Me.mnuDxLinks.Text = "Links"

        End With

    End Sub

    Public Sub ImpostaToolTips()
        ' Delays are in milliseconds: one second before a tip shows and ten seconds before it
        ' hides. ShowAlways shows tips even when the form is inactive.
        Tipper.InitialDelay = 1000
        Tipper.ReshowDelay = 1000
        Tipper.AutoPopDelay = 10000
        Tipper.ShowAlways = True
        Tipper.UseAnimation = True
        Tipper.UseFading = True
        Tipper.IsBalloon = False

        ' The base form's tips are set first, then the texts specific to this form.
        SetMainToolTips(Tipper)

        Dim voce As String = ""

        With LanguageReader()
            .SectionName = "ToolTips"

            ' Aggiunge informazioni addizionali sulla form
            .KeyName = "Main"
            voce = .ReadKey()
            If voce <> "" Then
                Tipper.SetToolTip(Me, voce)
            Else
                Tipper.SetToolTip(Me, "Click on right mouse button for features and info's.")
            End If

            ' Aggiunge informazioni addizionali sulla combobox delle opzioni
            .KeyName = "JobsCb"
            voce = .ReadKey()
            If voce <> "" Then
                Tipper.SetToolTip(Me.cbJobs, voce)
            Else
                Tipper.SetToolTip(Me.cbJobs, "Selects current regeneration options.")
            End If

        End With
    End Sub

    ''' <summary>
    ''' Font sizes set here override the designer fonts: 14 and 11 bold when IsWide, otherwise 12
    ''' and 10 bold.
    ''' </summary>
    Public Sub InizializzaLayout()
        ' Equilibra le dimensioni della window.
        Me.SuspendLayout()

        ' Ridimensiona i font.

        Dim mainFont As Font
        Dim statusFont As Font

        If syvoNia.i68Functions.IsWide Then
            mainFont = New Font("Verdana", 14)
            statusFont = New Font("Verdana", 11, FontStyle.Bold)
        Else
            mainFont = New Font("Verdana", 12)
            statusFont = New Font("Verdana", 10, FontStyle.Bold)
        End If

        lblMain.Font = mainFont
        lblStatus.Font = statusFont

        ' Riaggiorna i layout dopo la chiamata ai conntrolli.
        Me.ResumeLayout()
    End Sub

    Public Sub LeggiFileInizializzazione()
        ' Imposta il nome del file di inizializzazione.
        Dim i68WizardINI As New syvoNia.INIFile()
        With i68WizardINI
            ' Path example: <My Documents>\i68<game version name>\<ProductName>.ini; the writer
            ' builds the same path.
            .FileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\i68" & Manager.GameVersionFor.ToString & "\" & Application.ProductName & ".ini"
        End With

        ' One Try covers every key. The first read or conversion that fails skips all keys after
        ' it; keys read before it keep their new values.
        Try
            Dim defaultPath As String
            With i68WizardINI
                ' Imposta le impostazioni relative al programma.
                .SectionName = "Settings"
                .KeyName = "DefaultLanguage"
                ' Imposta la lingua di default di visualizzazione del programma.
                CurrentLanguage = Val(.ReadKey())

                .KeyName = "DefaultPath"
                defaultPath = .ReadKey()

                ' "None" and a folder that no longer exists both leave GamePath as Nothing.
                If defaultPath <> "None" Then
                    ' Imposta il percorso di default dei file da manipolare.
                    If System.IO.Directory.Exists(defaultPath) = True Then
                        Manager.GamePath = defaultPath
                    Else
                        Manager.GamePath = Nothing
                    End If
                Else
                    Manager.GamePath = Nothing
                End If

                .KeyName = "GameVersion"
                Manager.GameVersionOn = .ReadKey() ' imposta il valore di compatibilità da utilizzare con il gioco.

                ' Key order: Big0 to Big7 go to indexes 0 to 7, Specials to 8, 2dHeads to 9 and
                ' Cards to 10. This must match ScriviFileInizializzazione and the cb0 to cb10
                ' checkboxes.
                .KeyName = "Big0"
                ' Convert.ToBoolean accepts "True" or "False" in any letter case; any other text
                ' throws and ends the reading.
                isIndexRegenerationRequired(0) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big1"
                isIndexRegenerationRequired(1) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big2"
                isIndexRegenerationRequired(2) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big3"
                isIndexRegenerationRequired(3) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big4"
                isIndexRegenerationRequired(4) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big5"
                isIndexRegenerationRequired(5) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big6"
                isIndexRegenerationRequired(6) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Big7"
                isIndexRegenerationRequired(7) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Specials"
                isIndexRegenerationRequired(8) = Convert.ToBoolean(.ReadKey())
                .KeyName = "2dHeads"
                isIndexRegenerationRequired(9) = Convert.ToBoolean(.ReadKey())
                .KeyName = "Cards"
                isIndexRegenerationRequired(10) = Convert.ToBoolean(.ReadKey())
            End With
        Catch ex As Exception
            'Non fa nulla, mantiene i valori di default.
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of LeggiFileInizializzazione: same file, section and keys.
    ''' </summary>
    Public Sub ScriviFileInizializzazione()
        ' Imposta il nome del file di inizializzazione.
        Dim i68WizardINI As New syvoNia.INIFile()
        With i68WizardINI
            .FileName = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\i68" & Manager.GameVersionFor.ToString & "\" & Application.ProductName & ".ini"
        End With

        ' Write failures are swallowed, so settings from this session can be lost without any
        ' notice.
        Try
            With i68WizardINI
                ' Imposta le impostazioni relative al programma.
                .SectionName = "Settings"

                .KeyName = "DefaultLanguage"
                ' Read back with Val, so this value has to be written as a number.
                .WriteKey(CurrentLanguage)

                .KeyName = "DefaultPath"
                ' When GamePath is Nothing, nothing is written for DefaultPath.
                If IsNothing(Manager.GamePath) = False Then .WriteKey(Manager.GamePath)

                .KeyName = "GameVersion"
                .WriteKey(Manager.GameVersionOn)

                .KeyName = "Big0"
                ' Boolean.ToString writes "True" or "False", which Convert.ToBoolean reads back.
                .WriteKey(Me.isIndexRegenerationRequired(0).ToString)
                .KeyName = "Big1"
                .WriteKey(Me.isIndexRegenerationRequired(1).ToString)
                .KeyName = "Big2"
                .WriteKey(Me.isIndexRegenerationRequired(2).ToString)
                .KeyName = "Big3"
                .WriteKey(Me.isIndexRegenerationRequired(3).ToString)
                .KeyName = "Big4"
                .WriteKey(Me.isIndexRegenerationRequired(4).ToString)
                .KeyName = "Big5"
                .WriteKey(Me.isIndexRegenerationRequired(5).ToString)
                .KeyName = "Big6"
                .WriteKey(Me.isIndexRegenerationRequired(6).ToString)
                .KeyName = "Big7"
                .WriteKey(Me.isIndexRegenerationRequired(7).ToString)
                .KeyName = "Specials"
                .WriteKey(Me.isIndexRegenerationRequired(8).ToString)
                .KeyName = "2dHeads"
                .WriteKey(Me.isIndexRegenerationRequired(9).ToString)
                .KeyName = "Cards"
                .WriteKey(Me.isIndexRegenerationRequired(10).ToString)

            End With
        Catch ex As Exception
            'Non fa nulla, mantiene i valori di default.
        End Try
    End Sub

#Region "Options Button"

    ''' <summary>
    ''' Each handler stores its checkbox in the same index it is loaded from in
    ''' ImpostaCheckBoxOpzioni.
    ''' </summary>
    Private Sub cb0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb0.CheckedChanged
        isIndexRegenerationRequired(0) = cb0.Checked
    End Sub

    Private Sub cb1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb1.CheckedChanged
        isIndexRegenerationRequired(1) = cb1.Checked
    End Sub

    Private Sub cb2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb2.CheckedChanged
        isIndexRegenerationRequired(2) = cb2.Checked
    End Sub

    Private Sub cb3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb3.CheckedChanged
        isIndexRegenerationRequired(3) = cb3.Checked
    End Sub

    Private Sub cb4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb4.CheckedChanged
        isIndexRegenerationRequired(4) = cb4.Checked
    End Sub

    Private Sub cb5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb5.CheckedChanged
        isIndexRegenerationRequired(5) = cb5.Checked
    End Sub

    Private Sub cb6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb6.CheckedChanged
        isIndexRegenerationRequired(6) = cb6.Checked
    End Sub

    Private Sub cb7_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb7.CheckedChanged
        isIndexRegenerationRequired(7) = cb7.Checked
    End Sub

    Private Sub cb8_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb8.CheckedChanged
        isIndexRegenerationRequired(8) = cb8.Checked
    End Sub

    Private Sub cb9_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb9.CheckedChanged
        isIndexRegenerationRequired(9) = cb9.Checked
    End Sub

    Private Sub cb10_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cb10.CheckedChanged
        isIndexRegenerationRequired(10) = cb10.Checked
    End Sub

#End Region

#Region "Destro MN"

    ' Esce dal programma come il pulsante Exit.
    Private Sub mnuDxExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnExit_Click(sender, e)
    End Sub

    ' Sceglie la cartella principale del gioco, la mostra e ne rilegge gli archivi; GO torna attivo
    ' per la nuova cartella.
    Private Sub mnuDxSearchPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If BrowseGamePath(0) AndAlso GetGameVersion() Then Manager.GetFifaFilesList()
        SetControls()
    End Sub

    ' Mostra info sul programma.
    Private Sub mnuDxInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxInfo.Click

        ' Mostra a video le informazioni.
        Dim InfoDlg As New syvoNia.i68InfoForm()

        ' Si inizializza in modalita transparent.
        InfoDlg.InfoMode = syvoNia.i68InfoForm.InfoModes.Html
        ' E l'help.
        If System.IO.File.Exists(Manager.ResourcesPath & "\Info" & CurrentLanguage & ".htm") = True Then
            ' Se esiste il file della lingua corrente lo mostra.
            InfoDlg.FileName = Manager.ResourcesPath & "\Info" & CurrentLanguage & ".htm"
        ElseIf System.IO.File.Exists(Manager.ResourcesPath & "\Info1.htm") = True Then
            ' Se no lo mostra in inglese.
            InfoDlg.FileName = Manager.ResourcesPath & "\Info1.htm"
        Else
            ' Se non esistono entrambi i file.
            Exit Sub
        End If

        ' Reached only when the current-language file or Info1.htm exists. The dialog is modeless
        ' and owned by this form.
        InfoDlg.Show(Me)

    End Sub

    'Cambia la lingua a runtime.
    Private Sub mnuDxLanguagesChs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLanguagesChs.Click
        ' Imposta la lingua principale dei testi.
        CurrentLanguage = syvoNia.i68FifaForm.ApplicationLanguages.ChineseChs
        UpdateLanguageIO()
    End Sub

    ' Cambia la lingua a runtime.
    Private Sub mnuDxLanguagesCht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLanguagesCht.Click
        ' Imposta la lingua principale dei testi.
        CurrentLanguage = syvoNia.i68FifaForm.ApplicationLanguages.ChineseCht
        UpdateLanguageIO()
    End Sub

    'Cambia la lingua a runtime.
    Private Sub mnuDxLanguagesIng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLanguagesIng.Click
        ' Imposta la lingua principale dei testi.
        CurrentLanguage = syvoNia.i68FifaForm.ApplicationLanguages.English
        UpdateLanguageIO()
    End Sub

    Private Sub mnuDxLanguagesIsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLanguagesIsr.Click
        ' Imposta la lingua principale dei testi.
        CurrentLanguage = syvoNia.i68FifaForm.ApplicationLanguages.Hebrew
        UpdateLanguageIO()
    End Sub

    'Cambia la lingua a runtime.
    Private Sub mnuDxLanguagesIta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLanguagesIta.Click
        ' Imposta la lingua principale dei testi.
        CurrentLanguage = syvoNia.i68FifaForm.ApplicationLanguages.Italian
        UpdateLanguageIO()
    End Sub

    ''' <summary>
    ''' The Spanish menu item is created disabled, so a user click does not reach this handler until
    ''' the item is enabled.
    ''' </summary>
    Private Sub mnuDxLanguagesSpa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLanguagesSpa.Click
        ' Imposta la lingua principale dei testi.
        CurrentLanguage = syvoNia.i68FifaForm.ApplicationLanguages.Spanish
        UpdateLanguageIO()
    End Sub

    ' Visualizza il sito di fifamania.
    Private Sub mnuDxLinksFifamania_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLinksFifamania.Click
        ShowWebPage("http://www.fifamania.it/")
    End Sub

    ' Visualizza il forum di fifamania ita
    Private Sub mnuDxLinksFManiaForum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLinksFManiaForum.Click
        ShowWebPage("http://italia.soccergaming.com/forum/index.php?showforum=163")
    End Sub

    ' Visualizza il sito di fifaMaster.
    Private Sub mnuDxLinksFifaMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLinksFifaMaster.Click
        ShowWebPage("http://www.fifa-master.com/")
    End Sub

    ' Visualizza il sito di fifasoccer.
    Private Sub mnuDxLinksFifasoccer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLinksFifasoccer.Click
        ShowWebPage("http://www.fifasoccer.ru/en")
    End Sub

    ' Visualizza il sito di RSSSF
    Private Sub mnuDxLinksRSSSF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLinksRSSSF.Click
        ShowWebPage("http://www.rsssf.com/nersssf.html")
    End Sub

    ' Visualizza il forum di soccergaming
    Private Sub mnuDxLinksSGForum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDxLinksSGForum.Click
        ShowWebPage("http://www.soccergaming.com/forums/forumdisplay.php?f=239")
    End Sub

#End Region

End Class
