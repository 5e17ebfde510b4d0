''' <summary>
''' The library's data jobs as a program of the family runs them: the database, teams, players,
''' kits and logos.
''' </summary>
Public Class DataTests

    Private ReadOnly M As i68FifaManager = i68FifaForm.Manager

    ''' <summary>
    ''' Manager paths for a game folder, as InitializeSystem sets them.
    ''' </summary>
    Private Function Setup(ByVal Version As i68FifaManager.GameVersions) As String
        Dim game As String = NewGame()
        M.GamePath = game
        M.GameVersionOn = Version
        M.ResourcesPath = NewFolder()
        M.BackupPath = NewFolder()
        M.ServicePath = NewFolder()
        M.DatabaseFileName = game & "\game\data\db\fifa_ng_db.db"
        M.DatabaseXMLFileName = game & "\game\data\db\fifa_ng_db-meta.xml"
        M.DatabaseIsOpen = False
        Control.CheckForIllegalCrossThreadCalls = False
        Return game
    End Function

    <Fact>
    Public Sub DatabaseIsExtractedBackedUpSavedUndoneAndRestored()
        Dim game As String = Setup(i68FifaManager.GameVersions.Fifa11)
        ' The game ships the db and its meta file compressed in data0.big.
        Dim loose As String = NewFolder()
        Assert.True(M.SaveDatabase(Db(), loose & "\fifa_ng_db.db", ""))
        File.WriteAllText(loose & "\fifa_ng_db-meta.xml", "<meta/>")
        Dim packer As New FifaFSWorker With {.FifaPath = game, .CurrentArchive = "data0", .ProgramPath = M.ResourcesPath, .WorkingPath = game & "\Game"}
        packer.CreateBigFile()
        For Each name As String In {"fifa_ng_db.db", "fifa_ng_db-meta.xml"}
            packer.WorkingFile = "data/db/" & name
            packer.ImportFile(loose & "\" & name, True)
        Next
        packer.WorkingFile = "data/ui/x.dds"
        packer.ImportFile(loose & "\fifa_ng_db-meta.xml", False)
        packer.GenerateBHFile()
        Dim program As New DbProgram With {.NeedDatabase = True, .NeedDBBackup = True}

        Assert.Empty(Alerts(AddressOf program.OpenDBFile))
        Assert.True(M.DatabaseIsOpen)
        Assert.Equal("Milan", i68FifaManager.Database.Tables(15).Rows(0)(10))
        Assert.True(File.Exists(M.BackupPath & "\fifa_ng_db.lanvinor"))
        Assert.Equal({"data/ui/x.dds;"}, File.ReadAllLines(game & "\Game\data0.bh").Select(Function(l) l.Split(";"c)(0) & ";"))

        i68FifaManager.Database.Tables(15).Rows(0)(10) = "AC Milan"
        program.UpdateDBFile()
        Assert.Equal("AC Milan", M.OpenDatabase(M.DatabaseFileName, M.DatabaseXMLFileName).Tables(15).Rows(0)(10))

        i68FifaManager.Database.Tables(15).Rows(0)(10) = "Unsaved"
        program.StartDBUndoing()
        Assert.Equal("AC Milan", i68FifaManager.Database.Tables(15).Rows(0)(10))

        program.StartDBRestoring()
        Dim waited As Integer = 0
        While program.CurrentStatus <> i68FifaForm.FormStatusModes.Waiting AndAlso waited < 400
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            waited += 1
        End While
        Assert.Equal("Milan", i68FifaManager.Database.Tables(15).Rows(0)(10))
        Assert.Equal("Milan", M.OpenDatabase(M.DatabaseFileName, M.DatabaseXMLFileName).Tables(15).Rows(0)(10))
    End Sub

    <Fact>
    Public Sub Fifa12DatabaseIsInstalledFromPrgData()
        Dim game As String = Setup(i68FifaManager.GameVersions.Fifa12)
        M.SaveDatabase(Db(), M.ResourcesPath & "\fifa12db.db", "")
        File.WriteAllText(M.ResourcesPath & "\fifa12db.xml", "<meta/>")
        File.WriteAllLines(game & "\Game\data0.big", {"BIGF"})
        File.WriteAllLines(game & "\Game\data0.bh", {"data/db/fifa_ng_db.db;16;1", "data/db/other.db;17;1"})

        Assert.Empty(Alerts(AddressOf New DbProgram().OpenDBFile))

        Assert.True(M.DatabaseIsOpen)
        Assert.Equal("<meta/>", File.ReadAllText(M.DatabaseXMLFileName))
        Assert.Equal({"data/db/other.db;17;1"}, File.ReadAllLines(game & "\Game\data0.bh"))
    End Sub

    <Fact>
    Public Sub DatabaseErrorsAreToldAndLeaveTheDatabaseClosed()
        ' A Fifa11 game whose data0.big lacks the db: message 79 names the db.
        Dim game As String = Setup(i68FifaManager.GameVersions.Fifa11)
        Dim packer As New FifaFSWorker With {.FifaPath = game, .CurrentArchive = "data0", .ProgramPath = M.ResourcesPath}
        packer.CreateBigFile()
        Assert.Equal({"Error extracting fifa_ng_db.db"}, Alerts(Sub() Call New DbProgram().OpenDBFile()))
        Assert.False(M.DatabaseIsOpen)
        ' A db file whose meta file is missing: message 71.
        M.SaveDatabase(Db(), M.DatabaseFileName, "")
        Assert.Equal({"Error detected loading database"}, Alerts(Sub() Call New DbProgram().OpenDBFile()))
        ' Opening or saving another file that is not there: messages 72 and 73.
        Dim titles As List(Of String) = Alerts(Sub()
                                                   Assert.Null(M.OpenDatabase(game & "\none.db", M.DatabaseXMLFileName))
                                                   Assert.False(M.SaveDatabase(Db(), game & "\no\such\none.db", ""))
                                               End Sub)
        Assert.Equal({"Error loading database.", "Error saving database."}, titles)
    End Sub

End Class
