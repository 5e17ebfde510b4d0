Imports System.Reflection

''' <summary>
''' The Regenerator window's own jobs, driven through its methods and controls on a temporary game
''' folder (a display, fifafs-win on PATH and MONO_IOMAP=all are needed).
''' </summary>
Public Class RegeneratorTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own game folder through the
    ''' constructor, which Dispose later removes.
    ''' </summary>
    Private ReadOnly GameFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "game" & Guid.NewGuid.ToString("N"))).FullName
    ''' <summary>
    ''' The shared manager keeps its state across tests, so the constructor sets every path the
    ''' tests read.
    ''' </summary>
    Private ReadOnly Manager As i68FifaManager = i68FifaForm.Manager
    Private ReadOnly Regen As alveNix.Regenerator

    ' With no entry assembly, as under the test runner, Application.ProductName names the calling
    ' assembly: the window's settings file is alveNix.ini, the library's log syvoNia.log.
    Private Const LogName As String = "syvoNia"

    Private Shared Function SettingsFile() As String
        ' The window reads the same path at start, and Dispose deletes the file so that each test
        ' begins from the settings written below.
        Return My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\i68FifaManager12\alveNix.ini"
    End Function

    ''' <summary>
    ''' A game folder with data0.big (two kits and a table) and data1.big (a kit), loose copies of
    ''' kit_1 (data0), kit_2 (data1) and the table (data0), and a settings file pointing at it with
    ''' data1 unticked; the window is made and set up as its start does.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(GameFolder & "\Game\data\sceneassets\kit")
        Directory.CreateDirectory(GameFolder & "\Game\data\db")
        ' An empty fifa.exe is created under Game.
        File.WriteAllText(GameFolder & "\Game\fifa.exe", "")
        Manager.GamePath = GameFolder
        Manager.ResourcesPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PrgData")
        AddToArchive("data0", "data/sceneassets/kit/kit_1_0_0.rx3")
        AddToArchive("data0", "data/sceneassets/kit/kit_3_0_0.rx3")
        AddToArchive("data0", "data/db/table.txt")
        AddToArchive("data1", "data/sceneassets/kit/kit_2_0_0.rx3")
        ' Only kit_3 loses its loose copy, so it is the one record that no job treats as edited.
        File.Delete(GameFolder & "\Game\data\sceneassets\kit\kit_3_0_0.rx3")
        ' The link lets the lower-case spelling game reach the same Game folder; the path is
        ' quoted because it may hold spaces.
        Process.Start("ln", "-s Game """ & GameFolder & "/game""").WaitForExit()

        Dim settings As New INIFile With {.FileName = SettingsFile(), .SectionName = "Settings"}
        For Each key As String In {"DefaultLanguage=1", "DefaultPath=" & GameFolder, "GameVersion=1", "Big0=True", "Big1=False",
                                   "Big2=True", "Big3=True", "Big4=True", "Big5=True", "Big6=True", "Big7=True", "Specials=False", "2dHeads=True", "Cards=False"}
            ' Each entry is split at "=" into key and value; Big1=False unticks data1, which the
            ' Go tests rely on.
            settings.KeyName = key.Split("="c)(0)
            settings.WriteKey(key.Split("="c)(1))
        Next
        ' Clearing the path means the GamePath asserted later can only come from DefaultPath in
        ' the settings that SetCompatibility reads.
        Manager.GamePath = Nothing
        Regen = New alveNix.Regenerator()
        Regen.SetCompatibility()
        ' This runs after SetCompatibility has restored the game path from the settings.
        Manager.FindLastDataBigFile()
        ' ServicePath is set last, so listings and the log go to a fresh folder for each test.
        Manager.ServicePath = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "service" & Guid.NewGuid.ToString("N"))).FullName
    End Sub

    Private Sub AddToArchive(ByVal Archive As String, ByVal Name As String, Optional ByVal Folder As String = Nothing)
        If Folder Is Nothing Then Folder = GameFolder
        ' The loose file's content is its own archive name, and AddToArchive writes it before
        ' importing it into the archive.
        Dim loose As String = Folder & "\Game\" & Name.Replace("/", "\")
        File.WriteAllText(loose, Name)
        Dim worker As New FifaFSWorker With {.FifaPath = Folder, .CurrentArchive = Archive, .WorkingFile = Name, .ProgramPath = ""}
        worker.ImportFile(loose, False)
    End Sub

    Private Function Index(ByVal Archive As String) As String()
        ' A .bh record is ;-separated, and only its first field, the stored name, is kept, in file
        ' order.
        Return File.ReadAllLines(GameFolder & "\Game\" & Archive & ".bh").Select(Function(l) l.Split(";"c)(0)).ToArray()
    End Function

    Private Function Member(ByVal Name As String) As Object
        ' The property is read by name whether public or not, so menu items the window doesn't
        ' expose can still be clicked.
        Return GetType(alveNix.Regenerator).GetProperty(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Regen)
    End Function

    Private Sub Go(ByVal Job As Integer)
        ' The listings are refreshed first, then the job list is filled; without the fill, setting
        ' SelectedIndex would point past the items.
        Manager.GetFifaFilesList()
        Regen.ImpostaComboOpzioni()
        Regen.cbJobs.SelectedIndex = Job
        Regen.btnGo_Click(Nothing, EventArgs.Empty)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window is disposed before the files and folders it may still reference are deleted.
        Regen.Dispose()
        File.Delete(SettingsFile())
        Directory.Delete(GameFolder, True)
        Directory.Delete(Manager.ServicePath, True)
    End Sub

    <Fact>
    Public Sub StartReadsTheSettingsListsEachArchiveAndWaits()
        Assert.Equal(GameFolder, Manager.GamePath)
        Assert.Equal(i68FifaManager.GameVersions.FifaManager12, Manager.GameVersionOn)
        Assert.True(Regen.GetGameVersion())
        Assert.EndsWith(GameFolder, Regen.MainLabelText)

        Regen.OpenApplication()

        ' Both archives get a listing, including data1 although it is unticked.
        Assert.Equal({"data0.txt", "data1.txt"}, Directory.GetFiles(Manager.ServicePath, "*.txt").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
        Assert.Contains("data/sceneassets/kit/kit_2_0_0.rx3;", File.ReadAllText(Manager.ServicePath & "\data1.txt"))
        Assert.Equal("Ready to work!", Regen.StatusLabelText)
        Assert.Contains("Application succesfully initialized.", File.ReadAllText(Manager.ServicePath & "\" & LogName & ".log"))
    End Sub

    <Fact>
    Public Sub AnUnknownSystemAnsweredNoOnlyExits()
        Dim log As String = Manager.ServicePath & "\" & LogName & ".log"
        Try
            ' Exactly one dialog appears, and answering No starts the exit.
            Assert.Single(Alerts(Sub() Regen.FifaForm_Load(Nothing, EventArgs.Empty), DialogResult.No))
            ' The log is polled for up to 200 × 50 ms, or 10 s, and DoEvents pumps the messages
            ' the exit runs on.
            For wait As Integer = 1 To 200
                If File.Exists(log) AndAlso File.ReadAllText(log).Contains(": end") Then Exit For
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Next
            ' The exit closes the window and the program right after the log's last line.
            Threading.Thread.Sleep(500)
            Assert.EndsWith(": end", File.ReadAllText(log).Trim())
            Assert.DoesNotContain("begin", File.ReadAllText(log))
        Finally
            ' The load attached these handlers to process-wide events; they are removed so they
            ' don't outlive this test.
            RemoveHandler Application.ThreadException, AddressOf i68FifaForm.InterceptINThreadErrors
            RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf i68FifaForm.InterceptOUTThreadErrors
        End Try
    End Sub

    <Fact>
    Public Sub GoIgnoringEditedFilesRebuildsOnlyTheTickedIndexes()
        Go(1)

        ' Ignoring edited files, data0.bh lists all three records in archive order.
        Assert.Equal({"data/sceneassets/kit/kit_1_0_0.rx3", "data/sceneassets/kit/kit_3_0_0.rx3", "data/db/table.txt"}, Index("data0"))
        ' data1 is unticked in the settings, so its index is never written.
        Assert.False(File.Exists(GameFolder & "\Game\data1.bh"))
        Assert.Equal("Operation completed.", Regen.MainLabelText)
        Assert.Equal("Ready to work!", Regen.StatusLabelText)
    End Sub

    <Fact>
    Public Sub GoTakingCareOfEditedFilesDropsTheirRecordsFromTickedIndexesOnly()
        Dim worker As New FifaFSWorker With {.WorkingPath = GameFolder & "\Game", .CurrentArchive = "data1", .ProgramPath = ""}
        ' data1.bh is built beforehand so it can be shown unchanged afterwards: its kit_2 record
        ' stays although a loose copy exists.
        worker.GenerateBHFile()

        Go(0)

        ' kit_1 and the table have loose copies and are dropped, while kit_3 has none and stays.
        Assert.Equal({"data/sceneassets/kit/kit_3_0_0.rx3"}, Index("data0"))
        Assert.Equal({"data/sceneassets/kit/kit_2_0_0.rx3"}, Index("data1"))
        Assert.Contains("Deleting data/sceneassets/kit/kit_1_0_0.rx3 from data0.bh", File.ReadAllText(Manager.ServicePath & "\" & LogName & ".log"))
    End Sub

    <Fact>
    Public Sub GoOnEditedGraphicsDropsOnlyTheRecordsOfGraphicsFiles()
        Go(2)

        ' Only kit_1 is dropped; the table also has a loose copy but is not a graphics file.
        Assert.Equal({"data/sceneassets/kit/kit_3_0_0.rx3", "data/db/table.txt"}, Index("data0"))
    End Sub

    ''' <summary>
    ''' Opens "Set main Game folder" and, in its folder dialog (Mono's, whose tree knows the dialog),
    ''' selects the folder and presses OK.
    ''' </summary>
    Private Sub ChooseGameFolder(ByVal Folder As String)
        Using answer As New Timer With {.Interval = 100}
            ' The timer ticks while the modal folder dialog runs its own message loop, and it
            ' spots the dialog as the open form holding a TreeView.
            AddHandler answer.Tick, Sub()
                                        For Each dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Controls.OfType(Of TreeView).Any).ToList()
                                            ' Stopping first keeps the next tick from acting on
                                            ' the dialog again while it closes.
                                            answer.Stop()
                                            Dim tree As TreeView = dialog.Controls.OfType(Of TreeView).First
                                            ' The tree's private parentDialog field leads to the
                                            ' FolderBrowserDialog whose SelectedPath is returned
                                            ' on OK.
                                            Dim browser As FolderBrowserDialog = tree.GetType().GetField("parentDialog", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tree)
                                            browser.SelectedPath = Folder
                                            dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                        Next
                                    End Sub
            answer.Start()
            ' This click opens the modal dialog; it returns after the timer has pressed OK.
            CType(Member("mnuDxGameFolder"), ToolStripMenuItem).PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub AnotherGameFolderWithoutANumberIsShownListedAndReadyForGo()
        Dim second As String = NewFolderWithoutNumber()
        Directory.CreateDirectory(second & "\Game\data\sceneassets\kit")
        File.WriteAllText(second & "\Game\fifa.exe", "")
        Process.Start("ln", "-s Game """ & second & "/game""").WaitForExit()
        AddToArchive("data0", "data/sceneassets/kit/kit_5_0_0.rx3", second)
        ' A first Go on the original folder leaves the Go button disabled, and the folder change
        ' must enable it again.
        Go(1)
        Assert.False(Regen.btnGo.Enabled)
        Try
            ChooseGameFolder(second)

            Assert.Equal(second, Manager.GamePath)
            Assert.EndsWith(second, Regen.MainLabelText)
            ' Changing folders rewrites data0's listing from the new folder's archive.
            Assert.Contains("data/sceneassets/kit/kit_5_0_0.rx3;", File.ReadAllText(Manager.ServicePath & "\data0.txt"))
            Assert.True(Regen.btnGo.Enabled)
            ' The job chosen by the earlier Go(1) is still selected, so this click rebuilds the
            ' new folder's index.
            Regen.btnGo_Click(Nothing, EventArgs.Empty)
            Assert.Equal({"data/sceneassets/kit/kit_5_0_0.rx3"}, File.ReadAllLines(second & "\Game\data0.bh").Select(Function(l) l.Split(";"c)(0)))
        Finally
            Directory.Delete(second, True)
        End Try
    End Sub

    <Fact>
    Public Sub TheMainLabelShowsEachLineWithTheStatusUnderIt()
        Regen.GetGameVersion()
        ' The height the text needs is measured at the label's width with word wrapping and no
        ' height limit.
        Dim lines As Size = TextRenderer.MeasureText(Regen.lblMain.Text, Regen.lblMain.Font, New Size(Regen.lblMain.Width, Integer.MaxValue), TextFormatFlags.WordBreak)
        ' Splitting on LF gives three pieces, so the label holds three lines.
        Assert.Equal(3, Regen.lblMain.Text.Split(vbLf).Length)
        Assert.True(Regen.lblMain.Height >= lines.Height)
        Assert.Equal(Regen.lblMain.Bottom, Regen.lblStatus.Top)

        Regen.MainLabelText = "Operation completed."
        ' With one line, the label becomes shorter than the three-line height, and the status
        ' label still sits directly under it.
        Assert.True(Regen.lblMain.Height < lines.Height)
        Assert.Equal(Regen.lblMain.Bottom, Regen.lblStatus.Top)
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenAtExitAndReadBackAtStart()
        Regen.CurrentLanguage = i68FifaForm.ApplicationLanguages.Italian
        ' The eleven ticks alternate so that a shifted or lost position would show up on reading
        ' back.
        Regen.isIndexRegenerationRequired = {False, True, False, True, False, True, False, True, True, False, True}
        Regen.ScriviFileInizializzazione()

        ' Clearing the path means the second window can only get it from the file just written.
        Manager.GamePath = Nothing
        Dim second As New alveNix.Regenerator()
        second.SetCompatibility()

        Assert.Equal(i68FifaForm.ApplicationLanguages.Italian, second.CurrentLanguage)
        Assert.Equal(GameFolder, Manager.GamePath)
        Assert.Equal({False, True, False, True, False, True, False, True, True, False, True}, second.isIndexRegenerationRequired)
    End Sub

    <Fact>
    Public Sub LanguagesSwitchTheTextsAndFallBackToEnglish()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "run" & Guid.NewGuid.ToString("N"))).FullName
        Directory.CreateDirectory(folder & "\PrgData")
        ' The window's language file is copied into PrgData of a fresh folder under the library's
        ' name.
        File.Copy(Manager.ResourcesPath & "\alveNix0.lng", folder & "\PrgData\" & LogName & "0.lng")
        Dim previous As String = Environment.CurrentDirectory
        ' The menu clicks run with this folder as the current directory, and Finally restores it
        ' so that later tests resolve relative paths as before.
        Environment.CurrentDirectory = folder
        Try
            CType(Member("mnuDxLanguagesIta"), ToolStripMenuItem).PerformClick()
            Assert.Equal("Lingua dell'applicazione cambiata.", Regen.MainLabelText)
            Assert.Equal("Esci", CType(Member("mnuDxExit"), ToolStripMenuItem).Text)
            Assert.Equal("Ignora i file modificati messi direttamente nelle cartelle.", Regen.cbJobs.Items(1))

            CType(Member("mnuDxLanguagesIng"), ToolStripMenuItem).PerformClick()
            Assert.Equal("Application language changed.", Regen.MainLabelText)
            Assert.Equal("Exit", CType(Member("mnuDxExit"), ToolStripMenuItem).Text)
        Finally
            Environment.CurrentDirectory = previous
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub InfoFifaFSAndLogPagesOpenTheirFiles()
        Regen.OpenApplication()
        Regen.mnuDxInfo.PerformClick()
        For Each handler As String In {"FifaForm_FifaFSButtonClick", "FifaForm_BarLogButtonClick"}
            ' These base-class handlers are private and are reached by reflection.
            GetType(i68FifaForm).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Regen, {Nothing, EventArgs.Empty})
        Next

        Dim pages As String() = Application.OpenForms.OfType(Of i68InfoForm).Select(Function(f) Path.GetFileName(f.FileName) & " " & f.InfoMode.ToString).ToArray()
        ' The pages appear in the order they were opened.
        Assert.Equal({"Info1.htm Html", "FifaFsDocs.txt Text", LogName & ".log Text"}, pages)
        ' The pages are closed so they don't linger in Application.OpenForms, which other tests
        ' scan.
        For Each page As Form In Application.OpenForms.OfType(Of i68InfoForm).ToArray()
            page.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub LinksHandTheirAddressToTheBrowser()
        Dim bin As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "bin" & Guid.NewGuid.ToString("N"))).FullName
        ' The script takes whatever argument it gets and writes it to the file opened.
        File.WriteAllText(bin & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" > """ & bin & "/opened""" & vbLf)
        Process.Start("chmod", "+x """ & bin & "/xdg-open""").WaitForExit()
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The script's folder goes first on PATH, so it is found before any other xdg-open.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & searchPath)
        Try
            CType(Member("mnuDxLinksFifaMaster"), ToolStripMenuItem).PerformClick()
            ' The browser is started without waiting, so the file is polled for up to 50 × 100 ms,
            ' or 5 s.
            For wait As Integer = 1 To 50
                If File.Exists(bin & "/opened") Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("http://www.fifa-master.com/", File.ReadAllText(bin & "/opened").Trim)
        Finally
            Environment.SetEnvironmentVariable("PATH", searchPath)
            Directory.Delete(bin, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExitCleansTheServiceFolderWritesTheSettingsAndEndsTheLog()
        Regen.OpenApplication()
        ' The settings file is deleted, so its presence afterwards can only come from
        ' ExitApplication.
        File.Delete(SettingsFile())

        Regen.ExitApplication()

        ' Only the log is left in the service folder; the listings written at start are gone.
        Assert.Equal({LogName & ".log"}, Directory.GetFiles(Manager.ServicePath).Select(Function(f) Path.GetFileName(f)).ToArray())
        Assert.EndsWith(": end", File.ReadAllLines(Manager.ServicePath & "\" & LogName & ".log").Last())
        Assert.True(File.Exists(SettingsFile()))
    End Sub

End Class
