''' <summary>
''' The archive jobs through fifafs-win, patches, and the environments a program opens at start.
''' </summary>
Public Class ArchiveTests

    ''' <summary>
    ''' The manager is shared by every test through i68FifaForm, so each test sets the paths and
    ''' versions it relies on rather than trusting earlier state.
    ''' </summary>
    Private ReadOnly M As i68FifaManager = i68FifaForm.Manager

    ''' <summary>
    ''' A game folder whose data0.big holds the given files (compressed) with its .bh beside it,
    ''' and the manager's paths and archive listings set as the start sets them.
    ''' </summary>
    Private Function Setup(ParamArray Files As String()) As String
        Dim game As String = NewGame()
        M.GamePath = game
        M.GameVersionOn = i68FifaManager.GameVersions.FifaManager12
        M.GameVersionFor = i68FifaManager.GameVersions.FifaManager12
        M.ResourcesPath = NewFolder()
        M.BackupPath = NewFolder()
        M.ServicePath = NewFolder()
        ' The packer writes data0.big into the Game subfolder of the new game folder, which is
        ' where the manager later looks for archives.
        Dim fs As New FifaFSWorker With {.FifaPath = game, .ProgramPath = M.ResourcesPath, .WorkingPath = game & "\Game", .CurrentArchive = "data0"}
        fs.CreateBigFile()
        For Each name As String In Files
            ' The single scratch file is rewritten for each entry, and its text names the entry,
            ' so a later extraction can be checked against "in " plus the archive path.
            File.WriteAllText(M.ResourcesPath & "\part", "in " & name)
            fs.WorkingFile = name
            fs.ImportFile(M.ResourcesPath & "\part", True)
        Next
        ' The .bh listing is generated only after every import so that it names all the entries.
        fs.GenerateBHFile()
        M.FindLastDataBigFile()
        Assert.True(M.GetFifaFilesList())
        ' Lets the manager's work on other threads touch controls without raising cross-thread
        ' exceptions while the tests run.
        Control.CheckForIllegalCrossThreadCalls = False
        Return game
    End Function

    ''' <summary>
    ''' Keeps the first ";"-separated field of each listing line. For example, the lines
    ''' "data/a.txt;..." and "data/b.txt;..." become "data/a.txt data/b.txt", and an empty listing
    ''' becomes "".
    ''' </summary>
    Private Function Names(ByVal ListFile As String) As String
        Return String.Join(" ", File.ReadAllLines(ListFile).Select(Function(l) l.Split(";"c)(0)))
    End Function

    <Fact>
    Public Sub FifaFSWorkerRunsEachArchiveCommand()
        Dim game As String = NewGame()
        Dim work As String = NewFolder()
        File.WriteAllText(work & "\a.txt", "alpha")
        File.WriteAllText(work & "\b.txt", "beta")
        Dim fs As New FifaFSWorker With {.FifaPath = game, .ProgramPath = work, .WorkingPath = work, .CurrentArchive = "data1"}

        Assert.True(fs.CreateBigFile())
        fs.WorkingFile = "data/a.txt"
        fs.ImportFile(False)
        fs.WorkingFile = "data/b.txt"
        fs.ImportFile(work & "\b.txt", True)
        fs.FifaPath = game & "\Game\"
        fs.PrintFileList()
        Assert.Equal("data/a.txt data/b.txt", Names(work & "\data1.txt"))

        fs.FifaPath = game
        File.Delete(work & "\a.txt")
        fs.WorkingFile = "data/a.txt"
        fs.ExtractFile()
        Assert.Equal("alpha", File.ReadAllText(work & "\a.txt"))
        fs.WorkingFile = "data/b.txt"
        fs.ExtractFileAs(work & "\b2.txt")
        ' b.txt was imported compressed, so ExtractFileAs writes the stored bytes unchanged and
        ' DecompressFile then turns them into "beta" in place.
        Assert.Equal("CMP1", File.ReadAllText(work & "\b2.txt").Substring(0, 4))
        fs.DecompressFile(work & "\b2.txt")
        Assert.Equal("beta", File.ReadAllText(work & "\b2.txt"))
        fs.ExtractFile(game & "\Game\data1.big")
        ' With no argument, DecompressFile works on the copy of the current entry under
        ' WorkingPath, which is b.txt here.
        fs.DecompressFile()
        Assert.Equal("beta", File.ReadAllText(work & "\b.txt"))
        fs.ExtractFileAs(game & "\Game\data1.big", work & "\b3.txt")
        Assert.True(File.Exists(work & "\b3.txt"))
        ' The in-archive path: the copy under WorkingPath is compressed.
        fs.WorkingFile = "data/a.txt"
        fs.CompressFile()
        Assert.Equal("CMP1", File.ReadAllText(work & "\a.txt").Substring(0, 4))

        fs.WorkingPath = game & "\Game"
        fs.GenerateBHFile()
        Assert.Equal("data/a.txt data/b.txt", Names(game & "\Game\data1.bh"))
        fs.WorkingFile = "data/a.txt"
        ' Only the current entry's line leaves the .bh; the archive still holds data/a.txt until
        ' RemoveFile.
        fs.RemoveBHReference()
        Assert.Equal("data/b.txt", Names(game & "\Game\data1.bh"))
        fs.RemoveFile()
        fs.ProgramPath = game & "\Game"
        fs.ScriptName = "Fifa11 Regenerate BH Files"
        File.Delete(game & "\Game\data1.bh")
        fs.ExecuteWork()
        Assert.Equal("data/b.txt", Names(game & "\Game\data1.bh"))
        fs.CurrentArchive = "data2"
        fs.CreateBigFile()
        File.Delete(game & "\Game\data1.bh")
        ' The script mixes a quoted archive name, a blank line and a name given with its .big
        ' extension. Both .bh files come out, data2's empty because its archive has no entries.
        File.WriteAllLines(Path.Combine(work, "script.txt"), {"-makebh ""data1""", "", "-makebh data2.big"})
        Assert.True(fs.ExecuteScript(Path.Combine(work, "script.txt"), game & "\Game"))
        Assert.Equal("data/b.txt", Names(game & "\Game\data1.bh"))
        Assert.Equal("", Names(game & "\Game\data2.bh"))
    End Sub

    <Fact>
    Public Sub ManagerFindsExtractsAndDereferencesArchivedFiles()
        Dim game As String = Setup("data/ui/x.dds", "data/kit/k1.rx3", "data/kit/k2.rx3")
        ' The lookup ignores case and accepts backslashes: "Data\UI\x.dds" finds the entry stored
        ' as data/ui/x.dds in archive 0, and a name that is not stored gives -1.
        Assert.Equal(0, M.FindFifaFileDataBigNumber("Data\UI\x.dds"))
        Assert.Equal(-1, M.FindFifaFileDataBigNumber("data\ui\y.dds"))
        ' Folder lookup returns full entry paths in backslash form, in archive order, and an empty
        ' collection when nothing lies under the folder.
        Assert.Equal({"data\kit\k1.rx3", "data\kit\k2.rx3"}, M.FindFifaFileFolders("data\kit\").Cast(Of String))
        Assert.Empty(M.FindFifaFileFolders("data\none\"))

        ' A program runs in its own folder, with PrgData below it.
        Dim current As String = Environment.CurrentDirectory
        Try
            M.ResourcesPath = Directory.CreateDirectory(NewFolder() & "/PrgData").FullName
            ' The extraction below writes to data/ui/x.dds relative to the current directory,
            ' which is set to the parent of PrgData.
            Environment.CurrentDirectory = Path.GetDirectoryName(M.ResourcesPath)
            Assert.True(M.ExtractFifaFilefromDataBigFiles("Data\UI\x.dds", 0))
            Assert.Equal("in data/ui/x.dds", File.ReadAllText("data/ui/x.dds"))
            Dim titles As List(Of String) = Alerts(Sub()
                                                       ' An archive number with no data5.big raises the one
                                                       ' alert, while a name missing from an existing
                                                       ' archive fails without any.
                                                       Assert.False(M.ExtractFifaFilefromDataBigFiles("data\ui\x.dds", 5))
                                                       Assert.False(M.ExtractFifaFilefromDataBigFiles("data\ui\none.dds", 0))
                                                   End Sub)
            Assert.Equal({"Error accessing data5."}, titles)
        Finally
            ' The current directory belongs to the whole process, so it is put back even when an
            ' assertion fails.
            Environment.CurrentDirectory = current
        End Try

        Assert.True(M.DeleteFileReference(0, "data\kit\k1.rx3"))
        Assert.Equal("data/ui/x.dds data/kit/k2.rx3", Names(game & "\Game\data0.bh"))
        ' Archive 3 does not exist in this game folder; the call still returns True and leaves
        ' data0.bh as it was.
        Assert.True(M.DeleteFileReference(3, "data\kit\k2.rx3"))
        Assert.Equal("data/ui/x.dds data/kit/k2.rx3", Names(game & "\Game\data0.bh"))
    End Sub

    <Fact>
    Public Sub TheFifa12DatabaseIsExtractedAndUnpackedByQuickBMS()
        Dim game As String = Setup("data/db/fifa_ng_db.db")
        M.GameVersionOn = i68FifaManager.GameVersions.Fifa12
        Directory.CreateDirectory(game & "\Game\data\db")

        ' The target folder must exist beforehand. The text read back is the plain "in ..."
        ' content even though Setup stored the entry compressed.
        Assert.True(M.ExtractDBFile11(game & "\Game\data\db\fifa_ng_db.db"))

        Assert.Equal("in data/db/fifa_ng_db.db", File.ReadAllText(game & "\Game\data\db\fifa_ng_db.db"))
    End Sub

    <Fact>
    Public Sub PatchesAreInstalledAndUninstalled()
        Dim game As String = Setup("data/cfg/x.ini", "data/kit/k.rx3")
        Directory.CreateDirectory(game & "\Game\data\cfg")
        ' x.ini already exists loose in the game folder, so installing over it must back up "old".
        ' k.rx3 exists only inside the archive.
        File.WriteAllText(game & "\Game\data\cfg\x.ini", "old")
        Dim patch As String = NewFolder()
        Dim list As New List(Of i68FifaForm.PatchFile)
        For Each name As String In {"data\cfg\x.ini", "data\kit\k.rx3", "readme.doc"}
            ' Each patch file holds "new " plus its relative name. readme.doc is flagged as
            ' unknown and never reaches the game folder.
            File.WriteAllText(patch & "\" & Path.GetFileName(name), "new " & name)
            list.Add(New i68FifaForm.PatchFile With {.SourceName = patch & "\" & Path.GetFileName(name), .FifaName = game & "\Game\" & name,
                     .FileName = Path.GetFileName(name), .RelativeName = name, .IsUnknownFile = name.EndsWith(".doc")})
        Next
        Dim program As New i68FifaForm

        Assert.Empty(Alerts(Sub() program.InstallFiles(list)))
        Assert.Equal("new data\cfg\x.ini", File.ReadAllText(game & "\Game\data\cfg\x.ini"))
        Assert.Equal("new data\kit\k.rx3", File.ReadAllText(game & "\Game\data\kit\k.rx3"))
        Assert.Equal("old", File.ReadAllText(M.BackupPath & "\x.ini"))
        Assert.False(File.Exists(game & "\Game\readme.doc"))
        ' Installing removes both archived entries from data0.bh, which leaves it empty.
        Assert.Equal("", Names(game & "\Game\data0.bh"))

        ' Uninstalling puts the backed-up x.ini back and deletes k.rx3, for which no backup was
        ' made.
        program.UninstallFiles(list)
        Assert.Equal("old", File.ReadAllText(game & "\Game\data\cfg\x.ini"))
        Assert.False(File.Exists(game & "\Game\data\kit\k.rx3"))
    End Sub

    <Fact>
    Public Sub EnvironmentsOpenOnBothLibraryGenerations()
        Dim game As String = Setup("data/sceneassets/kit/kit_1.big")
        File.WriteAllText(game & "\loose.big", "loose")
        Dim program As New i68FifaForm With {.NeedRinaldo = True}

        Using New RegisteredGame(game)
            program.OpenRinaldoEnvironment()
        End Using
        Assert.True(M.CreateAssetBigFile("data/sceneassets/kit/kit_1.big", ""))
        Assert.True(M.CreateAssetBigFile("data/none.big", game & "\loose.big"))
        ' CreateAssetBigFile succeeds for an archived entry with an empty source and for an
        ' existing loose file, but fails when the given source file does not exist.
        Assert.False(M.CreateAssetBigFile("data/none.big", game & "\Game\none.big"))
        M.GameVersionOn = i68FifaManager.GameVersions.Fifa12
        program.OpenRinaldoEnvironment()
        Assert.False(program.IsWorkInterrupted)
        ' Each successful opening writes this exact line once to the single log file in
        ' ServicePath, so two openings give a count of 2.
        Assert.Equal(2, File.ReadAllLines(Directory.GetFiles(M.ServicePath, "*.log").Single).Count(Function(l) l = "Fifa system succesfully opened."))
    End Sub

    <Fact>
    Public Sub PhotoshopIsLinkedAtStartAndReleasedAtClose()
        M.ResourcesPath = NewFolder()
        M.ServicePath = NewFolder()
        Dim program As New i68FifaForm With {.NeedPhotoshop = True}
        program.PSWorker.UserActionsPath = NewFolder()
        ' The actions file is placed in ResourcesPath under the worker's own file name. Starting
        ' copies it into UserActionsPath, and CloseSystem deletes that copy.
        File.WriteAllText(M.ResourcesPath & "\" & program.PSWorker.ActionsFileName, "actions")

        Assert.Empty(Alerts(AddressOf program.StartPSApplication))
        Assert.True(program.isPhotoshopConnected)
        Assert.True(File.Exists(program.PSWorker.UserActionsPath & "\" & program.PSWorker.ActionsFileName))
        program.CloseSystem()
        Assert.False(File.Exists(program.PSWorker.UserActionsPath & "\" & program.PSWorker.ActionsFileName))
    End Sub

    <Fact>
    Public Sub MissingFilesOfTheEnvironmentAreTold()
        M.ResourcesPath = NewFolder()
        M.ServicePath = NewFolder()
        Dim program As New i68FifaForm With {.NeedPhotoshop = True}
        program.PSWorker.UserActionsPath = NewFolder()
        ' Here ResourcesPath holds no actions file, so the start raises this one alert and leaves
        ' Photoshop unconnected.
        Assert.Equal({"Error installing Photoshop commands."}, Alerts(AddressOf program.StartPSApplication))
        Assert.False(program.isPhotoshopConnected)

        M.Architecture = "64b"
        ' With Architecture "64b" and no FreeImage library present, the call fails with an alert
        ' naming the file and the architecture.
        Assert.Equal({"FreeImage.dll, 64b not found."}, Alerts(Sub() Assert.False(M.SetExternalLibraries(True, False))))
        M.Architecture = ""
        Assert.True(M.SetExternalLibraries(True, True))

        ' A Fifa12 game folder without archives cannot be opened.
        M.GamePath = NewGame()
        M.GameVersionOn = i68FifaManager.GameVersions.Fifa12
        program.OpenRinaldoEnvironment()
        Assert.True(program.IsWorkInterrupted)
    End Sub

End Class
