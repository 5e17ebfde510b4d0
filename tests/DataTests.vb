''' <summary>
''' The library's data jobs as a program of the family runs them: the database, teams, players,
''' kits and logos.
''' </summary>
Public Class DataTests

    ''' <summary>
    ''' The shared manager keeps its database, teams and players between tests, so each test fills
    ''' in what it reads.
    ''' </summary>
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
        ' The paths use a lowercase "game" folder, which Windows treats as the same folder as
        ' "Game".
        M.DatabaseFileName = game & "\game\data\db\fifa_ng_db.db"
        M.DatabaseXMLFileName = game & "\game\data\db\fifa_ng_db-meta.xml"
        ' Every test starts with the database marked closed, whatever the previous test left.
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
        ' The packer gets no WorkingPath-relative sources here; each import names its loose file
        ' explicitly.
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

        ' Opening extracts the db, backs it up and loads it without any alert.
        Assert.Empty(Alerts(AddressOf program.OpenDBFile))
        Assert.True(M.DatabaseIsOpen)
        Assert.Equal("Milan", i68FifaManager.Database.Tables(15).Rows(0)(10))
        ' The backup is written to BackupPath under the db's name with the "lanvinor" extension.
        Assert.True(File.Exists(M.BackupPath & "\fifa_ng_db.lanvinor"))
        Assert.Equal({"data/ui/x.dds;"}, File.ReadAllLines(game & "\Game\data0.bh").Select(Function(l) l.Split(";"c)(0) & ";"))

        i68FifaManager.Database.Tables(15).Rows(0)(10) = "AC Milan"
        ' UpdateDBFile writes the edited table to disk, which reopening the file confirms.
        program.UpdateDBFile()
        Assert.Equal("AC Milan", M.OpenDatabase(M.DatabaseFileName, M.DatabaseXMLFileName).Tables(15).Rows(0)(10))

        i68FifaManager.Database.Tables(15).Rows(0)(10) = "Unsaved"
        ' Undoing reloads the last saved file, so the unsaved "Unsaved" edit is lost and "AC
        ' Milan" returns.
        program.StartDBUndoing()
        Assert.Equal("AC Milan", i68FifaManager.Database.Tables(15).Rows(0)(10))

        program.StartDBRestoring()
        Dim waited As Integer = 0
        ' Restoring finishes later, so messages are pumped every 50 ms for up to 400 rounds (20 s)
        ' until the form is back in Waiting.
        While program.CurrentStatus <> i68FifaForm.FormStatusModes.Waiting AndAlso waited < 400
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            waited += 1
        End While
        Assert.Equal("Milan", i68FifaManager.Database.Tables(15).Rows(0)(10))
        ' Both memory and disk hold the backed-up "Milan" again.
        Assert.Equal("Milan", M.OpenDatabase(M.DatabaseFileName, M.DatabaseXMLFileName).Tables(15).Rows(0)(10))
    End Sub

    <Fact>
    Public Sub Fifa12DatabaseIsInstalledFromPrgData()
        Dim game As String = Setup(i68FifaManager.GameVersions.Fifa12)
        M.SaveDatabase(Db(), M.ResourcesPath & "\fifa12db.db", "")
        File.WriteAllText(M.ResourcesPath & "\fifa12db.xml", "<meta/>")
        ' A stub archive with one line is enough here; the db itself comes from fifa12db.db and
        ' fifa12db.xml in ResourcesPath.
        File.WriteAllLines(game & "\Game\data0.big", {"BIGF"})
        File.WriteAllLines(game & "\Game\data0.bh", {"data/db/fifa_ng_db.db;16;1", "data/db/other.db;17;1"})

        Assert.Empty(Alerts(AddressOf New DbProgram().OpenDBFile))

        Assert.True(M.DatabaseIsOpen)
        Assert.Equal("<meta/>", File.ReadAllText(M.DatabaseXMLFileName))
        ' The db entry is dropped from data0.bh and the other entry is kept.
        Assert.Equal({"data/db/other.db;17;1"}, File.ReadAllLines(game & "\Game\data0.bh"))
    End Sub

    <Fact>
    Public Sub DatabaseErrorsAreToldAndLeaveTheDatabaseClosed()
        ' A Fifa11 game whose data0.big lacks the db: message 79 names the db.
        Dim game As String = Setup(i68FifaManager.GameVersions.Fifa11)
        Dim packer As New FifaFSWorker With {.FifaPath = game, .CurrentArchive = "data0", .ProgramPath = M.ResourcesPath}
        packer.CreateBigFile()
        ' A VB statement cannot begin with New, hence Call. The packer creates an empty data0.big.
        Assert.Equal({"Error extracting fifa_ng_db.db"}, Alerts(Sub() Call New DbProgram().OpenDBFile()))
        Assert.False(M.DatabaseIsOpen)
        ' A db file whose meta file is missing: message 71.
        M.SaveDatabase(Db(), M.DatabaseFileName, "")
        Assert.Equal({"Error detected loading database"}, Alerts(Sub() Call New DbProgram().OpenDBFile()))
        ' Opening or saving another file that is not there: messages 72 and 73.
        Dim titles As List(Of String) = Alerts(Sub()
                                                   ' A missing file makes OpenDatabase return Nothing;
                                                   ' saving into a folder that does not exist returns
                                                   ' False.
                                                   Assert.Null(M.OpenDatabase(game & "\none.db", M.DatabaseXMLFileName))
                                                   Assert.False(M.SaveDatabase(Db(), game & "\no\such\none.db", ""))
                                               End Sub)
        ' The titles arrive in call order, one per failure.
        Assert.Equal({"Error loading database.", "Error saving database."}, titles)
    End Sub

    <Fact>
    Public Sub TeamsComeFromTheDatabaseWithTheOverlayAndAreSelected()
        Setup(i68FifaManager.GameVersions.Fifa11)
        i68FifaManager.Database = Db()
        M.DatabaseIsOpen = True
        ' Rows without fifaid and with an empty shortname or nationid match no team.
        WriteWorkbook(M.ServicePath & "\i68Teams.xlsx", "i68id|i68name|fullname|shortname|city|fifaid|nationid|haslogo",
                      "9|Nessuna|||Roma|||0", "10|Nazionale||Ital||||0",
                      "7|AC Milan|Associazione Calcio Milan|Milan|Milano|241|27|1", "8||||Milano|44|27|0")

        Dim program As New i68FifaForm
        program.LoadTeams()
        ' Only row 7 renames its team: fifaid 241 turns "Milan" into "AC Milan", while FifaName
        ' keeps the database name.
        Assert.Equal({"Inter", "Italia", "AC Milan"}, M.Teams.Select(Function(t) t.MainName))
        Assert.Equal({"Inter", "Italia", "Milan"}, M.Teams.Select(Function(t) t.FifaName))
        ' Row 8 has no name but fifaid 44, so Inter keeps its name and takes city Milano and
        ' nation 27. Italia, matched by no row, does not.
        Assert.Equal({True, False, True}, M.Teams.Select(Function(t) t.CountryID = 27 And t.City = "Milano"))
        Assert.True(M.Teams(2).i68HasLogo)

        Assert.True(M.LoadKitCollectionfromDBTable())
        Assert.Equal({1, 0, 3}, M.Teams.Select(Function(t) t.KitsCollection))
        M.Teams(1).CreateNewKit(2)
        Assert.Equal(4, M.Teams(1).KitsCollection)

        Assert.True(M.SelectTeams(New FifaCountry With {.ID = 27}))
        Assert.Equal({241, 44}, M.Teams.Select(Function(t) t.ID).OrderByDescending(Function(i) i))
        ' This selection reports the database name "Milan" rather than the overlay's "AC Milan".
        Assert.True(M.SelectTeams("teamid > 100", False))
        Assert.Equal({"Italia", "Milan"}, M.Teams.Select(Function(t) t.MainName))
    End Sub

    <Fact>
    Public Sub TeamsComeFromExportedAndOwnTables()
        Setup(i68FifaManager.GameVersions.Fifa11)
        M.DatabaseIsOpen = False
        ' The exported team table has 27 columns, with teamname at position 9 and teamid at 26;
        ' all other cells are "0".
        Dim header As String = String.Join("|", Enumerable.Range(0, 27).Select(Function(i) If(i = 9, "teamname", If(i = 26, "teamid", "c" & i))))
        Dim row As Func(Of String, Integer, String) = Function(n, id) String.Join("|", Enumerable.Range(0, 27).Select(Function(i) If(i = 9, n, If(i = 26, CStr(id), "0"))))
        WriteTable(M.ServicePath & "\teams.txt", header, row("Milan", 241), row("Inter", 44))
        ' Only 241 links to country 27 through an existing team row; 1000 is linked but has no
        ' team row.
        WriteTable(M.ServicePath & "\team_country.txt", "teamid|countryid", "1000|27", "241|27")
        WriteTable(M.ServicePath & "\nations.txt", "nationname|nationid", "Italy|27")
        Dim kits As String = String.Join("|", Enumerable.Range(0, 23).Select(Function(i) "c" & i))
        WriteTable(M.ServicePath & "\Teamkits.txt", kits, "0|1|" & String.Join("|", Enumerable.Repeat("0", 20)) & "|44", "0|0|" & String.Join("|", Enumerable.Repeat("0", 20)) & "|44")
        Dim own As String = "i68id|i68name|fullname|shortname|city|fifaid|nationid|haslogo"
        WriteTable(M.ServicePath & "\i68Teams.txt", own, "7|AC Milan|AC Milan 1899|Milan|Milano|241|27|1", "8|Inter||Inter|Milano|44|27|0", "9|Roma||Roma|Roma|52|27|")
        WriteWorkbook(M.ServicePath & "\i68Teams.xlsx", own, "7|AC Milan|AC Milan 1899|Milan|Milano|241|27|1", "9|Roma||Roma|Roma|52|27|0")

        Call New i68FifaForm().LoadTeams()
        Assert.Equal({"Inter", "Milan"}, M.Teams.Select(Function(t) t.MainName))
        Assert.True(M.LoadKitCollectionfromEAExportedTable(M.ServicePath))
        Assert.Equal(3, M.Teams(0).KitsCollection)
        ' Filtering by country "27" keeps only Milan, the one team linked to 27 in team_country.
        Assert.True(M.LoadTeamListfromEAExportedTable(M.ServicePath, "", "27"))
        Assert.Equal({"Milan"}, M.Teams.Select(Function(t) t.MainName))

        Assert.True(M.LoadTeamListfromi68UnicodeTable(M.ServicePath, "i68Teams.txt", "city = 'Milano'"))
        ' Both Milano rows come back in file order with their fifaid as ID. Roma's empty haslogo
        ' is filtered out with its row.
        Assert.Equal({"Inter", "AC Milan"}, M.Teams.Select(Function(t) t.MainName))
        Assert.Equal({44, 241}, M.Teams.Select(Function(t) t.ID))
        Assert.Equal({False, True}, M.Teams.Select(Function(t) t.i68HasLogo))
        Assert.True(M.LoadTeamListfromi68ExcelFile(M.ServicePath, "i68Teams.xlsx", "nationid = 27"))
        ' The workbook holds AC Milan and Roma. Roma's empty fullname leaves LongName as Nothing.
        Assert.Equal({"AC Milan 1899", Nothing}, M.Teams.Select(Function(t) t.LongName))
        Assert.Equal({True, False}, M.Teams.Select(Function(t) t.i68HasLogo))

        Dim team As New FifaTeam With {.MainName = "FC AC Milan", .NationalTeamID = 1000, .ID = 241}
        ' The row with fifaid 241 fills in the name, city, nation and logo flag, replacing "FC AC
        ' Milan".
        Assert.True(team.LoadDatafromi68UnicodeTable(M.ServicePath, "i68Teams.txt"))
        Assert.Equal({"AC Milan", "Milano", "27", "True"}, {team.MainName, team.City, CStr(team.CountryID), CStr(team.i68HasLogo)})
        team = New FifaTeam With {.MainName = "AS Roma"}
        ' A team with no ID is filled from the Roma row, taking ID 52 and the short name.
        Assert.True(team.LoadDatafromi68ExcelFile(M.ServicePath, "i68Teams.xlsx"))
        Assert.Equal({"Roma", "52", "False"}, {team.MainName, CStr(team.ID), CStr(team.i68HasLogo)})

        Dim teamCountry As New DataTable
        teamCountry.Columns.Add("TeamID", GetType(Integer))
        teamCountry.Columns.Add("CountryID", GetType(Integer))
        teamCountry.Rows.Add(1000, 27)
        Assert.Equal(27, New FifaTeam With {.NationalTeamID = 1000}.GetCountryID(teamCountry))
        ' A NationalTeamID with no row gives 0.
        Assert.Equal(0, New FifaTeam With {.NationalTeamID = 5}.GetCountryID(teamCountry))
        teamCountry.Columns(0).ColumnName = "Team_ID"
        teamCountry.Rows.Add(241, 3145)
        Assert.Equal(27, New FifaTeam With {.ID = 1000}.GetNationalTeamID(teamCountry))
        ' Renaming the first column still gives 27 for team 1000 and 105035 for the row 241|3145.
        Assert.Equal(105035, New FifaTeam With {.ID = 241}.GetNationalTeamID(teamCountry))
    End Sub

    <Fact>
    Public Sub PlayersAreLoadedSelectedAndWrittenBack()
        Setup(i68FifaManager.GameVersions.Fifa11)
        i68FifaManager.Database = Db()
        M.DatabaseIsOpen = True

        ' LoadPlayers returns both players with the full names built from their name IDs.
        Assert.Equal({"Rossi Paolo", "Smith John"}, New i68FifaForm().LoadPlayers().Select(Function(p) p.FullName))
        Assert.True(M.GetPlayersSelection("", "-1", 241, True))
        Assert.Equal({10}, M.Players.Select(Function(p) p.ID))
        Assert.True(M.GetPlayersSelection("playerid > 0", "14", -1, False))
        Assert.Equal({20}, M.Players.Select(Function(p) p.ID))
        ' The same call that succeeds for 241 with "-1" fails when the second argument is "14".
        Assert.False(M.GetPlayersSelection("", "14", 241, True))
        Assert.True(M.SelectPlayers("nationality = 14"))
        Assert.Equal({"Smith John"}, M.Players.Select(Function(p) p.FullName))
        Assert.True(M.SelectPlayers(New FifaCountry With {.ID = 27}))
        Assert.Equal({"Rossi Paolo"}, M.Players.Select(Function(p) p.FullName))
        Assert.True(M.SelectPlayers(New FifaTeam With {.ID = 44}))
        Assert.Equal({20}, M.Players.Select(Function(p) p.ID))
        ' A team with the default ID selects every player, both of them here.
        Assert.True(M.SelectPlayers(New FifaTeam))
        Assert.Equal(2, M.Players.Count)
        Assert.True(M.LoadPlayerNamesListfromDBTable())
        ' The names list holds each name once, in table order, including the common name
        ' "Pablito".
        Assert.Equal("Rossi Paolo Smith John Pablito", String.Join(" ", M.PlayersNames.Select(Function(n) n.Name)))

        Dim milan As New FifaTeam With {.ID = 241}
        Assert.True(milan.GetPlayers())
        Dim player As FifaPlayer = milan.Players(9)
        Assert.Equal({"Rossi Paolo", "Pablito", "John", "Italy"}, {player.FullName, player.CommonName, player.JerseyName, player.Nationality})
        Assert.Equal(New Date(2004, 6, 4), player.Birthdate)
        Assert.Equal(1000, player.NationalTeamID)
        Assert.True(player.GetTeamLinks())
        ' Rossi has two team links, club 241 and national team 1000, so he is in a national team
        ' and not a free agent.
        Assert.Equal({241, 1000}, player.TeamLinks.Select(Function(l) l.TeamID))
        Assert.True(player.IsInNationalTeam And Not player.IsFreeAgent)

        player.TeamLinks(0).PlayerJerseyNumber = 11
        Assert.True(player.UpdateTeamLinks())
        ' The jersey number is written back to column 0 of the first row of table 20.
        Assert.Equal(11, i68FifaManager.Database.Tables(20).Rows(0)(0))
        player.LastNameID = 3
        player.UpdateData()
        Dim row As DataRow = i68FifaManager.Database.Tables(14).Rows(0)
        ' The stored IDs and day counter are written back, not the names and date made of them.
        Assert.Equal("3 2 4 5 27 154000", row(50) & " " & row(35) & " " & row(87) & " " & row(89) & " " & row(69) & " " & row(0))

        ' Call is needed because the statement begins with New; deleting name 1 leaves only
        ' "Paolo" in table 13.
        Call New FifaName With {.ID = 1}.Delete()
        Assert.Equal({"Paolo"}, i68FifaManager.Database.Tables(13).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub KitsAreListedReadFromTheDatabaseAndWrittenBack()
        i68FifaManager.Database = Db()
        M.Teams.Clear()
        Dim kits As New List(Of FifaKit)

        Assert.True(M.LoadKitListfromDBTable(kits))
        ' Each kit reads as ID, team, type and collar, in table order.
        Assert.Equal({"1 241 0 2", "2 241 1 3", "3 44 0 1"}, kits.Select(Function(k) k.ID & " " & k.TeamID & " " & k.TypeID & " " & k.CollarType))

        Dim away As New FifaKit With {.TeamID = 241, .TypeID = 1}
        ' The kit is found by team and type, which fills in its ID 2 and collar 3.
        Assert.True(away.LoadDBValues())
        Assert.Equal({2, 3}, {away.ID, away.CollarType})
        away.CollarType = 5
        away.UpdateDBValues()
        ' The new collar lands in column 18 of the kit's row in table 19.
        Assert.Equal(5, i68FifaManager.Database.Tables(19).Rows(1)(18))
        ' Type 3 does not exist for team 241, so loading fails.
        Assert.False(New FifaKit With {.TeamID = 241, .TypeID = 3}.LoadDBValues())
    End Sub

    <Fact>
    Public Sub LogosAreSetAndReadBack()
        Dim game As String = NewGame()
        Using New RegisteredGame(game)
            Dim team As New FifaTeam With {.ID = 241}
            Using logo As New Bitmap(64, 32)
                logo.SetPixel(3, 4, Color.Red)
                Assert.True(team.SetLargeLogo(logo))
                Assert.True(team.SetSmallLogo(New Bitmap(16, 8)))
            End Using
            ' Setting both logos writes two PNG files somewhere under the Game folder.
            Assert.Equal(2, Directory.GetFiles(game & "\Game", "*.png", SearchOption.AllDirectories).Length)

            Dim large As Bitmap = team.GetLargeLogo()
            Assert.Equal(New Size(64, 32), large.Size)
            ' The red pixel survives the round trip, compared as ARGB values.
            Assert.Equal(Color.Red.ToArgb, large.GetPixel(3, 4).ToArgb)
            Assert.Equal(New Size(16, 8), team.GetSmallLogo().Size)
            ' A team with no logo files gets Nothing, as does GetCrest for a team that has logos.
            Assert.Null(New FifaTeam With {.ID = 44}.GetLargeLogo())
            Assert.Null(team.GetCrest())
            ' A Nothing bitmap is refused with False.
            Assert.False(team.SetLargeLogo(Nothing))
        End Using
    End Sub

End Class
