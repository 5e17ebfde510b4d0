''' <summary>
''' Keeps the game's install paths, the detected and targeted versions, one DataSet shared by all
''' instances, and the Teams, Players and PlayersNames lists built from it, and runs the archive and
''' database operations on them. GetGamePath and GetResourcesPath fill the paths first. Each archive
''' method then sets up a fresh FifaFSWorker from GamePath, ResourcesPath and ServicePath and checks
''' that the numbered .big file exists before it extracts, lists, drops .bh entries or regenerates
''' .bh files. OpenDatabase converts the database file into the shared Database through
''' FifaLibrary.DbFile; the loaders read it through DataViews, indexing tables and columns by the
''' integer enums, and SaveDatabase converts it back to disk. FindLastDataBigFile sets
''' LastBigFileID, the upper bound for the listing scans, and GetFifaFilesList writes into
''' ServicePath, the folder those scans read. Most failures are caught, reported through a
''' ShowAlertMessage code, and turned into a False, Nothing or -1 result.
''' </summary>
Public Class i68FifaManager

    ''' <summary>
    ''' Each value is passed straight to Database.Tables(index), so it is a table position in the
    ''' DataSet that OpenDatabase builds, not a name. Changing a number makes every loader read a
    ''' different DataTable. The kit loaders read TeamKits from TableNames11 instead of this set.
    ''' </summary>
    Enum TableNames
        Nations = 29 'fifa14
        Players = 23 'fifa14
        PlayerLinks = 16 'fifa14
        PlayerNames = 24 'fifa14
        TeamCountry = 82 'fifa14
        TeamKits = 17 'fifa13
        Teams = 15 'fifa14
    End Enum

    ''' <summary>
    ''' Column ordinals used as the integer indexer of a DataRow or DataRowView; the prefix names
    ''' the table the ordinal belongs to. Values repeat across tables (several are 0 or 1), which an
    ''' enum allows, so a member is only meaningful together with its own table from TableNames.
    ''' </summary>
    Enum FieldNames
        Nations_NationID = 1 'fifa14
        Nations_NationName = 0 'fifa14
        Nations_Confederation = 2 'fifa14
        Nations_TeamID = 5 'fifa14

        Players_PlayerID = 82 'pk 'fifa14
        Players_FirstNameID = 37 'fk 'fifa14
        Players_LastNameID = 53 'fk 'fifa14
        Players_JerseyNameID = 91 'fk 'fifa14
        Players_CommonNameID = 93 'fk 'fifa14
        Players_Nationality = 74 'fk 'fifa14
        Players_Birthdate = 0 'fifa14
        Players_IsRetiring = 21 'fifa14
        Players_PreferredPosition1 = 43 'fifa14
        Players_PreferredPosition2 = 41 'fifa14
        Players_PreferredPosition3 = 16 'fifa14
        Players_PreferredPosition4 = 97 'fifa14

        PlayerLinks_KeyID = 2 'fifa14
        PlayerLinks_TeamID = 3 'fk 'fifa14
        PlayerLinks_PlayerID = 4 'fk 'fifa14
        PlayerLinks_PositionID = 1 'fifa14
        PlayerLinks_JerseyNumber = 0 'fifa14

        PlayerNames_NameID = 1 'pk 'fifa14
        PlayerNames_Name = 0 'fifa14

        TeamCountry_TeamID = 0 'pk 'fifa14
        TeamCountry_CountryID = 1 'pk 'fifa14

        TeamKits_ID = 29 'pk 'fifa14
        TeamKits_CollarType = 18 'trigger 'fifa14
        TeamKits_TeamID = 31  'fk 'fifa14
        TeamKits_TypeID = 27  'fk 'fifa14

        Teams_TeamID = 26  'pk 'fifa14
        Teams_TeamName = 10  'fifa14
    End Enum

    ''' <summary>
    ''' A second set of table positions for another database layout. Of this set, only TeamKits is
    ''' read by the methods here, in LoadKitCollectionfromDBTable and LoadKitListfromDBTable.
    ''' </summary>
    Enum TableNames11
        Nations = 10  'fifa12
        Players = 14  'fifa12 'karrierecheck modified
        PlayerLinks = 20  'fifa12
        PlayerNames = 13  'fifa12
        TeamCountry = 82 'non verificato, tabella non usata
        TeamKits = 19   'fifa12
        Teams = 21  'fifa12
    End Enum

    ''' <summary>
    ''' Column ordinals for the TableNames11 layout. Several differ from FieldNames, for example
    ''' Players_PlayerID 77 against 82 and Teams_TeamName 9 against 10, so the enum must match the
    ''' table actually being read.
    ''' </summary>
    Enum FieldNames11
        Nations_NationID = 1 'fifa12
        Nations_NationName = 0 'fifa12
        Nations_Confederation = 2 'fifa12
        Nations_TeamID = 5 'fifa12

        Players_PlayerID = 77  'pk 'fifa12
        Players_FirstNameID = 35  'fk 'fifa12
        Players_LastNameID = 50  'fk 'fifa12
        Players_JerseyNameID = 87  'fk 'fifa12
        Players_CommonNameID = 89  'fk 'fifa12
        Players_Nationality = 69 'fifa12 'karrierecheck modified
        Players_Birthdate = 0  'fifa12
        Players_RetirementAge = 41  'fifa12
        Players_PreferredPosition1 = 42 'fifa12
        Players_PreferredPosition2 = 39 'fifa12
        Players_PreferredPosition3 = 14 'fifa12
        Players_PreferredPosition4 = 93 'fifa12

        PlayerLinks_KeyID = 2 'fifa12
        PlayerLinks_TeamID = 3 'fk 'fifa12
        PlayerLinks_PlayerID = 4 'fk 'fifa12
        PlayerLinks_PositionID = 1 'fifa12
        PlayerLinks_JerseyNumber = 0 'fifa12

        PlayerNames_NameID = 1 'pk 'fifa12
        PlayerNames_Name = 0 'fifa12

        TeamCountry_TeamID = 0 'pk 
        TeamCountry_CountryID = 1 'pk 

        TeamKits_ID = 29 'pk 'fifa12
        TeamKits_CollarType = 18 'trigger 'fifa12
        TeamKits_TeamID = 31  'fk 'fifa12
        TeamKits_TypeID = 27  'fk 'fifa12

        Teams_TeamID = 26  'pk 'fifa12
        Teams_TeamName = 9  'fifa12
    End Enum

    ''' <summary>
    ''' Most values equal the version number, because GetGamePath casts its registry loop counter n
    ''' straight to this type and SearchGamePathOnDisk casts its search number the same way.
    ''' FifaManager12 is the exception with value 1. FindLastDataBigFile also tests the raw value 7,
    ''' which has no member here.
    ''' </summary>
    Enum GameVersions
        Fifa13 = 13
        Fifa12 = 12
        Fifa11 = 11
        Fifa10 = 10
        Fifa09 = 9
        Fifa08 = 8
        FifaManager12 = 1
    End Enum

    Private _OS As String

    ''' <summary>
    ''' SetExternalLibraries matches only the exact strings "32b" and "64b"; any other value copies
    ''' no library and still reports success.
    ''' </summary>
    Property Architecture As String

    ''' <summary>
    ''' The version actually found, set by GetGamePath or SearchGamePathOnDisk. It picks the
    ''' decompression branch in ExtractDBFile11, the archive folder in FindLastDataBigFile and the
    ''' template copy in InstallDBFile.
    ''' </summary>
    Property GameVersionOn As GameVersions

    ''' <summary>
    ''' The version this program targets. GetGamePath tries the WOW6432Node registry view for
    ''' version n only while this value is at least n, and GetFifaFilesList skips the heads and
    ''' cards archives when it is FifaManager12 or Fifa11.
    ''' </summary>
    Property GameVersionFor As GameVersions

    Property IsGameVersionStrict As Boolean = False

    ''' <summary>
    ''' Set True by GetGamePath when the install comes from the demo key or from a path containing
    ''' "demo". No method shown here sets it back to False.
    ''' </summary>
    Property IsDemoVersion As Boolean = False

    ''' <summary>
    ''' The highest N for which dataN.big exists, stored by FindLastDataBigFile.
    ''' FindFifaFileDataBigNumber and FindFifaFileFolders count down from it to 0, so until it is
    ''' set (0 by default) they look only at data0.txt.
    ''' </summary>
    Property LastBigFileID As Integer

    Property BackupPath As String

    ''' <summary>
    ''' GetGamePath stores the path without a trailing backslash, because callers append "\Game\..."
    ''' themselves; a value ending in a backslash would yield a doubled separator.
    ''' </summary>
    Property GamePath As String

    ''' <summary>
    ''' Filled by GetResourcesPath with the PrgData folder beside the executable, and passed as
    ''' ProgramPath to every worker. InstallDBFile also takes its database template from a
    ''' ResourcesPath.
    ''' </summary>
    Property ResourcesPath As String

    ''' <summary>
    ''' Folder of the per-archive .txt listings that the FindFifaFile methods read and that
    ''' GetFifaFilesList uses as the worker's WorkingPath. The team loaders also look here for
    ''' i68Teams.xlsx.
    ''' </summary>
    Property ServicePath As String

    ''' <summary>
    ''' Shared, so all instances read and write the same DataSet: OpenDatabase replaces it for every
    ''' instance, and Dispose disposes it for every instance.
    ''' </summary>
    Public Shared Property Database As DataSet

    ''' <summary>
    ''' Passed together with DatabaseXMLFileName to FifaLibrary.DbFile by the parameterless
    ''' OpenDatabase and SaveDatabase. SaveDb then writes to this same path, so saving overwrites
    ''' the file that was opened.
    ''' </summary>
    Property DatabaseFileName As String

    Property DatabaseXMLFileName As String

    ''' <summary>
    ''' Set True only by the parameterless OpenDatabase, after the conversion returns a DataSet; the
    ''' overload that returns its own DataSet leaves it unchanged.
    ''' </summary>
    Property DatabaseIsOpen As Boolean = False

    ''' <summary>
    ''' Rebuilt by the player loaders, each of which clears it first. After an exception it keeps
    ''' the players added before the failure.
    ''' </summary>
    Property Players As List(Of FifaPlayer)

    ''' <summary>
    ''' Rebuilt by LoadPlayerNamesListfromDBTable with one FifaName per row of the names table.
    ''' </summary>
    Property PlayersNames As List(Of FifaName)

    ''' <summary>
    ''' Most team loaders clear and refill this same list. SelectTeams(FifaCountry) can instead
    ''' assign a new list, so a reference taken before that call keeps the full, unfiltered list.
    ''' </summary>
    Property Teams As List(Of FifaTeam)

    Property OS As String
        Get
            Return _OS
        End Get
        Set(value As String)
            _OS = value
        End Set
    End Property

    ''' <summary>
    ''' The three lists are created here because every loader starts with Clear on them. Database is
    ''' not created here: it stays Nothing until OpenDatabase succeeds.
    ''' </summary>
    Public Sub New()
        Teams = New List(Of FifaTeam)
        Players = New List(Of FifaPlayer)
        PlayersNames = New List(Of FifaName)
    End Sub

    ''' <summary>
    ''' Looks for BigFileName inside the archive table of FifaEnvironment.FifaFat first, and only
    ''' then for StandardFileName on disk. Returns True when either source exists and False when
    ''' neither does. The FifaBigFile it builds stays local, so the Boolean is the only result a
    ''' caller gets.
    ''' </summary>
    Public Function CreateAssetBigFile(BigFileName As String, StandardFileName As String) As Boolean

        Dim BigFile As FifaLibrary11.FifaBigFile = Nothing
        Dim ArchivedFile As FifaLibrary11.FifaFile = FifaLibrary11.FifaEnvironment.FifaFat.GetArchivedFile(BigFileName)

        If ArchivedFile IsNot Nothing Then
            ' A compressed entry is decompressed before the FifaBigFile is constructed over it.
            If ArchivedFile.IsCompressed Then
                ArchivedFile.Decompress()
            End If

            BigFile = New FifaLibrary11.FifaBigFile(ArchivedFile)

            Return True
        ElseIf IO.File.Exists(StandardFileName) Then
            BigFile = New FifaLibrary11.FifaBigFile(StandardFileName)

            Return True
        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Removes FileName's entry from the .bh index of archive BigFileName in GamePath\Game and
    ''' returns the archive name the worker holds afterwards. It returns Nothing after alert 52 when
    ''' the worker throws. If the archive file is absent, nothing is removed but the name is still
    ''' returned.
    ''' </summary>
    Public Function DeleteFileReference(BigFileName As String, FileName As String) As String

        Dim FileCurrentArchive As String

        Try

            Dim BigFSWorker As New FifaFSWorker

            BigFSWorker.ProgramPath = ResourcesPath
            BigFSWorker.FifaPath = GamePath


            BigFSWorker.WorkingPath = GamePath & "\Game\"

            ' Here CurrentArchive carries the extension (for example "data3.big") because the
            ' existence check below appends it as is, with nothing added.
            BigFSWorker.CurrentArchive = BigFileName
            ' Paths inside an archive use forward slashes, so "data\db\a.db" becomes
            ' "data/db/a.db" before the worker searches for it.
            BigFSWorker.WorkingFile = FileName.Replace("\", "/")

            ' A missing archive is not treated as an error: the reference removal is skipped and
            ' the method continues normally.
            If IO.File.Exists(GamePath & "\Game\" & BigFSWorker.CurrentArchive) Then
                BigFSWorker.RemoveBHReference()
            End If

            FileCurrentArchive = BigFSWorker.CurrentArchive

        Catch ex As Exception

            ShowAlertMessage(52, "")

            Return Nothing

        End Try

        Return FileCurrentArchive

    End Function

    ''' <summary>
    ''' Same removal, but the archive is named from a number: BigFileID 0 gives "data0.big", checked
    ''' as GamePath\Game\data0.big. It returns True also when that archive is absent, and False only
    ''' after alert 52 on an exception. InstallDBFile calls it with 0.
    ''' </summary>
    Public Function DeleteFileReference(BigFileID As Integer, FileName As String) As Boolean

        Try

            Dim BigFSWorker As New FifaFSWorker

            BigFSWorker.ProgramPath = ResourcesPath
            BigFSWorker.FifaPath = GamePath

            BigFSWorker.WorkingPath = GamePath

            BigFSWorker.CurrentArchive = "data" & BigFileID.ToString & ".big"
            BigFSWorker.WorkingFile = FileName.Replace("\", "/")

            If IO.File.Exists(GamePath & "\Game\" & BigFSWorker.CurrentArchive) Then
                BigFSWorker.RemoveBHReference()
            End If

        Catch ex As Exception

            ShowAlertMessage(52, "")

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Disposes the shared Database, so every instance loses it. If OpenDatabase never assigned it,
    ''' the call raises NullReferenceException.
    ''' </summary>
    Public Sub Dispose()

        Database.Dispose()

    End Sub

    Public Function ExtractDBFile11(FifaFileName As String) As Boolean

        Dim FifaFSWorker As New FifaFSWorker()
        Dim QuickBMSWorker As QuickBMSWorker

        Try

            FifaFSWorker.ProgramPath = ResourcesPath
            FifaFSWorker.FifaPath = GamePath
            FifaFSWorker.WorkingPath = GamePath
            FifaFSWorker.CurrentArchive = "data0"
            ' Only the file name of the output path is used inside the archive, so "C:\tmp\x.db"
            ' is looked up as "data/db/x.db" whatever folder the copy goes to.
            FifaFSWorker.WorkingFile = "data/db/" & IO.Path.GetFileName(FifaFileName)

            If IO.File.Exists(GamePath & "\game\" & FifaFSWorker.CurrentArchive & ".big") Then
                FifaFSWorker.ExtractFileAs(FifaFileName)

                ' Success of the extraction is judged by whether the output file now exists, not
                ' by anything returned from the worker.
                If IO.File.Exists(FifaFileName) Then
                    Select Case GameVersionOn

                        Case GameVersions.Fifa12

                            ' Version 12 decompresses through a separate QuickBMSWorker, which
                            ' receives the same ProgramPath and FifaPath as the archive worker.
                            QuickBMSWorker = New QuickBMSWorker()
                            QuickBMSWorker.ProgramPath = ResourcesPath
                            QuickBMSWorker.FifaPath = GamePath
                            QuickBMSWorker.WorkingPath = GamePath & "\Game\data\db"
                            QuickBMSWorker.WorkingPath = ResourcesPath
                            QuickBMSWorker.DecompressFile(FifaFileName)

                        Case GameVersions.Fifa11

                            ' Version 11 decompresses with the same FifaFSWorker that did the
                            ' extraction.
                            FifaFSWorker.DecompressFile(FifaFileName)

                            ' RemoveFile and then RemoveBHReference run on the same worker, whose
                            ' CurrentArchive and WorkingFile still point at data0 and the db entry
                            ' set above.
                            FifaFSWorker.RemoveFile()
                            FifaFSWorker.RemoveBHReference()

                        Case Else

                            ' Any other GameVersionOn leaves the extracted file undecompressed,
                            ' and this branch does not make the method return False.
                            Debugger.Break() 'wrong gameversion
                    End Select
                Else
                    Return False
                End If
            Else
                ' The alert receives the extensionless archive name, so its title reads "Error
                ' accessing data0."
                ShowAlertMessage(55, FifaFSWorker.CurrentArchive)
                Return False
            End If

        Catch ex As Exception

            ShowAlertMessage(55, FifaFSWorker.CurrentArchive)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' FifaFileName is normalised to lower case with forward slashes. The same string is then used
    ''' as the path inside the archive, as the output path, and in File.Exists, so it is resolved
    ''' against the current directory; the tool, which runs in ResourcesPath, is given it in full.
    ''' </summary>
    Public Function ExtractFifaFilefromDataBigFiles(FifaFileName As String, BigFileNumber As Integer) As Boolean

        Dim FifaFSWorker As New FifaFSWorker()

        Try

            ' Normalised once here so that the archive lookup, the output path and the existence
            ' check below all use the same string; for example "Data\DB\A.db" becomes
            ' "data/db/a.db".
            FifaFileName = FifaFileName.ToLower.Replace("\", "/")

            FifaFSWorker.ProgramPath = ResourcesPath
            FifaFSWorker.FifaPath = GamePath
            FifaFSWorker.WorkingPath = GamePath
            ' The number becomes an extensionless archive name, for example 4 gives "data4"; the
            ' existence check appends ".big" and alert 55 shows "data4".
            FifaFSWorker.CurrentArchive = "data" & BigFileNumber
            FifaFSWorker.WorkingFile = FifaFileName

            If IO.File.Exists(GamePath & "\game\" & FifaFSWorker.CurrentArchive & ".big") Then
                ' GetFullPath resolves the relative archive-style path against the current
                ' directory, giving the worker an absolute output path.
                FifaFSWorker.ExtractFileAs(IO.Path.GetFullPath(FifaFileName))

                If IO.File.Exists(FifaFileName) Then

                    ' Unlike ExtractDBFile11, decompression here does not depend on GameVersionOn
                    ' and runs after every successful extraction.
                    FifaFSWorker.DecompressFile(IO.Path.GetFullPath(FifaFileName))

                Else
                    Return False
                End If
            Else
                ShowAlertMessage(55, FifaFSWorker.CurrentArchive)
                Return False
            End If

        Catch ex As Exception

            ShowAlertMessage(55, FifaFSWorker.CurrentArchive)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Treats each .txt in ServicePath as the file list of one archive named after the listing.
    ''' Returns the archive path relative to the Game folder for the first listing that contains
    ''' FileName. Returns Nothing when no listing matches, and also after alert 48 on an exception.
    ''' </summary>
    Public Function FindFifaFile(FileName As String) As String

        Dim ListingFile As New TXTFile
        Dim FilesList As New ArrayList
        Dim FoundValue As String

        ' The listing list is built before the Try, so an exception while building it reaches the
        ' caller instead of producing alert 48.
        FilesList = i68Functions.CreateFolderFilesList(ServicePath, ".txt")

        ' Listings are searched with a lowercase, forward-slash path, so "Data\UI\A.dds" is
        ' searched as "data/ui/a.dds".
        FileName = FileName.ToLower.Replace("\", "/")

        Try

            ' The first listing in FilesList order that contains the name decides the result, so a
            ' file present in several archives resolves by folder listing order, not by archive
            ' number.
            For Each SingleTXTFile As String In FilesList

                ListingFile.FullName = SingleTXTFile

                If ListingFile.SearchString(FileName) Then
                    ' The first five characters of the listing's file name choose where the
                    ' archive lives. Left returns the whole name when it is shorter than five
                    ' characters.
                    FoundValue = Left(IO.Path.GetFileName(SingleTXTFile), 5)

                    ' A "cards" listing always maps to the one fixed cards0.big path, whatever the
                    ' rest of the listing's name is.
                    If FoundValue = "cards" Then
                        Return "dlc\dlc_CardsDLL\dlc\cards0.big"
                    ElseIf FoundValue = "2dhea" Then
                        Return "data\ui\imgassets\heads\" & IO.Path.GetFileNameWithoutExtension(SingleTXTFile) & ".big"
                    Else
                        ' Any other listing maps to an archive at the Game folder root:
                        ' "data7.txt" gives "data7.big".
                        Return IO.Path.GetFileNameWithoutExtension(SingleTXTFile) & ".big"
                    End If

                End If

            Next

        Catch ex As Exception

            ShowAlertMessage(48, IO.Path.GetFileName(FileName))

            Return Nothing

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Scans dataN.txt listings from LastBigFileID down to 0 and returns the first N whose listing
    ''' contains the file, so the highest-numbered archive wins. For example, with LastBigFileID 5,
    ''' when data5.txt lacks the file and data4.txt has it, the result is 4. It returns -1 when no
    ''' listing matches, and also after alert 48 on an exception.
    ''' </summary>
    Public Function FindFifaFileDataBigNumber(FileName As String) As Integer

        Dim ListingFile As New TXTFile

        FileName = FileName.ToLower.Replace("\", "/")

        Try

            For n As Integer = LastBigFileID To 0 Step -1

                ' Listing names are built from the number alone, so only listings named data0.txt
                ' to dataN.txt are consulted here; other archives' listings are ignored.
                ListingFile.FullName = ServicePath & "\data" & n.ToString & ".txt"

                ' A missing listing for some N is skipped silently, so gaps in the numbering do
                ' not stop the scan.
                If IO.File.Exists(ListingFile.FullName) Then
                    If ListingFile.SearchString(FileName) Then
                        Return n
                    End If
                End If

            Next

        Catch ex As Exception

            ShowAlertMessage(48, IO.Path.GetFileName(FileName))

            Return -1

        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Collects every matching listing line from dataN.txt, from LastBigFileID down to 0, so the
    ''' entries of higher-numbered archives come first. Duplicates across archives are all kept. It
    ''' returns an empty list when nothing matches, and Nothing after alert 48 on an exception.
    ''' </summary>
    Public Function FindFifaFileFolders(FileName As String) As ArrayList

        Dim ListingFile As New TXTFile
        Dim BigFolders As New ArrayList
        Dim FileList As ArrayList
        Dim FileFolder As String

        ' Only the slashes are normalised here; lowercasing happens in the search call below, so
        ' alert 48 shows the name in its original case.
        FileName = FileName.Replace("\", "/")

        Try

            For n As Integer = LastBigFileID To 0 Step -1

                ListingFile.FullName = ServicePath & "\data" & n.ToString & ".txt"
                If IO.File.Exists(ListingFile.FullName) Then

                    FileList = New ArrayList

                    ' The New ArrayList above is replaced by whatever SearchStringLines returns,
                    ' which may be Nothing when the listing has no match.
                    FileList = ListingFile.SearchStringLines(FileName.ToLower)

                    If Not IsNothing(FileList)
                        For Each FilePathAndName As String In FileList

                            FileFolder = FilePathAndName.Replace("/", "\")

                            FileFolder = Split(FileFolder, ";")(0)

                            BigFolders.Add(FileFolder)

                        Next

                    End If

                End If

            Next

        Catch ex As Exception

            ShowAlertMessage(48, IO.Path.GetFileName(FileName))

            Return Nothing

        End Try

        Return BigFolders

    End Function

    ''' <summary>
    ''' Probes data100.big down to data1.big in a folder chosen by GameVersionOn and stores the
    ''' first one found in LastBigFileID. For example, when data1 to data6 exist, the result is 6.
    ''' data0 is not probed, and archives above 100 are not seen. When none exists, LastBigFileID
    ''' keeps its earlier value (0 at first) and that value is returned.
    ''' </summary>
    Public Function FindLastDataBigFile() As Integer

        Dim BigFilesPath As String
        Dim FileName As String

        Select Case GameVersionOn

            ' Versions 7 to 10 keep their archives under Data, and 11 and 12 under Game. Any other
            ' value, including FifaManager12 and newer versions, also uses Game.
            Case 7, GameVersions.Fifa08, GameVersions.Fifa09, GameVersions.Fifa10

                BigFilesPath = GamePath & "\Data\"

            Case GameVersions.Fifa11, GameVersions.Fifa12

                BigFilesPath = GamePath & "\Game\"

            Case Else

                BigFilesPath = GamePath & "\Game\"

        End Select

        ' Counting down means the first hit is the highest existing number, so Exit For can stop
        ' at once without tracking a maximum.
        For n As Int32 = 100 To 1 Step -1

            FileName = "data" & n.ToString & ".big"

            If IO.File.Exists(BigFilesPath & FileName) Then

                LastBigFileID = n
                Exit For

            End If

        Next

        Return LastBigFileID

    End Function

    ''' <summary>
    ''' For each version n from GameVersionSearch down to 11, tries in turn: the 32-bit registry key
    ''' and the WOW6432Node key (non-demo paths only), a disk search, the demo key, and then both
    ''' plain keys again with demo paths accepted. The first hit sets GameVersionOn and GamePath
    ''' (trailing backslash removed) and returns. GamePath must be Nothing on entry, or every block
    ''' is skipped. A GameVersionSearch below 11 runs no iteration.
    ''' </summary>
    Public Sub GetGamePath(GameVersionSearch As Integer)

        Dim RegistryPath As String = Nothing

        ' Because every source for version n is tried before n-1, a demo or disk hit for a newer
        ' version wins over a full install of an older one. For example, with search 13 and only
        ' version 12 in the registry, 13's disk search and demo key are tried first.
        For n As Integer = GameVersionSearch To 11 Step -1 'apre quella uguale

            '' PROGRAMFILES
            If GamePath Is Nothing Then
                RegistryPath = "SOFTWARE\EA SPORTS\FIFA " & n.ToString
                If i68Functions.ReadRegKey(RegistryPath, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(n, GameVersions)
                    GamePath = (i68Functions.ReadRegKey(RegistryPath, "Install Dir"))

                    ' InStr returns 0 when "demo" does not occur, so this first pass accepts only
                    ' non-demo install paths.
                    If InStr(GamePath, "demo") = 0 Then
                        If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                        Return
                    End If
                    ' A demo path is skipped here, so the later blocks can find it as a demo.
                    GamePath = Nothing
                End If
            End If

            '' PROGRAMFILES(x86 - 64b)
            If GamePath Is Nothing And GameVersionFor >= n Then
                ' The WOW6432Node view is consulted for version n only when GameVersionFor is n or
                ' higher.
                RegistryPath = "SOFTWARE\WOW6432NODE\EA SPORTS\FIFA " & n.ToString

                If i68Functions.ReadRegKey(RegistryPath, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(n, GameVersions)
                    GamePath = (i68Functions.ReadRegKey(RegistryPath, "Install Dir"))

                    If InStr(GamePath, "demo") = 0 Then
                        If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                        Return
                    End If
                    GamePath = Nothing
                End If
            End If

            '' SEARCHFILE
            If GamePath Is Nothing Then
                ' Once the disk search sets GamePath, each later block and each later loop pass is
                ' skipped because GamePath is no longer Nothing, so the loop simply runs out.
                SearchGamePathOnDisk(GameVersionSearch)
            End If

            '' PROGRAMFILES/DEMO VERSION
            If GamePath Is Nothing Then

                ' The demo install has its own key, named like the full key with " demo" appended.
                ' A hit here is always flagged as a demo.
                RegistryPath = "SOFTWARE\EA SPORTS\FIFA " & n.ToString & " demo"

                If i68Functions.ReadRegKey(RegistryPath, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(n, GameVersions)
                    IsDemoVersion = True
                    GamePath = (i68Functions.ReadRegKey(RegistryPath, "Install Dir"))
                    If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                    Return
                End If
            End If

            '' PROGRAMFILES (IF INSTALLED THOUGH DVD LINK DIDN T FOUND)
            If GamePath Is Nothing Then

                ' Second pass over the plain key: a path containing "demo" is now accepted and
                ' flagged. For example, an Install Dir of "D:\Games\X demo\" gives GamePath
                ' "D:\Games\X demo" and sets IsDemoVersion to True.
                RegistryPath = "SOFTWARE\EA SPORTS\FIFA " & n.ToString

                If i68Functions.ReadRegKey(RegistryPath, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(n, GameVersions)
                    GamePath = (i68Functions.ReadRegKey(RegistryPath, "Install Dir"))
                    If InStr(GamePath, "demo") <> 0 Then IsDemoVersion = True
                    If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                    Return
                End If
            End If

            '' PROGRAMFILES(x86 - 64b) (IF INSTALLED THOUGH DVD LINK DIDN T FOUND)
            If GamePath Is Nothing And GameVersionFor >= n Then
                RegistryPath = "SOFTWARE\WOW6432NODE\EA SPORTS\FIFA " & n.ToString

                If i68Functions.ReadRegKey(RegistryPath, "Install Dir") IsNot Nothing Then
                    GameVersionOn = CType(n, GameVersions)
                    GamePath = (i68Functions.ReadRegKey(RegistryPath, "Install Dir"))
                    If InStr(GamePath, "demo") <> 0 Then IsDemoVersion = True
                    If GamePath.EndsWith("\") Then GamePath = GamePath.Substring(0, GamePath.Length - 1)
                    Return
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Checks a fixed sequence of folders on C: and D:, then the roots of E:, F: and G:, for the
    ''' name "Fifa &lt;version&gt;" through i68Functions.SearchFile or SearchFolder. The first check
    ''' that succeeds sets GamePath and GameVersionOn and stops. Any exception is swallowed, leaving
    ''' both properties as they were.
    ''' </summary>
    Private Sub SearchGamePathOnDisk(GameVersionSearch As Integer)

        Dim MainPath As String

        Try
            ' For example, a GameVersionSearch of 14 searches for "Fifa 14".
            MainPath = "Fifa " & GameVersionSearch.ToString

            'find files
            If i68Functions.SearchFile("C:\Program Files (x86)\OriginGames\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files\OriginGames\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files (x86)\EA Sports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files\EA Sports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files (x86)\Fifa\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files\Fifa\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files (x86)\EASports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Program Files\EASports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("C:\Games\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return

            ElseIf i68Functions.SearchFolder("C:\Fifa\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFolder("C:\Giochi\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return

            ElseIf i68Functions.SearchFile("D:\Program Files (x86)\OriginGames\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files\OriginGames\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files (x86)\EA Sports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files\EA Sports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files (x86)\Fifa\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files\Fifa\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files (x86)\EASports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Program Files\EASports\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFile("D:\Games\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return

            ElseIf i68Functions.SearchFolder("D:\Fifa\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFolder("D:\Giochi\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return

            ElseIf i68Functions.SearchFolder("E:\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFolder("F:\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            ElseIf i68Functions.SearchFolder("G:\", MainPath) Then
                GamePath = MainPath
                GameVersionOn = CType(GameVersionSearch, GameVersions)
                Return
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs PrintFileList for every .big in the Game folder and, depending on GameVersionFor, for
    ''' the heads archives and cards0.big. WorkingPath is ServicePath, the folder the FindFifaFile
    ''' methods read their .txt listings from. It returns True, or False after alert 24, which names
    ''' the archive being processed when the failure occurred.
    ''' </summary>
    Public Function GetFifaFilesList()

        Dim BigFSWorker As New FifaFSWorker

        Try

            Dim BigFilesList As New ArrayList
            ' Built inside the Try, so a failure here also ends in alert 24, at which point
            ' CurrentArchive is still empty.
            BigFilesList = i68Functions.CreateFolderFilesList(GamePath & "\Game", ".big")


            For Each CurrentArchive As String In BigFilesList

                BigFSWorker.ProgramPath = ResourcesPath
                ' A single worker is reused for all archives, so the heads and cards passes below
                ' must reassign FifaPath before printing.
                BigFSWorker.FifaPath = GamePath & "\game\"

                ' ProgramPath and WorkingPath set here stay in force for the later passes, which
                ' change only FifaPath and CurrentArchive.
                BigFSWorker.WorkingPath = ServicePath
                BigFSWorker.CurrentArchive = IO.Path.GetFileNameWithoutExtension(CurrentArchive)

                If IO.File.Exists(GamePath & "\game\" & BigFSWorker.CurrentArchive & ".big") Then
                    BigFSWorker.PrintFileList()
                End If

            Next

            ' Heads archives and cards0 are listed for every GameVersionFor except FifaManager12
            ' and the version 11 layout.
            If Not GameVersionFor = GameVersions.FifaManager12 And Not GameVersionFor = GameVersions.Fifa11 Then

                Dim HeadsBigFilesList As New ArrayList
                HeadsBigFilesList = i68Functions.CreateFolderFilesList(GamePath & "\Game\data\ui\imgassets\heads", ".big")

                For Each CurrentArchive As String In HeadsBigFilesList

                    ' The heads archives live in their own folder, so FifaPath points there and
                    ' CurrentArchive is the bare base name.
                    BigFSWorker.FifaPath = GamePath & "\Game\data\ui\imgassets\heads\"
                    BigFSWorker.CurrentArchive = IO.Path.GetFileNameWithoutExtension(CurrentArchive)

                    If IO.File.Exists(GamePath & "\Game\data\ui\imgassets\heads\" & BigFSWorker.CurrentArchive & ".big") Then
                        BigFSWorker.PrintFileList()
                    End If

                Next

                ' cards0 is handled apart from the loops, at one fixed folder, and only when that
                ' file exists.
                BigFSWorker.FifaPath = GamePath & "\Game\dlc\dlc_CardsDLL\dlc\"
                BigFSWorker.CurrentArchive = "cards0"
                If IO.File.Exists(GamePath & "\Game\dlc\dlc_CardsDLL\dlc\cards0.big") Then
                    BigFSWorker.PrintFileList()
                End If
            End If

        Catch ex As Exception

            ' CurrentArchive still holds the archive in progress, so the alert names it, for
            ' example "'data3.big'".
            ShowAlertMessage(24, "'" & BigFSWorker.CurrentArchive & ".big'")

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Fills Players from the players table, keeping rows that pass QueryFilter, the optional team
    ''' link and the optional nationality. Names are resolved only when WithFullNames is set.
    ''' Returns True when at least one player was added, and False when none was added or an
    ''' exception occurred.
    ''' </summary>
    Public Function GetPlayersSelection(QueryFilter As String, CountryFilter As String, TeamFilter As Integer, WithFullNames As Boolean) As Boolean

        Dim oPlayer As FifaPlayer

        Try
            Dim FilteredPlayers As New DataView(Database.Tables(TableNames.Players))
            ' RowFilter takes DataView expression syntax; an empty string applies no filter.
            FilteredPlayers.RowFilter = QueryFilter
            FilteredPlayers.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBLinksTable As New DataView(Database.Tables(TableNames.PlayerLinks))

            ' The team number is quoted, so 241 gives "teamid = '241'", and DataView converts the
            ' literal to the column's type. A TeamFilter of -1 leaves all links visible.
            If TeamFilter <> -1 Then DBLinksTable.RowFilter = "teamid = '" & TeamFilter & "'"

            ' Find searches on the sort key, so sorting by playerid lets Find below locate a
            ' player's link row, returning its index or -1.
            DBLinksTable.Sort = "playerid"
            DBLinksTable.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBNamesTable As New DataView(Database.Tables(TableNames.PlayerNames))
            DBNamesTable.Sort = "nameid"
            DBNamesTable.RowStateFilter = DataViewRowState.CurrentRows

            Dim idPlayer As Integer

            Players.Clear()

            For Each DBPlayer As DataRowView In FilteredPlayers

                oPlayer = New FifaPlayer
                oPlayer.ID = DBPlayer(FieldNames.Players_PlayerID)

                ' Resetting to 0 keeps a previous player's -1 from leaking into this test when no
                ' team filter is active.
                idPlayer = 0
                If TeamFilter <> -1 Then idPlayer = DBLinksTable.Find(DBPlayer(FieldNames.Players_PlayerID))

                If TeamFilter = -1 Or idPlayer >= 0 Then

                    ' CountryFilter is a String compared with numbers, so Visual Basic converts it
                    ' numerically: "-1" disables the country test, and text that is not a number
                    ' raises an exception that ends the method with False.
                    If CountryFilter = -1 Or CountryFilter = DBPlayer(FieldNames.Players_Nationality) Then

                        If WithFullNames Then

                            Dim idName As Integer

                            ' The last name is written first and the first name is appended after
                            ' a space, so last "B" and first "A" give "B A". With no last name and
                            ' first name "A", the result is " A".
                            idName = DBNamesTable.Find(DBPlayer(FieldNames.Players_LastNameID))
                            If idName >= 0 Then oPlayer.FullName = DBNamesTable(idName)(FieldNames.PlayerNames_Name)

                            Dim idName2 As Integer

                            idName2 = DBNamesTable.Find(DBPlayer(FieldNames.Players_FirstNameID))
                            If idName2 >= 0 Then oPlayer.FullName = oPlayer.FullName & " " & DBNamesTable(idName2)(FieldNames.PlayerNames_Name)

                        End If

                        Players.Add(oPlayer)

                    End If

                End If

            Next

        Catch ex As Exception

            Return False

        End Try

        ' Players is cleared at the start, so after a False result it holds either nothing or the
        ' players added before an exception.
        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Every worker receives this as ProgramPath, so it must be called before any archive method.
    ''' </summary>
    Public Sub GetResourcesPath()

        ResourcesPath = Application.StartupPath & "\PrgData"

    End Sub

    ''' <summary>
    ''' Handles only GameVersionOn Fifa12: it overwrites FifaFileName with a bundled template and
    ''' removes that file's entry from the data0 index. It returns False only when an exception
    ''' occurs; a failed removal shows alert 52 inside DeleteFileReference but still leaves this
    ''' result True.
    ''' </summary>
    Public Function InstallDBFile(FifaFileName As String) As Boolean

        Dim FifaFSWorker As New FifaFSWorker()
        Dim DBFileName As String

        Try

            Select Case GameVersionOn

                Case GameVersions.Fifa12

                    ' The template is read from i68FifaForm.Manager's ResourcesPath, not this
                    ' instance's, and is named "fifa12db" plus the target's extension; a target
                    ' "x.db" copies "fifa12db.db". The third argument allows overwriting.
                    IO.File.Copy(i68FifaForm.Manager.ResourcesPath & "\fifa12db" & IO.Path.GetExtension(FifaFileName), FifaFileName, True)

                    ' Strips the GamePath\Game\ prefix by length: with GamePath "C:\G",
                    ' "C:\G\Game\data\db\x.db" gives "data\db\x.db". FifaFileName must start with
                    ' that prefix; a shorter name makes the length negative, Right throws, and the
                    ' method returns False.
                    DBFileName = Right(FifaFileName, (Len(FifaFileName) - Len(GamePath & "\Game\")))

                    ' Archive 0 is data0.big; DeleteFileReference turns the backslashes into
                    ' forward slashes before the lookup.
                    DeleteFileReference(0, DBFileName)

                Case Else

                    ' Other versions copy nothing and still return True.
                    Debugger.Break()
            End Select

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Adds 2 raised to the kit value in column 1 to KitsCollection of each team whose ID equals
    ''' column 22, so a team's kits form a bit set. For example, kits with values 0, 1 and 3 add 1 +
    ''' 2 + 8 = 11. Teams must already be loaded, and KitsCollection is not reset, so a second call
    ''' adds the same amounts again. Returns True whenever Teams is non-empty, even if no kit
    ''' matched.
    ''' </summary>
    Public Function LoadKitCollectionfromDBTable() As Boolean

        Dim DBKitsTable As DataRowCollection
        Dim Team As FifaTeam

        Try

            ' Reads the kit table through TableNames11.TeamKits, position 19.
            DBKitsTable = Database.Tables(TableNames11.TeamKits).Rows

            For Each Row As DataRow In DBKitsTable
                For Each Team In Teams
                    ' Every kit row is compared with every team, so the cost is kits times teams.
                    ' A team ID that appears in no kit row leaves that team's value untouched.
                    If Team.ID = Row(22) Then

                        ' Two rows with the same value for one team add the same power twice,
                        ' which carries into the next bit: 2 + 2 = 4.
                        Team.KitsCollection += 2 ^ (Row(1))

                    End If
                Next
            Next

        Catch ex As Exception

            Return False

        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same bit-set accumulation as LoadKitCollectionfromDBTable, but the rows come from
    ''' Teamkits.txt in Path, read as a Unicode table. The team ID is again read from column 22 and
    ''' the kit value from column 1.
    ''' </summary>
    Public Function LoadKitCollectionfromEAExportedTable(Path As String) As Boolean

        Dim teamkitsfile As TXTFile
        Dim DBKitsTable As DataRowCollection
        Dim Team As FifaTeam

        Try

            teamkitsfile = New TXTFile

            ' TXTFile loads Path plus FileName into its Table; any load error lands in the Catch
            ' and returns False.
            teamkitsfile.Path = Path
            teamkitsfile.FileName = "Teamkits.txt"
            teamkitsfile.EncodingSet = "unicode"
            teamkitsfile.LoadTable()

            DBKitsTable = teamkitsfile.Table.Rows

            For Each Row As DataRow In DBKitsTable
                For Each Team In Teams
                    If Team.ID = Row(22) Then

                        Team.KitsCollection += 2 ^ (Row(1))

                    End If
                Next
            Next

        Catch ex As Exception

            Return False

        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Refills the caller's KitList, cleared first, with one FifaKit per row of
    ''' TableNames11.TeamKits, reading columns by the FieldNames ordinals. The caller owns the list;
    ''' after an exception it keeps the kits added so far. Returns True only when the list is
    ''' non-empty.
    ''' </summary>
    Public Function LoadKitListfromDBTable(KitList As List(Of FifaKit)) As Boolean

        Dim DBKitsTable As DataRowCollection
        Dim oKit As FifaKit

        Try

            DBKitsTable = Database.Tables(TableNames11.TeamKits).Rows
            KitList.Clear()

            For Each Row As DataRow In DBKitsTable

                oKit = New FifaKit
                ' Each assignment takes a column value as Object; a DBNull in any of these columns
                ' makes the conversion throw, which ends the load with False.
                oKit.ID = Row(FieldNames.TeamKits_ID)
                oKit.TeamID = Row(FieldNames.TeamKits_TeamID)
                oKit.TypeID = Row(FieldNames.TeamKits_TypeID)
                oKit.CollarType = Row(FieldNames.TeamKits_CollarType)

                KitList.Add(oKit)

            Next

        Catch ex As Exception

            Return False

        End Try

        If KitList.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Loads every current player with no filter. Names are resolved only when WithFullNames is set;
    ''' otherwise FullName stays unset.
    ''' </summary>
    Public Function LoadPlayerListfromDBTable(WithFullNames As Boolean) As Boolean

        Dim oPlayer As FifaPlayer

        Try
            Dim AllPlayers As New DataView(Database.Tables(TableNames.Players))
            ' CurrentRows hides rows deleted since the last AcceptChanges, so pending deletions
            ' already disappear from the list before they are saved.
            AllPlayers.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBNamesTable As New DataView(Database.Tables(TableNames.PlayerNames))
            ' Sorting the names view by nameid lets Find look up a name ID in the player row,
            ' returning -1 when that ID has no name.
            DBNamesTable.Sort = "nameid"
            DBNamesTable.RowStateFilter = DataViewRowState.CurrentRows

            Players.Clear()

            For Each DBPlayer As DataRowView In AllPlayers

                oPlayer = New FifaPlayer
                oPlayer.ID = DBPlayer(FieldNames.Players_PlayerID)

                If WithFullNames Then

                    Dim idName As Integer

                    idName = DBNamesTable.Find(DBPlayer(FieldNames.Players_LastNameID))
                    If idName >= 0 Then oPlayer.FullName = DBNamesTable(idName)(FieldNames.PlayerNames_Name)

                    Dim idName2 As Integer

                    idName2 = DBNamesTable.Find(DBPlayer(FieldNames.Players_FirstNameID))
                    ' A first name is appended after a space even when no last name was found, so
                    ' FullName can begin with a space.
                    If idName2 >= 0 Then oPlayer.FullName = oPlayer.FullName & " " & DBNamesTable(idName2)(FieldNames.PlayerNames_Name)
                End If

                Players.Add(oPlayer)

            Next

        Catch ex As Exception

            Return False

        End Try

        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Copies each row of the names table into PlayersNames as an ID and text pair. It reads the
    ''' raw Rows collection, so a row deleted since the last AcceptChanges is still visited; reading
    ''' its fields throws, and the method returns False.
    ''' </summary>
    Public Function LoadPlayerNamesListfromDBTable() As Boolean

        Dim DBNamesTable As DataRowCollection
        Dim oPlayerName As FifaName

        Try

            DBNamesTable = Database.Tables(TableNames.PlayerNames).Rows

            ' Prints the column names to the debug output; Debug.Print runs only in debug builds.
            For i As Integer = 0 To Database.Tables(TableNames.PlayerNames).Columns.Count - 1
                Debug.Print(Database.Tables(TableNames.PlayerNames).Columns(i).ColumnName)
            Next
            PlayersNames.Clear()

            For Each Row As DataRow In DBNamesTable

                oPlayerName = New FifaName
                oPlayerName.ID = Row(FieldNames.PlayerNames_NameID)
                oPlayerName.Name = Row(FieldNames.PlayerNames_Name)
                PlayersNames.Add(oPlayerName)

            Next

        Catch ex As Exception

            ' PlayersNames was cleared before the copy, so after an exception it holds the names
            ' copied so far.
            Return False

        End Try

        If PlayersNames.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Overlays data from the first sheet of an Excel file onto the teams already in Teams. For
    ''' each team it takes the first matching row, by fifaid when the row has one, and otherwise by
    ''' short name and nation. It returns True even when no team matched, and False on an exception,
    ''' leaving earlier updates in place.
    ''' </summary>
    Public Function LoadTeamsExtraDatafromi68ExcelFile(Path As String, FileName As String) As Boolean

        Dim XLSXDatabase As XLSXFile
        Dim XLSXFilteredTable As DataView

        Try

            XLSXDatabase = New XLSXFile

            XLSXDatabase.Path = Path
            XLSXDatabase.FileName = FileName

            XLSXDatabase.Load()

            ' Only Tables(0), the first sheet, is read; the columns are addressed by header name,
            ' so the sheet must have the fifaid, i68name, fullname, shortname, nationid, i68id,
            ' city and haslogo headings.
            XLSXFilteredTable = New DataView(XLSXDatabase.DataSet.Tables(0))

            ' The loops run over every team and every row, so the cost is teams times rows.
            For Each Team As FifaTeam In Teams

                For Each Row As DataRowView In XLSXFilteredTable

                    ' A row that has a fifaid is tested only by ID; the name fallback in the Else
                    ' branch applies only to rows with an empty fifaid.
                    If Not IsDBNull(Row("fifaid")) Then

                        ' The cell is compared with the ID converted to text, so a team with ID 5
                        ' matches a fifaid cell of 5.
                        If Row("fifaid") = CStr(Team.ID) Then

                            If Not IsDBNull(Row("i68name")) Then Team.MainName = Row("i68name")
                            If Not IsDBNull(Row("fullname")) Then Team.LongName = Row("fullname")
                            If Not IsDBNull(Row("shortname")) Then Team.ShortName = Row("shortname")
                            If Not IsDBNull(Row("nationid")) Then Team.CountryID = Row("nationid")
                            If Not IsDBNull(Row("i68id")) Then Team.i68ID = Row("i68id")
                            If Not IsDBNull(Row("city")) Then Team.City = Row("city")
                            ' A haslogo of 1 sets the flag, any other non-empty value clears it,
                            ' and an empty cell leaves it unchanged.
                            If Not IsDBNull(Row("haslogo")) Then
                                If Row("haslogo") = 1 Then
                                    Team.i68HasLogo = True
                                Else
                                    Team.i68HasLogo = False
                                End If
                            End If
                            ' Exit For stops at the first matching row, so a later row for the
                            ' same team is never applied.
                            Exit For

                        End If

                    Else

                        ' InStr is non-zero when the row's shortname occurs inside the team's
                        ' MainName: shortname "City" matches MainName "X City FC".
                        If Not IsDBNull(Row("shortname")) AndAlso InStr(Team.MainName, Row("shortname")) <> 0 Then
                            ' The name match alone is not enough; the row's nationid must also
                            ' equal the team's CountryID.
                            If Not IsDBNull(Row("nationid")) AndAlso Row("nationid") = Team.CountryID Then

                                If Not IsDBNull(Row("i68name")) Then Team.MainName = Row("i68name")
                                If Not IsDBNull(Row("fullname")) Then Team.LongName = Row("fullname")
                                If Not IsDBNull(Row("shortname")) Then Team.ShortName = Row("shortname")
                                If Not IsDBNull(Row("nationid")) Then Team.CountryID = Row("nationid")
                                If Not IsDBNull(Row("i68id")) Then Team.i68ID = Row("i68id")
                                If Not IsDBNull(Row("city")) Then Team.City = Row("city")
                                If Not IsDBNull(Row("haslogo")) Then
                                    If Row("haslogo") = 1 Then
                                        Team.i68HasLogo = True
                                    Else
                                        Team.i68HasLogo = False
                                    End If
                                End If
                                Exit For
                            End If
                        End If
                    End If

                Next

            Next

        Catch ex As Exception

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Fills Teams from the teams table sorted by name, setting MainName, FifaName and ShortName
    ''' all to the table's team name. When Withi68Data is set and ServicePath\i68Teams.xlsx exists,
    ''' that file's data is then laid over them. Returns True when at least one team was loaded.
    ''' </summary>
    Public Function LoadTeamListfromDBTable(Withi68Data As Boolean) As Boolean

        Dim oTeam As FifaTeam

        Try

            Dim AllTeams As New DataView(Database.Tables(TableNames.Teams))
            ' The sort names the column "teamname", so the table must have a column with that
            ' name, unlike the loops below, which use ordinals.
            AllTeams.Sort = "teamname ASC"
            AllTeams.RowStateFilter = DataViewRowState.CurrentRows


            Teams.Clear()

            For Each Team As DataRowView In AllTeams

                oTeam = New FifaTeam
                oTeam.ID = Team(FieldNames.Teams_TeamID)
                ' All three name fields start from the same value; only the Excel overlay can give
                ' them different values.
                oTeam.MainName = Team(FieldNames.Teams_TeamName)
                oTeam.FifaName = Team(FieldNames.Teams_TeamName)
                oTeam.ShortName = Team(FieldNames.Teams_TeamName)

                Teams.Add(oTeam)

            Next

            ' The overlay's Boolean result is not checked, so a failing Excel load leaves the
            ' database names in place and this method still reports success.
            If Withi68Data Then
                If IO.File.Exists(ServicePath & "\i68Teams.xlsx") Then
                    LoadTeamsExtraDatafromi68ExcelFile(ServicePath, "i68Teams.xlsx")
                End If

            End If

        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds Teams from three Unicode text exports in Path: teams.txt filtered by QueryFilter and
    ''' sorted by name, with each team's country looked up in team_country.txt. Teams failing
    ''' CountryFilter are left out. Returns True when at least one team remains, and False on an
    ''' exception or an empty result.
    ''' </summary>
    Public Function LoadTeamListfromEAExportedTable(Path As String, QueryFilter As String, CountryFilter As String) As Boolean

        Dim oTeam As FifaTeam
        Dim nations As TXTFile
        Dim teamcountry As TXTFile
        Dim teamsfile As TXTFile


        Try

            teamsfile = New TXTFile

            teamsfile.Path = Path
            teamsfile.FileName = "teams.txt"
            teamsfile.EncodingSet = "unicode"
            ' Each LoadTable reads its file at once, so a missing file among the three throws and
            ' ends in False before any team is built.
            teamsfile.LoadTable()

            teamcountry = New TXTFile

            teamcountry.Path = Path
            teamcountry.FileName = "team_country.txt"
            teamcountry.EncodingSet = "unicode"
            teamcountry.LoadTable()

            nations = New TXTFile

            nations.Path = Path
            nations.FileName = "nations.txt"
            nations.EncodingSet = "unicode"
            nations.LoadTable()

            ' A plain DataView over the exported table; RowFilter uses DataView expression syntax,
            ' and an empty QueryFilter keeps every row.
            Dim AllTeams As New DataView(teamsfile.Table)
            AllTeams.RowFilter = QueryFilter
            AllTeams.Sort = "teamname ASC"
            AllTeams.RowStateFilter = DataViewRowState.CurrentRows


            Teams.Clear()

            For Each Team As DataRowView In AllTeams

                oTeam = New FifaTeam
                oTeam.ID = Team(FieldNames.Teams_TeamID)
                ' The text export is read one column before the database ordinal: Teams_TeamName
                ' is 10, so column 9 is read.
                oTeam.MainName = Team(FieldNames.Teams_TeamName - 1)
                oTeam.FifaName = Team(FieldNames.Teams_TeamName - 1)
                oTeam.ShortName = Team(FieldNames.Teams_TeamName - 1)
                ' The team's country comes from team_country; a team not listed there keeps 0.
                Dim Country() As DataRow = teamcountry.Table.Select("teamid='" & oTeam.ID & "'")
                If Country.Length > 0 Then oTeam.CountryID = Country(0)(1)

                ' Same String-against-number rule as in GetPlayersSelection: "-1" keeps every
                ' team, otherwise the team's looked-up CountryID must be equal.
                If CountryFilter = -1 Or CountryFilter = oTeam.CountryID Then Teams.Add(oTeam)

            Next

        Catch ex As Exception

            Return False

        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds Teams from the first table of an Access file, filtered by QueryFilter and sorted by
    ''' shortname, mapping columns by name onto FifaTeam. An empty cell leaves the FifaTeam default
    ''' for that field. Returns True when at least one team was read.
    ''' </summary>
    Public Function LoadTeamListfromi68AccessFile(Path As String, FileName As String, QueryFilter As String) As Boolean

        Dim AccessDatabase As ACCDBFile
        Dim oTeam As FifaTeam
        Dim AccessFilteredTable As DataView

        Try

            AccessDatabase = New ACCDBFile

            AccessDatabase.Path = Path
            AccessDatabase.FileName = FileName

            AccessDatabase.Load()

            ' Only Tables(0) of the loaded database is used.
            AccessFilteredTable = New DataView(AccessDatabase.Dataset.Tables(0))
            AccessFilteredTable.RowFilter = QueryFilter
            AccessFilteredTable.Sort = "shortname ASC"
            AccessFilteredTable.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()

            For Each Team As DataRowView In AccessFilteredTable

                oTeam = New FifaTeam

                ' Each field is guarded separately, so a row with only fifaid and shortname still
                ' produces a team.
                If Not IsDBNull(Team("i68id")) Then oTeam.i68ID = Team("i68id")
                If Not IsDBNull(Team("i68name")) Then oTeam.MainName = Team("i68name")
                If Not IsDBNull(Team("fullname")) Then oTeam.LongName = Team("fullname")
                If Not IsDBNull(Team("shortname")) Then oTeam.ShortName = Team("shortname")
                If Not IsDBNull(Team("city")) Then oTeam.City = Team("city")
                If Not IsDBNull(Team("fifaid")) Then oTeam.ID = Team("fifaid")
                If Not IsDBNull(Team("nationid")) Then oTeam.CountryID = Team("nationid")
                ' Here a haslogo of 1 only sets the flag to True; any other value leaves the
                ' FifaTeam default, unlike the Excel loader, which sets it to False explicitly.
                If Not IsDBNull(Team("haslogo")) Then
                    If Team("haslogo") = 1 Then
                        oTeam.i68HasLogo = True
                    End If
                End If

                Teams.Add(oTeam)

            Next

        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same mapping as the Access loader, but from the first sheet of an xlsx file. Returns True
    ''' when at least one team was read.
    ''' </summary>
    Public Function LoadTeamListfromi68ExcelFile(Path As String, FileName As String, QueryFilter As String) As Boolean

        Dim XLSXDatabase As XLSXFile
        Dim oTeam As FifaTeam
        Dim XLSXFilteredTable As DataView

        Try

            XLSXDatabase = New XLSXFile

            XLSXDatabase.Path = Path
            XLSXDatabase.FileName = FileName

            XLSXDatabase.Load()

            XLSXFilteredTable = New DataView(XLSXDatabase.DataSet.Tables(0))
            XLSXFilteredTable.RowFilter = QueryFilter
            XLSXFilteredTable.Sort = "shortname ASC"
            XLSXFilteredTable.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()

            For Each Team As DataRowView In XLSXFilteredTable

                oTeam = New FifaTeam

                If Not IsDBNull(Team("i68id")) Then oTeam.i68ID = Team("i68id")
                If Not IsDBNull(Team("i68name")) Then oTeam.MainName = Team("i68name")
                If Not IsDBNull(Team("fullname")) Then oTeam.LongName = Team("fullname")
                If Not IsDBNull(Team("shortname")) Then oTeam.ShortName = Team("shortname")
                If Not IsDBNull(Team("city")) Then oTeam.City = Team("city")
                If Not IsDBNull(Team("fifaid")) Then oTeam.ID = Team("fifaid")
                If Not IsDBNull(Team("nationid")) Then oTeam.CountryID = Team("nationid")
                ' A haslogo of 1 gives True, any other non-empty value gives False, and an empty
                ' cell keeps the default.
                If Not IsDBNull(Team("haslogo")) Then
                    If Team("haslogo") = 1 Then
                        oTeam.i68HasLogo = True
                    Else
                        oTeam.i68HasLogo = False
                    End If
                End If

                Teams.Add(oTeam)

            Next

        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same mapping for a Unicode text table, where cells are strings: an empty string means "no
    ''' value", and the columns must carry the i68id, i68name, fullname, shortname, city, fifaid,
    ''' nationid and haslogo headings.
    ''' </summary>
    Public Function LoadTeamListfromi68UnicodeTable(Path As String, FileName As String, QueryFilter As String) As Boolean

        Dim unifile As TXTFile
        Dim oTeam As FifaTeam
        Dim i68teamsview As DataView

        Try

            unifile = New TXTFile

            unifile.Path = Path
            unifile.FileName = FileName
            unifile.EncodingSet = "unicode"
            unifile.LoadTable()

            i68teamsview = New DataView(unifile.Table)

            i68teamsview.RowFilter = QueryFilter
            i68teamsview.Sort = "shortname ASC"
            i68teamsview.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()

            For Each Team As DataRowView In i68teamsview

                oTeam = New FifaTeam

                ' Cells are compared as text, so a cell holding only spaces still counts as
                ' present and is assigned.
                If Team("i68id") <> "" Then oTeam.i68ID = Team("i68id")
                If Team("i68name") <> "" Then oTeam.MainName = Team("i68name")
                If Team("fullname") <> "" Then oTeam.LongName = Team("fullname")
                If Team("shortname") <> "" Then oTeam.ShortName = Team("shortname")
                If Team("city") <> "" Then oTeam.City = Team("city")
                If Team("fifaid") <> "" Then oTeam.ID = Team("fifaid")
                If Team("nationid") <> "" Then oTeam.CountryID = Team("nationid")
                ' Only the exact text "1" sets the logo flag; "true" or " 1" leave the default.
                If Team("haslogo") = "1" Then oTeam.i68HasLogo = True

                Teams.Add(oTeam)

            Next

        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Converts DatabaseFileName, with DatabaseXMLFileName, into the shared Database through
    ''' FifaLibrary.DbFile. It returns True on success, and False after alert 72 when the conversion
    ''' returns Nothing or throws.
    ''' </summary>
    Public Function OpenDatabase()

        Try

            ' Database file access
            Dim fifa As New FifaLibrary.DbFile(DatabaseFileName, DatabaseXMLFileName)

            ' The shared Database is assigned before the check, so a Nothing result replaces any
            ' DataSet already open for all instances.
            Database = fifa.ConvertToDataSet()

            ' DatabaseIsOpen is set only on this path; after a failure it keeps its earlier value.
            If Database IsNot Nothing Then


                DatabaseIsOpen = True

                Database.AcceptChanges() 'aggiornare il database con le modifiche subito dopo che i datasetvalues son stati riempiti!

            Else

                ' Code 72 is an Alert-style dialog with no InfoString.
                ShowAlertMessage(72, "")
                Return False

            End If

        Catch ex As Exception

            ShowAlertMessage(72, "")

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Opens a second database into a DataSet of its own, leaving the shared Database and
    ''' DatabaseIsOpen untouched. It returns Nothing after alert 72 on an exception, and also when
    ''' the conversion itself returns Nothing.
    ''' </summary>
    Public Function OpenDatabase(FullDBName As String, FullDB_XMLName As String) As DataSet

        ' This empty DataSet is replaced by the conversion result, so it is never what the caller
        ' receives.
        Dim workingdset As New Dataset

        Try
            ' Database file access
            Dim fifa As New FifaLibrary.DbFile(FullDBName, FullDB_XMLName)

            workingdset = fifa.ConvertToDataSet()

            ' AcceptChanges marks every loaded row Unchanged, so later RejectChanges or RowState
            ' checks measure edits from this point.
            If workingdset IsNot Nothing Then
                workingdset.AcceptChanges()
            Else
                ShowAlertMessage(72, "")
            End If

        Catch ex As Exception
            ShowAlertMessage(72, "")
            Return Nothing
        End Try

        Return workingdset

    End Function

    ''' <summary>
    ''' Prints each table's position and name, then each column's name and ordinal, which are the
    ''' numbers TableNames and FieldNames rely on. Debug.Print runs only in debug builds.
    ''' </summary>
    Public Sub ReadDBTablesFieldsNames()

        For i As Integer = 0 To Database.Tables.Count - 1
            Debug.Print(i.ToString & "-" & Database.Tables(i).TableName)
            For x As Integer = 0 To Database.Tables(i).Columns.Count - 1
                Debug.Print(Database.Tables(i).Columns(x).ColumnName & " - " & x.ToString)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Regenerates the .bh file of every .big directly in the Game folder whose name does not start
    ''' with "data": "patch.big" is processed and "data3.big" is skipped. The first exception stops
    ''' the loop and shows alert 52, leaving the remaining archives unprocessed.
    ''' </summary>
    Public Function RegenerateIndexesExtraFiles() As Boolean

        Dim FileList As ArrayList
        Dim RewriteBHWorker As FifaFSWorker

        Try

            RewriteBHWorker = New FifaFSWorker

            RewriteBHWorker.ProgramPath = ResourcesPath
            RewriteBHWorker.FifaPath = GamePath
            RewriteBHWorker.WorkingPath = GamePath & "\Game"

            'write for extra files
            FileList = New ArrayList
            ' The files come from the folder list, so File.Exists below only re-confirms each path
            ' just before regeneration.
            FileList = i68Functions.CreateFolderFilesList(GamePath & "\Game", ".big")

            For Each CurrentArchive As String In FileList
                RewriteBHWorker.CurrentArchive = IO.Path.GetFileNameWithoutExtension(CurrentArchive)
                If IO.File.Exists(CurrentArchive) Then
                    ' Left takes the first four characters of the file name only, not of the full
                    ' path.
                    If Not Left(IO.Path.GetFileName(CurrentArchive), 4) = "data" Then
                        RewriteBHWorker.GenerateBHFile()
                    End If
                End If
            Next

        Catch ex As Exception

            ShowAlertMessage(52, "")

            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Regenerates the .bh file of one numbered archive: BigFileID 2 processes "data2", checked as
    ''' GamePath\Game\data2.big. Returns True even when that archive is absent, and False after
    ''' alert 52 on an exception.
    ''' </summary>
    Public Function RegenerateIndexFile(BigFileID As Integer) As Boolean
        Dim RewriteBHWorker As FifaFSWorker

        Try

            RewriteBHWorker = New FifaFSWorker

            RewriteBHWorker.ProgramPath = ResourcesPath
            RewriteBHWorker.FifaPath = GamePath
            RewriteBHWorker.WorkingPath = GamePath & "\Game"

            ' CurrentArchive is extensionless; the existence check appends ".big".
            RewriteBHWorker.CurrentArchive = "data" & BigFileID.ToString

            If IO.File.Exists(GamePath & "\Game\" & RewriteBHWorker.CurrentArchive & ".big") Then
                RewriteBHWorker.GenerateBHFile()
            End If

        Catch ex As Exception

            ShowAlertMessage(52, "")

            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Regenerates the .bh file of an archive given by full path, so archives outside the Game
    ''' folder can be processed. "C:\G\Game\dlc\x\cards0.big" gives WorkingPath "C:\G\Game\dlc\x"
    ''' and CurrentArchive "cards0". Returns True even when the file is absent.
    ''' </summary>
    Public Function RegenerateIndexFile(FullFileName As String) As Boolean
        Dim RewriteBHWorker As FifaFSWorker

        Try

            RewriteBHWorker = New FifaFSWorker

            RewriteBHWorker.ProgramPath = ResourcesPath
            RewriteBHWorker.FifaPath = GamePath
            ' WorkingPath follows the archive's own folder here, unlike the numbered overload,
            ' which always uses GamePath\Game.
            RewriteBHWorker.WorkingPath = IO.Path.GetDirectoryName(FullFileName)

            RewriteBHWorker.CurrentArchive = IO.Path.GetFileNameWithoutExtension(FullFileName)

            If IO.File.Exists(FullFileName) Then
                RewriteBHWorker.GenerateBHFile()
            End If

        Catch ex As Exception

            ShowAlertMessage(52, "")

            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes the shared Database back to DatabaseFileName through FifaLibrary.DbFile. It does not
    ''' call AcceptChanges, so UndoDBChanges can still reject the saved edits in memory. Returns
    ''' True, or False after alert 73 when Database is Nothing or writing throws.
    ''' </summary>
    Public Function SaveDatabase()

        Try
            ' Database file access
            Dim fifa As New FifaLibrary.DbFile(DatabaseFileName, DatabaseXMLFileName)

            ' Database is Nothing when OpenDatabase never succeeded, and this case is reported the
            ' same way as a write failure.
            If Database IsNot Nothing Then
                fifa.ConvertFromDataSet(Database)

                ' DB saving ...
                fifa.SaveDb(DatabaseFileName)
            Else
                ShowAlertMessage(73, "")
                Return False

            End If

        Catch ex As Exception
            ShowAlertMessage(73, "")
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Writes a caller's DataSet, such as one from the OpenDatabase overload that takes paths, to
    ''' FullDBName, with the same alert 73 handling as the parameterless SaveDatabase.
    ''' </summary>
    Public Function SaveDatabase(dset As DataSet, FullDBName As String, FullDB_XMLName As String) As Boolean

        Try
            ' Database file access
            Dim fifa As New FifaLibrary.DbFile(FullDBName, FullDB_XMLName)

            If dset IsNot Nothing Then
                fifa.ConvertFromDataSet(dset)

                ' DB saving ...
                fifa.SaveDb(FullDBName)
            Else
                ShowAlertMessage(73, "")
                Return False

            End If

        Catch ex As Exception
            ShowAlertMessage(73, "")
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds Players from every current player row passing QueryFilter, always resolving names
    ''' as "Last First". The links view is built but plays no part in selection. Returns True when
    ''' at least one player matched.
    ''' </summary>
    Public Function SelectPlayers(QueryFilter As String) As Boolean

        Dim oPlayer As FifaPlayer

        Try

            Dim AllPlayers As New DataView(Database.Tables(TableNames.Players))
            AllPlayers.RowFilter = QueryFilter
            AllPlayers.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBLinksTable As New DataView(Database.Tables(TableNames.PlayerLinks))
            DBLinksTable.Sort = "playerid"
            DBLinksTable.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBNamesTable As New DataView(Database.Tables(TableNames.PlayerNames))
            DBNamesTable.Sort = "nameid"
            DBNamesTable.RowStateFilter = DataViewRowState.CurrentRows

            Players.Clear()

            For Each DBPlayer As DataRowView In AllPlayers

                oPlayer = New FifaPlayer
                oPlayer.ID = DBPlayer(FieldNames.Players_PlayerID)

                Dim idName As Integer

                idName = DBNamesTable.Find(DBPlayer(FieldNames.Players_LastNameID))
                If idName >= 0 Then oPlayer.FullName = DBNamesTable(idName)(FieldNames.PlayerNames_Name)

                Dim idName2 As Integer

                idName2 = DBNamesTable.Find(DBPlayer(FieldNames.Players_FirstNameID))
                If idName2 >= 0 Then oPlayer.FullName = oPlayer.FullName & " " & DBNamesTable(idName2)(FieldNames.PlayerNames_Name)

                Players.Add(oPlayer)

            Next

        Catch ex As Exception

            Return False

        End Try

        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Rebuilds Players from the current player rows whose nationality equals SelectedCountry.ID,
    ''' with names resolved. A Nothing SelectedCountry throws inside the loop and the method returns
    ''' False.
    ''' </summary>
    Public Function SelectPlayers(SelectedCountry As FifaCountry) As Boolean

        Dim oPlayer As FifaPlayer

        Try

            Dim AllPlayers As New DataView(Database.Tables(TableNames.Players))
            AllPlayers.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBLinksTable As New DataView(Database.Tables(TableNames.PlayerLinks))
            DBLinksTable.Sort = "playerid"
            DBLinksTable.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBNamesTable As New DataView(Database.Tables(TableNames.PlayerNames))
            DBNamesTable.Sort = "nameid"
            DBNamesTable.RowStateFilter = DataViewRowState.CurrentRows

            Players.Clear()

            For Each DBPlayer As DataRowView In AllPlayers

                oPlayer = New FifaPlayer
                oPlayer.ID = DBPlayer(FieldNames.Players_PlayerID)

                ' The row's nationality is compared with the country ID as a value, so a numeric
                ' column matches an integer ID directly.
                If SelectedCountry.ID = DBPlayer(FieldNames.Players_Nationality) Then

                    Dim idName As Integer

                    idName = DBNamesTable.Find(DBPlayer(FieldNames.Players_LastNameID))
                    If idName >= 0 Then oPlayer.FullName = DBNamesTable(idName)(FieldNames.PlayerNames_Name)

                    Dim idName2 As Integer

                    idName2 = DBNamesTable.Find(DBPlayer(FieldNames.Players_FirstNameID))
                    If idName2 >= 0 Then oPlayer.FullName = oPlayer.FullName & " " & DBNamesTable(idName2)(FieldNames.PlayerNames_Name)

                    Players.Add(oPlayer)

                End If

            Next

        Catch ex As Exception

            Return False

        End Try

        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Rebuilds Players with names resolved. When SelectedTeam.ID is above 0, only players who have
    ''' a link row for that team are kept; an ID of 0 or below keeps every player. A player linked
    ''' twice to the team is still added once, since the loop runs over players, not links.
    ''' </summary>
    Public Function SelectPlayers(SelectedTeam As FifaTeam) As Boolean

        Dim oPlayer As FifaPlayer

        Try

            Dim AllPlayers As New DataView(Database.Tables(TableNames.Players))
            AllPlayers.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBLinksTable As New DataView(Database.Tables(TableNames.PlayerLinks))

            ' With ID 5 the links view shows only rows with teamid '5', so Find below succeeds
            ' only for that team's players.
            If SelectedTeam.ID > 0 Then DBLinksTable.RowFilter = "teamid = '" & SelectedTeam.ID & "'"

            DBLinksTable.Sort = "playerid"
            DBLinksTable.RowStateFilter = DataViewRowState.CurrentRows

            Dim DBNamesTable As New DataView(Database.Tables(TableNames.PlayerNames))
            DBNamesTable.Sort = "nameid"
            DBNamesTable.RowStateFilter = DataViewRowState.CurrentRows

            Dim idPlayer As Integer

            Players.Clear()

            For Each DBPlayer As DataRowView In AllPlayers

                oPlayer = New FifaPlayer
                oPlayer.ID = DBPlayer(FieldNames.Players_PlayerID)

                idPlayer = 0
                ' Without a team, idPlayer stays 0 and the next test passes on the ID check alone.
                If SelectedTeam.ID > 0 Then idPlayer = DBLinksTable.Find(DBPlayer(FieldNames.Players_PlayerID))

                ' Or evaluates both sides, which is harmless here because idPlayer was already set
                ' above.
                If SelectedTeam.ID <= 0 Or idPlayer >= 0 Then

                    Dim idName As Integer

                    idName = DBNamesTable.Find(DBPlayer(FieldNames.Players_LastNameID))
                    If idName >= 0 Then oPlayer.FullName = DBNamesTable(idName)(FieldNames.PlayerNames_Name)

                    Dim idName2 As Integer

                    idName2 = DBNamesTable.Find(DBPlayer(FieldNames.Players_FirstNameID))
                    If idName2 >= 0 Then oPlayer.FullName = oPlayer.FullName & " " & DBNamesTable(idName2)(FieldNames.PlayerNames_Name)

                    Players.Add(oPlayer)

                End If

            Next

        Catch ex As Exception

            Return False

        End Try

        If Players.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same as LoadTeamListfromDBTable but with a RowFilter. The xlsx overlay runs only when
    ''' Withi68Data is set.
    ''' </summary>
    Public Function SelectTeams(QueryFilter As String, Withi68Data As Boolean) As Boolean

        Dim oTeam As FifaTeam

        Try

            Dim AllTeams As New DataView(Database.Tables(TableNames.Teams))
            ' An empty QueryFilter leaves every team in the view.
            AllTeams.RowFilter = QueryFilter
            AllTeams.Sort = "teamname ASC"
            AllTeams.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()

            For Each Team As DataRowView In AllTeams

                oTeam = New FifaTeam
                oTeam.ID = Team(FieldNames.Teams_TeamID)
                oTeam.MainName = Team(FieldNames.Teams_TeamName)
                oTeam.FifaName = Team(FieldNames.Teams_TeamName)
                oTeam.ShortName = Team(FieldNames.Teams_TeamName)

                Teams.Add(oTeam)

            Next

            ' As in LoadTeamListfromDBTable, the overlay's own result is not checked.
            If Withi68Data Then

                If IO.File.Exists(ServicePath & "\i68Teams.xlsx") Then
                    LoadTeamsExtraDatafromi68ExcelFile(ServicePath, "i68Teams.xlsx")
                End If

            End If

        Catch ex As Exception
            Return False
        End Try

        If Teams.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Loads every team, then, only when ServicePath\i68Teams.xlsx exists, lays that file's data
    ''' over the teams and keeps those whose CountryID equals SelectedCountry.ID. Without the file,
    ''' Teams holds every team unfiltered. Returns True even when the list ends up empty, and False
    ''' on an exception.
    ''' </summary>
    Public Function SelectTeams(SelectedCountry As FifaCountry) As Boolean

        Dim oTeam As FifaTeam

        Try

            Dim AllTeams As New DataView(Database.Tables(TableNames.Teams))
            AllTeams.Sort = "teamname ASC"
            AllTeams.RowStateFilter = DataViewRowState.CurrentRows

            Teams.Clear()

            For Each Team As DataRowView In AllTeams

                oTeam = New FifaTeam
                oTeam.ID = Team(FieldNames.Teams_TeamID)
                oTeam.MainName = Team(FieldNames.Teams_TeamName)
                oTeam.FifaName = Team(FieldNames.Teams_TeamName)

                Teams.Add(oTeam)

            Next

            ' The country filter needs CountryID, which the database rows here do not supply, so
            ' both filtering and overlay depend on this file.
            If IO.File.Exists(ServicePath & "\i68Teams.xlsx") Then

                LoadTeamsExtraDatafromi68ExcelFile(ServicePath, "i68Teams.xlsx")

                Dim ReducedTeamList As New List(Of FifaTeam)

                For Each Team As FifaTeam In Teams

                    ' A team that no Excel row matched keeps its default CountryID and is kept
                    ' only if that default equals the selected ID.
                    If SelectedCountry.ID = Team.CountryID Then
                        ReducedTeamList.Add(Team)
                    End If

                Next

                ' Teams now refers to a new list; earlier references still see the full list.
                Teams = ReducedTeamList

            End If

        Catch ex As Exception
            Return False
        End Try

        ' Unlike the other loaders, an empty result still returns True.
        Return True

    End Function

    ''' <summary>
    ''' Copies the architecture-specific builds of FreeImage and SlimDX, stored beside the
    ''' executable with ".32" or ".64" extensions, over the DLL names the process loads, overwriting
    ''' them. A DLL already loaded by the process is locked, so this must run before either library
    ''' is first used; otherwise the copy fails into alert 6. Returns True, and also for an
    ''' unmatched Architecture.
    ''' </summary>
    Public Function SetExternalLibraries(NeedFreeImage As Boolean, NeedSlimDX As Boolean)

        Dim CurrentLibrary As String = ""

        Try
            ' Only "32b" and "64b" match; the Select has no Case Else.
            Select Case Architecture

                Case "32b"

                    ' CurrentLibrary is set before each copy so that alert 6 names the library whose
                    ' copy failed.
                    CurrentLibrary = "FreeImage.dll, 32b"
                    If NeedFreeImage Then IO.File.Copy(Application.StartupPath & "\FreeImage.32", Application.StartupPath & "\FreeImage.dll", True)

                    CurrentLibrary = "SlimDX.dll,  32b"
                    If NeedSlimDX Then IO.File.Copy(Application.StartupPath & "\SlimDX.32", Application.StartupPath & "\SlimDX.dll", True)

                Case "64b"

                    CurrentLibrary = "FreeImage.dll, 64b"
                    If NeedFreeImage Then IO.File.Copy(Application.StartupPath & "\FreeImage.64", Application.StartupPath & "\FreeImage.dll", True)

                    CurrentLibrary = "SlimDX.dll, 64b"
                    If NeedSlimDX Then IO.File.Copy(Application.StartupPath & "\SlimDX.64", Application.StartupPath & "\SlimDX.dll", True)

            End Select
        Catch ex As Exception
            ShowAlertMessage(6, CurrentLibrary)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Turns a numeric code into a dialog style, title and text, inserting InfoString where a
    ''' message names a file or item, then shows the dialog modally. The outer Select matches a
    ''' range and the inner one the exact code; for example, 55 matches 40 To 69 and then Case 55.
    ''' The result is the dialog's DialogResult, returned as Object.
    ''' </summary>
    Public Function ShowAlertMessage(ByVal MsgCode As Integer, ByVal InfoString As String)

        Dim ShowMessageForm As i68MsgBox
        Dim ShowMessageStyle As i68MsgBox.DialogStyle
        Dim DialogTitle As String = ""
        Dim DialogMessage As String = ""

        ' Codes between the ranges, such as 30 to 39 or 100 to 119, fall to the outer Case Else,
        ' as do codes within a range that have no inner case.
        Select Case MsgCode

            ' Codes 0 to 29 cover startup, operating system, library, exit and external-tool
            ' conditions.
            Case 0 To 29
                Select Case MsgCode
                    '' SYSTEM INFO AND ERRORS
                    Case 0
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = "Unsupported SO"
                        DialogMessage = "Your OS is not supported:"
                        DialogMessage = DialogMessage & vbCrLf & "application can't run."
                    Case 1
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "System is not fully supported"
                        DialogMessage = "Application can run under your system,"
                        DialogMessage = DialogMessage & vbCrLf & "but has not been tested and operations may fail."
                        DialogMessage = DialogMessage & vbCrLf & "Do you want to continue?"
                    Case 2
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = "EASport Fifa main files not found"
                        DialogMessage = "Any version of the game appears"
                        DialogMessage = DialogMessage & vbCrLf & "to be installed on this system:"
                        DialogMessage = DialogMessage & vbCrLf & "application can't run."
                    Case 3
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = "Unsupported Game Version"
                        DialogMessage = "Sorry, but this application supports only"
                        DialogMessage = DialogMessage & vbCrLf & InfoString & " NG game version (demo too)!"
                        DialogMessage = DialogMessage & vbCrLf & "Can't run."
                    Case 4
                        ShowMessageStyle = i68MsgBox.DialogStyle.Information
                        DialogTitle = "Fifa12 main files not found."
                        DialogMessage = "If the game is actually installed"
                        DialogMessage = DialogMessage & vbCrLf & "on this system, you have to search"
                        DialogMessage = DialogMessage & vbCrLf & "main folder manually!"
                    Case 5
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Exe file not found in the given path."
                        DialogMessage = "If the game is actually installed"
                        DialogMessage = DialogMessage & vbCrLf & "on this system, you have to search"
                        DialogMessage = DialogMessage & vbCrLf & "main folder again!"
                    ' SetExternalLibraries passes its CurrentLibrary text, so the title reads, for
                    ' example, "FreeImage.dll, 32b not found."
                    Case 6
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = InfoString & " not found."
                        DialogMessage = "Library is essential to run the program:"
                        DialogMessage = DialogMessage & vbCrLf & "your exe(/rar) seems to be corrupted."
                        DialogMessage = DialogMessage & vbCrLf & "If not, check for compatibility issues with other programs."
                    Case 10
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "Exit command received."
                        DialogMessage = "ESC or END key was pressed:"
                        DialogMessage = DialogMessage & vbCrLf & "do you really want to quit application?"
                    Case 11
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "Exit command received."
                        DialogMessage = "ESC or END key was pressed:"
                        DialogMessage = DialogMessage & vbCrLf & "do you really want to abort operation?"
                    Case 12
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "Error loading application."
                        DialogMessage = "Configuration file missing or corrupted:"
                        DialogMessage = DialogMessage & vbCrLf & "do you want to continue?"
                    Case 13
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Quit command received."
                        DialogMessage = "Job was not completed yet:"
                        DialogMessage = DialogMessage & vbCrLf & "do you really want to exit program?"
                    Case 14
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Quit command received."
                        DialogMessage = "Job was not completed yet:"
                        DialogMessage = DialogMessage & vbCrLf & "Can't exit program now."
                    Case 15
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error loading application."
                        DialogMessage = "Some necessary files missing or corrupted:"
                        DialogMessage = DialogMessage & vbCrLf & "can't continue."
                    Case 16
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error removing working path."
                        DialogMessage = "Working folder seems to be occuped "
                        DialogMessage = DialogMessage & vbCrLf & "by another task. Delete manually or"
                        DialogMessage = DialogMessage & vbCrLf & "close open windows before running. "
                    Case 18
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Unsaved data changes."
                        DialogMessage = "Exiting application now,"
                        DialogMessage = DialogMessage & vbCrLf & "you'll lose your work:"
                        DialogMessage = DialogMessage & vbCrLf & "do you want to save changes??"
                    Case 19
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Background operation detected."
                        DialogMessage = "You can't close application"
                        DialogMessage = DialogMessage & vbCrLf & "until the process is terminated!"
                    Case 20
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error installing Photoshop commands."
                        DialogMessage = "Required Photoshop user path not found"
                        DialogMessage = DialogMessage & vbCrLf & "or application fails copying commands."
                        DialogMessage = DialogMessage & vbCrLf & "Photoshop advanced graphics functionality"
                        DialogMessage = DialogMessage & vbCrLf & "will be disabled."
                    Case 21
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error installing Photoshop commands."
                        DialogMessage = "Required Photoshop actions file not found"
                        DialogMessage = DialogMessage & vbCrLf & "or application fails loading commands."
                        DialogMessage = DialogMessage & vbCrLf & "Photoshop advanced graphics functionality"
                        DialogMessage = DialogMessage & vbCrLf & "will be disabled."
                    Case 22
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error detected opening Photoshop."
                        DialogMessage = "Application can't found the required"
                        DialogMessage = DialogMessage & vbCrLf & "CS5 version installed on your system."
                        DialogMessage = DialogMessage & vbCrLf & InfoString & " can run loosing"
                        DialogMessage = DialogMessage & vbCrLf & "Photoshop advanced graphics functionality."
                    Case 23
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error detected in background process."
                        DialogMessage = "Required Photoshop action not found:"
                        DialogMessage = DialogMessage & vbCrLf & "open Adobe application manually and verify"
                        DialogMessage = DialogMessage & vbCrLf & "that command " & InfoString & " appears"
                        DialogMessage = DialogMessage & vbCrLf & "in the default set of your action panel."
                    ' GetFifaFilesList passes the quoted archive name, for example "'data3.big'",
                    ' which becomes part of the message text.
                    Case 24
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "EASport Fifa12 original file not found."
                        DialogMessage = "Error accessing " & InfoString & ":"
                        DialogMessage = DialogMessage & vbCrLf & "you must retrieve this missing file "
                        DialogMessage = DialogMessage & vbCrLf & "in order to run application!"
                    Case Else
                        '29 NEW AND WARNINGS 
                End Select

            Case 40 To 69
                Select Case MsgCode

                    '' ERRORS DETECTED SETUPING FILE OR FOLDERS
                    Case 40
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYNC
                        DialogTitle = "Backup directory already present."
                        DialogMessage = "Operation will overwrite all existing bakfiles:"
                        DialogMessage = DialogMessage & vbCrLf & "press NO button to skip, CANC to abort."
                        DialogMessage = DialogMessage & vbCrLf & "Continuing with the backup procedure?"
                    Case 41
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Restore command received."
                        DialogMessage = "Operation will overwrite your current DB file"
                        DialogMessage = DialogMessage & vbCrLf & "with the application backup copy."
                        DialogMessage = DialogMessage & vbCrLf & "Continuing with the restore procedure?"
                    Case 42
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Backup directory not found."
                        DialogMessage = "If you have already used application without skipping"
                        DialogMessage = DialogMessage & vbCrLf & "backup operations, check if you have not "
                        DialogMessage = DialogMessage & vbCrLf & "deleted or moved. Can't perform command."
                    Case 43
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error detected creating " & InfoString
                        DialogMessage = "Fifa main path appears to be read-only."
                        DialogMessage = DialogMessage & vbCrLf & "Check file's attributes and make all writable"
                        DialogMessage = DialogMessage & vbCrLf & "or application shall not apply any changes."
                    Case 44
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error detected creating " & InfoString
                        DialogMessage = "Your user/documents folder seems to be inaccessible."
                        DialogMessage = DialogMessage & vbCrLf & "Check options in your security/system software,"
                        DialogMessage = DialogMessage & vbCrLf & "can't run properly!"

                    '' REGENERATION PROCEDURE
                    Case 45
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Regeneration procedure requested."
                        DialogMessage = "Operation will rebuild all your BH files"
                        DialogMessage = DialogMessage & vbCrLf & "fixing game from patching errors and"
                        DialogMessage = DialogMessage & vbCrLf & "avoiding most of the crashes, continue?"
                    ' The three FindFifaFile methods raise this code with the searched file name,
                    ' which this message does not display.
                    Case 48
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error detected searching in your .big files"
                        DialogMessage = "Application can't find the requested file:"
                        DialogMessage = DialogMessage & vbCrLf & "you must restore correct data set, first."
                        DialogMessage = DialogMessage & vbCrLf & "Can't apply patch!"
                    Case 49
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error detected copying " & InfoString
                        DialogMessage = "Application was unable to complete work:"
                        DialogMessage = DialogMessage & vbCrLf & "could be an error occurred extracting files."
                        DialogMessage = DialogMessage & vbCrLf & "Try to restore correct .big files first."
                    Case 51
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error detected restoring " & InfoString & "."
                        DialogMessage = "If you have already run application"
                        DialogMessage = DialogMessage & vbCrLf & "without skipping backup operations, check"
                        DialogMessage = DialogMessage & vbCrLf & "if you have not deleted or moved this file."
                    ' Raised with an empty InfoString by DeleteFileReference and the index
                    ' regeneration methods.
                    Case 52
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error occured re-importing files."
                        DialogMessage = "Application was unable to complete work:"
                        DialogMessage = DialogMessage & vbCrLf & "If you experiment problems playing the game"
                        DialogMessage = DialogMessage & vbCrLf & "you must supply a correct .big files set."
                        DialogMessage = DialogMessage & vbCrLf & "After, retry to run restore procedure."
                    Case 53
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error importing " & InfoString & "."
                        DialogMessage = "Application was unable to complete work."
                        DialogMessage = DialogMessage & vbCrLf & "Run restore command, regenerate BH files"
                        DialogMessage = DialogMessage & vbCrLf & "and then try to execute program again."
                    Case 54
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error creating new .big file."
                        DialogMessage = "A problem occured during I/O operation:"
                        DialogMessage = DialogMessage & vbCrLf & "run restore command, regenerate BH files"
                        DialogMessage = DialogMessage & vbCrLf & "and then try to execute program again."
                    ' The extraction methods pass the extensionless archive name, so the title
                    ' becomes "Error accessing data0."
                    Case 55
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error accessing " & InfoString & "."
                        DialogMessage = "A problem occured during I/O operation:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic write-protection error."
                        DialogMessage = DialogMessage & vbCrLf & "Verify that the destination directory/file wasn't read only."
                    Case 56
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = "Write test failed."
                        DialogMessage = "Fifa main path appears to be read-only."
                        DialogMessage = DialogMessage & vbCrLf & "Check folder attributes and make all writable"
                        DialogMessage = DialogMessage & vbCrLf & "or application shall not apply any changes."
                    Case 57
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = "Write test failed."
                        DialogMessage = "Fifa data files appear to be read-only."
                        DialogMessage = DialogMessage & vbCrLf & "Check files attributes and make all writable"
                        DialogMessage = DialogMessage & vbCrLf & "or application shall not apply any changes."
                    Case 58
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error installing " & InfoString & "."
                        DialogMessage = "Application was unable to complete work."
                        DialogMessage = DialogMessage & vbCrLf & "First run regeneration procedure"
                        DialogMessage = DialogMessage & vbCrLf & "and then try to execute program again. "
                    Case 59
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error deleting reference from big file."
                        DialogMessage = "Application was unable to complete work."
                        DialogMessage = DialogMessage & vbCrLf & "First run regeneration procedure"
                        DialogMessage = DialogMessage & vbCrLf & "and then try to execute program again. "
                    Case 60
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error deleting references from data0.bh."
                        DialogMessage = "Application was unable to complete operation."
                        DialogMessage = DialogMessage & vbCrLf & "Files .lua and .ini stored directly in folders"
                        DialogMessage = DialogMessage & vbCrLf & "will be ignored by the game system."
                    Case 61
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "FIFAFS error deleting file reference."
                        DialogMessage = "Application was unable to complete operation:"
                        DialogMessage = DialogMessage & vbCrLf & "error occurred writing " & InfoString & " .bh"
                    Case Else
                        '29 NEW AND WARNINGS 
                End Select

            Case 70 To 89
                Select Case MsgCode

                    '' WARNING DB ERRORS
                    Case 70
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "Unsaved data changes detected."
                        DialogMessage = "You need to update database before exit"
                        DialogMessage = DialogMessage & vbCrLf & "in order to see your work in game."
                        DialogMessage = DialogMessage & vbCrLf & "Quit the application anyway?"
                    Case 71
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error detected loading database"
                        DialogMessage = "Application can't find the required files"
                        DialogMessage = DialogMessage & vbCrLf & "into or out of the data archives."
                        DialogMessage = DialogMessage & vbCrLf & "Can't apply changes to your db."
                    ' Both OpenDatabase overloads use this code for a failed load.
                    Case 72
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error loading database."
                        DialogMessage = "An unmanaged error occured:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic file access error."
                        DialogMessage = DialogMessage & vbCrLf & "Can't apply changes to your db."
                    ' Both SaveDatabase overloads use this code for a failed save, including the
                    ' case of no open database.
                    Case 73
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error saving database."
                        DialogMessage = "An unmanaged error occured:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic file access error."
                        DialogMessage = DialogMessage & vbCrLf & "Verify and retry, changes was unsaved."
                    Case 74
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error loading database."
                        DialogMessage = "The file you tried to open"
                        DialogMessage = DialogMessage & vbCrLf & "seems to be corrupted or incompatible."
                        DialogMessage = DialogMessage & vbCrLf & "Can't perform operation."
                    Case 75
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error saving database."
                        DialogMessage = "An unmanaged error occured:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic violation of data integrity."
                        DialogMessage = DialogMessage & vbCrLf & "Verify your changes and retry, data was unsaved."
                    Case 76
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error saving database."
                        DialogMessage = "A problem occured during operation:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic output error."
                        DialogMessage = DialogMessage & vbCrLf & "Verify that files wasn't read only or still open."

                    '' WARNING OPERATING ON KITS
                    Case 77
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error detected creating " & InfoString
                        DialogMessage = "Your game folder seems to be inaccessible."
                        DialogMessage = DialogMessage & vbCrLf & "Check options in your security/system software,"
                        DialogMessage = DialogMessage & vbCrLf & "can't create database folder!"
                    Case 78
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Database backup copy already found."
                        DialogMessage = "Press the 'yes' button if you want"
                        DialogMessage = DialogMessage & vbCrLf & "to overwrite your current file,"
                        DialogMessage = DialogMessage & vbCrLf & "'no' to skip the backup procedure."
                    Case 79
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error extracting " & InfoString
                        DialogMessage = "Can't find the db in your data0.big: it may have"
                        DialogMessage = DialogMessage & vbCrLf & "been already deleted. Program can run but"
                        DialogMessage = DialogMessage & vbCrLf & "the game will crash! You have to restore EA"
                        DialogMessage = DialogMessage & vbCrLf & "data0.big or put db files in the appropriate folder."

                    '' USED FOR THE FIRST CREATION AND INITIALIZATION OF DB
                    Case 81
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error occurred loading database"
                        DialogMessage = "Application can't find the required files"
                        DialogMessage = DialogMessage & vbCrLf & "into or out of the data archives."
                        DialogMessage = DialogMessage & vbCrLf & "Verify and try again."

                    Case 82
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error detected loading database."
                        DialogMessage = "An unmanaged error occured:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic file access error."
                        DialogMessage = DialogMessage & vbCrLf & "Application can't run."
                    Case 83
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error extracting " & InfoString
                        DialogMessage = "Can't find the db in your data0.big: it may have"
                        DialogMessage = DialogMessage & vbCrLf & "been already deleted. Program can't run"
                        DialogMessage = DialogMessage & vbCrLf & "and the game will crash! You have to restore EA"
                        DialogMessage = DialogMessage & vbCrLf & "data0.big or put db files in the appropriate folder."
                    Case Else
                        '29 NEW AND WARNINGS 
                End Select


            Case 90 To 99
                Select Case MsgCode
                    ''liberi
                    Case 90
                        ShowMessageStyle = i68MsgBox.DialogStyle.Information
                        DialogTitle = "Rusty's error..."
                        DialogMessage = "If you chose a ZERO spread..."
                        DialogMessage = DialogMessage & vbCrLf & "what ever we do?"
                        DialogMessage = DialogMessage & vbCrLf & "Change the spread and try again!"
                    Case Else

                End Select


            Case 120 To 139
                Select Case MsgCode
                    Case 120
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error reading " & InfoString & "."
                        DialogMessage = "The file you tried to open seems to be"
                        DialogMessage = DialogMessage & vbCrLf & "corrupted or occuped by another process."
                        DialogMessage = DialogMessage & vbCrLf & "Can't perform operation."
                    Case 121
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error loading " & InfoString & "."
                        DialogMessage = "The file you tried to open is not a Fifa12"
                        DialogMessage = DialogMessage & vbCrLf & "kit file or has a wrong size."
                        DialogMessage = DialogMessage & vbCrLf & "Can't perform operation."
                    Case 122
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Can't remove original Kits from the db!"
                        DialogMessage = "Press the 'yes' button to delete the RX3 file."
                        DialogMessage = DialogMessage & vbCrLf & "You need to run the regeneration procedure"
                        DialogMessage = DialogMessage & vbCrLf & "to ensure the game working properly."
                    Case 123
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "The kit has been removed from the db!"
                        DialogMessage = "Press the 'yes' button to delete the RX3 file,"
                        DialogMessage = DialogMessage & vbCrLf & "'no' to leave it in the proper folder."
                    Case 124
                        ShowMessageStyle = i68MsgBox.DialogStyle.Information
                        DialogTitle = "Note."
                        DialogMessage = "This option simply allow you to save image"
                        DialogMessage = DialogMessage & vbCrLf & "as RX3 file. You can import kit"
                        DialogMessage = DialogMessage & vbCrLf & "to the game pressing the Patch Button."
                    Case 125
                        ShowMessageStyle = i68MsgBox.DialogStyle.Information
                        DialogTitle = InfoString & " not found."
                        DialogMessage = "Application was unable to locate the file."
                        DialogMessage = DialogMessage & vbCrLf & "You have to correct error to prevent"
                        DialogMessage = DialogMessage & vbCrLf & "the game showing 'lost textures'."
                    Case 126
                        ShowMessageStyle = i68MsgBox.DialogStyle.Information
                        DialogTitle = InfoString & " not found."
                        DialogMessage = "Application was unable to locate the file."
                        DialogMessage = DialogMessage & vbCrLf & "Remember to load graphics to prevent"
                        DialogMessage = DialogMessage & vbCrLf & "the game showing 'lost textures'."
                    Case 128
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error saving " & InfoString & "."
                        DialogMessage = "The file you tried to update seems to be"
                        DialogMessage = DialogMessage & vbCrLf & "corrupted or occuped by another process."
                        DialogMessage = DialogMessage & vbCrLf & "Can't perform operation."
                    Case 129
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "No graphic loaded."
                        DialogMessage = "Can't save nothing!"
                    Case 130
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "Unsaved graphics changes detected."
                        DialogMessage = "You need to patch the file before exit"
                        DialogMessage = DialogMessage & vbCrLf & "in order to see your work in game."
                        DialogMessage = DialogMessage & vbCrLf & "Quit the application anyway?"
                    Case Else

                End Select

            Case 150 To 170
                Select Case MsgCode

                    Case 151
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error occured deleting names duplicates."
                        DialogMessage = "Application failed performing operation:"
                        DialogMessage = DialogMessage & vbCrLf & "you have to restore the backup copy"
                        DialogMessage = DialogMessage & vbCrLf & "of the DB and retry"
                    Case 152
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "Error occured correcting kits errors."
                        DialogMessage = "Application failed performing operation:"
                        DialogMessage = DialogMessage & vbCrLf & "you have to restore the backup copy"
                        DialogMessage = DialogMessage & vbCrLf & "of the DB and retry."

                End Select


            Case 200 To 219
                Select Case MsgCode

                    Case 200
                        '' IO EXCEPTION ERRORS
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "File not found (" & InfoString & ")."
                        DialogMessage = "A problem occured during I/O operation:"
                        DialogMessage = DialogMessage & vbCrLf & "if destination directory/file exists,"
                        DialogMessage = DialogMessage & vbCrLf & "it was be corrupted."
                    Case 201
                        ShowMessageStyle = i68MsgBox.DialogStyle.Exception
                        DialogTitle = "Error accessing " & InfoString & "."
                        DialogMessage = "A problem occured during I/O operation:"
                        DialogMessage = DialogMessage & vbCrLf & "could be a generic write-protection error."
                        DialogMessage = DialogMessage & vbCrLf & "Verify that the destination directory/file wasn't read only."
                    Case 202
                        ShowMessageStyle = i68MsgBox.DialogStyle.ConflictYN
                        DialogTitle = "One or more files installed uncorrectly."
                        DialogMessage = "To avoid problems, it is recommended to run"
                        DialogMessage = DialogMessage & vbCrLf & "the regeneration procedure. Proceed?"
                    Case 203
                        ShowMessageStyle = i68MsgBox.DialogStyle.Alert
                        DialogTitle = "File not found (" & InfoString & ")."
                        DialogMessage = "To avoid missing textures in the game,"
                        DialogMessage = DialogMessage & vbCrLf & "you have to install this lost file."
                    Case 204
                        ShowMessageStyle = i68MsgBox.DialogStyle.QuestionYN
                        DialogTitle = "Action (" & InfoString & ")."
                        DialogMessage = "To avoid missing textures in the game,"
                        DialogMessage = DialogMessage & vbCrLf & "you have to install this lost file."
                    Case Else

                End Select

                '' OPENPYXL MESSAGECODES
            Case 220 To 239
                Select Case MsgCode
                    Case 239
                        ShowMessageStyle = i68MsgBox.DialogStyle.Information
                        DialogTitle = "Attention"
                        DialogMessage = "Remember to save your work before exiting Excel!"

                End Select


                '' POSTPY MESSAGECODES
            Case 240 To 259
                Select Case MsgCode
                    '' UNMANAGED EXCEPTIONS
                    Case 241
                        ShowMessageStyle = i68MsgBox.DialogStyle.BlockingError
                        DialogTitle = "Patch files not found!"
                        DialogMessage = "Application can't find the requested file(s):"
                        DialogMessage = DialogMessage & vbCrLf & "your exe(/rar) seems to be corrupted."
                        DialogMessage = DialogMessage & vbCrLf & "Can't run!"
                End Select
            Case Else
                '' NEW CODE

        End Select

        ' An unmatched code still reaches this point, with an empty title and message and the
        ' enum's default style, so a dialog is shown anyway.
        ShowMessageForm = New i68MsgBox(ShowMessageStyle, DialogTitle, DialogMessage)

        ShowMessageForm.ShowDialog()

        ' A caller can test this against DialogResult values to branch on the answer to a question
        ' style, such as the yes, no and cancel choices of code 40.
        Return ShowMessageForm.DialogResult

    End Function

    ''' <summary>
    ''' RejectChanges returns every table to its state at the last AcceptChanges, from OpenDatabase
    ''' or UpdateDBChanges: added rows are removed and deleted rows restored. Players and Teams are
    ''' separate objects, so they must be reloaded to show the restored data.
    ''' </summary>
    Public Sub UndoDBChanges()

        Database.RejectChanges()

    End Sub

    ''' <summary>
    ''' After this, UndoDBChanges can no longer go back past the current edits, and CurrentRows
    ''' views stop showing deleted rows. Nothing is written to disk; SaveDatabase does that.
    ''' </summary>
    Public Sub UpdateDBChanges()

        Database.AcceptChanges() 'aggiornare il database con le modifiche subito dopo che i datasetvalues son stati riempiti!

    End Sub

End Class
