''' <summary>
''' Drives an external command-line archive tool, fifafs-win (FifaFS.exe for scripts), that works on
''' .big archives and their .bh files. Callers set the shared properties first. FifaPath and
''' CurrentArchive usually locate the archive as FifaPath\Game\CurrentArchive.big, WorkingFile names
''' an entry inside it, WorkingPath is a local folder holding copies under the entry's bare file
''' name, and ProgramPath becomes the tool's working directory. Each method builds a quoted argument
''' string, starts the tool and blocks until it exits while pumping UI messages with
''' Application.DoEvents. A True result only means the tool started and ended: its exit code and
''' output are never inspected, and methods wrapped in Try return False only when an exception is
''' raised.
''' </summary>
Public Class FifaFSWorker
    Public Property CurrentArchive As String
    Public Property FifaPath As String
    Public Property ProgramPath As String
    Public Property WorkingPath As String
    Public Property WorkingFile As String
    Public Property ScriptName As String


    Public Function CompressFile()
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            Dim inputfile As String = WorkingFile
            ' As in ExtractFile and DecompressFile, only the file name part of WorkingFile is
            ' used, so this compresses the copy extracted under WorkingPath.
            Dim outputfile As String = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            argument = "-compress "
            argument = argument + """" & outputfile & """ "

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' VB compares Nothing as equal to "", so a null or empty ProgramPath leaves the
            ' working directory at the process default.
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            ' Polling HasExited with DoEvents keeps the calling form responsive while the tool
            ' runs, but it also means UI events, including ones that call back into this object,
            ' are handled before this method returns.
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            ' Reached whenever the tool exits, whatever its exit code.
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs -createbig on FifaPath\Game\CurrentArchive.big; FifaPath "C:\F" and CurrentArchive
    ''' "data0" give -createbig "C:\F\Game\data0.big".
    ''' </summary>
    Public Function CreateBigFile()
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            argument = "-createbig "
            argument = argument + """" & archiveName & """ "
            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decompresses the WorkingPath copy of the current entry, the same file ExtractFile writes, so
    ''' that extraction has to have run for the file to exist.
    ''' </summary>
    Public Function DecompressFile()
        Try
            Dim argument As String = ""
            Dim inputfile As String = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)
            argument = "-decompress "
            argument = argument + """" & inputfile & """ "
            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same command on a caller-given full path, independent of WorkingPath and WorkingFile.
    ''' </summary>
    Public Function DecompressFile(ByVal FullFileName As String)
        Try
            Dim argument As String = ""
            Dim inputfile As String = FullFileName
            argument = "-decompress "
            argument = argument + """" & inputfile & """ "
            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The parameters shadow the ScriptName and ProgramPath properties, so only the passed values
    ''' are used here. This runs FifaFS.exe rather than fifafs-win and has no Try, so a failed start
    ''' throws to the caller.
    ''' </summary>
    Public Function ExecuteScript(ByVal ScriptName As String, ByVal ProgramPath As String) As Boolean
        Dim fifafs As New Process()
        fifafs.StartInfo.FileName = "FifaFS.exe"
        fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        If (ProgramPath <> "") Then
            fifafs.StartInfo.WorkingDirectory = (ProgramPath)
        End If
        ' A null or empty script name returns False before any process starts.
        If (ScriptName <> "") Then
            fifafs.StartInfo.Arguments = ScriptName
        Else
            Return False
        End If
        fifafs.Start()
        While fifafs.HasExited = False
            Application.DoEvents()
        End While
        Return True
    End Function

    ''' <summary>
    ''' Maps the ScriptName property to one fifafs-win command and runs it; there is no Try, so
    ''' exceptions reach the caller.
    ''' </summary>
    Public Function ExecuteWork() As Boolean
        Dim i As Integer

        ' i is still 0 here, so the array has a single element and the loop below runs exactly
        ' once.
        Dim ExecuteString(i) As String
        Select Case ScriptName
            Case "Fifa10 Fat Fix"
                ' The $dir_fifa10$ token is passed to the tool verbatim; nothing in this class
                ' expands it. RegenerateFAT builds the same string when GameVersion is "10".
                ExecuteString(0) = "-fix $dir_fifa10$\data\"
            ' This name, like any name not listed, leaves ExecuteString(0) as Nothing, and the
            ' tool is still started with that unset argument.
            Case "Fifa11 Depack All"

            Case "Fifa11 Regenerate BH Files"
                ' CurrentArchive is passed as given, with no folder or extension added, unlike
                ' GenerateBHFile.
                ExecuteString(0) = "-makebh " & """" & CurrentArchive & """"
        End Select

        Dim fifafs As New Process()
        fifafs.StartInfo.FileName = "fifafs-win"

        fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        If (ProgramPath <> "") Then
            fifafs.StartInfo.WorkingDirectory = (ProgramPath)
        End If
        For j As Integer = 0 To i
            ' The same Process object is reused for each start, with its arguments replaced first.
            fifafs.StartInfo.Arguments = ExecuteString(j)
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While
        Next


        Return True
    End Function

    Public Function ExtractFile()
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            argument = "-e "
            argument = argument + """" & archiveName & """ """ & inputfile & """ """ & outputfile & """"

            ' Deleting first means the output file exists afterwards only if the tool wrote it,
            ' which callers can check since the return value does not reflect the tool's success.
            If IO.File.Exists(outputfile) = True Then IO.File.Delete(outputfile)

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same extraction, but the archive path is taken whole from the caller instead of being built
    ''' from FifaPath and CurrentArchive.
    ''' </summary>
    Public Function ExtractFile(ByVal FullBigFileName As String)
        Try
            Dim argument As String = ""
            Dim archiveName As String = FullBigFileName
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            argument = "-e "
            argument = argument + """" & archiveName & """ """ & inputfile & """ """ & outputfile & """"

            If IO.File.Exists(outputfile) = True Then IO.File.Delete(outputfile)

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Extracts the current entry to a caller-chosen path rather than into WorkingPath; any
    ''' existing file at that path is deleted first.
    ''' </summary>
    Public Function ExtractFileAs(ByVal FullFileName As String)
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = FullFileName

            argument = "-e "
            argument = argument + """" & archiveName & """ """ & inputfile & """ """ & outputfile & """"

            If IO.File.Exists(outputfile) = True Then IO.File.Delete(outputfile)

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both the archive and the destination come from the caller; only WorkingFile is still read
    ''' from the properties.
    ''' </summary>
    Public Function ExtractFileAs(ByVal FullBigFileName As String, ByVal FullFileName As String)
        Try
            Dim argument As String = ""
            Dim archiveName As String = FullBigFileName
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = FullFileName

            argument = "-e "
            argument = argument + """" & archiveName & """ """ & inputfile & """ """ & outputfile & """"

            If IO.File.Exists(outputfile) = True Then IO.File.Delete(outputfile)

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Works on a .big that sits in WorkingPath, not under FifaPath\Game. WorkingPath "C:\w" and
    ''' CurrentArchive "data0" delete C:\w\data0.bh and then run -makebh "C:\w\data0.big".
    ''' </summary>
    Public Function GenerateBHFile()
        Try
            Dim argument As String = ""
            Dim bhName As String = WorkingPath & "\" & CurrentArchive & ".bh"
            Dim archiveName As String = WorkingPath & "\" & CurrentArchive & ".big"
            argument = "-makebh "
            argument = argument + """" & archiveName & """ "

            If IO.File.Exists(bhName) = True Then IO.File.Delete(bhName)

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs -ar on the game archive with WorkingFile as the entry name and the WorkingPath copy as
    ''' the local file, the same copy ExtractFile and DecompressFile use.
    ''' </summary>
    Public Function ImportFile(ByVal IsCompressed As Boolean)
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            argument = "-ar "
            If IsCompressed = True Then
                ' The |c flag is attached to the entry name's closing quote with no space, for
                ' example -ar "C:\F\Game\data0.big" "data\a.dat"|c "C:\w\a.dat".
                argument = argument + """" & archiveName & """ """ & inputfile & """|c """ & outputfile & """"
            Else
                argument = argument + """" & archiveName & """ """ & inputfile & """ """ & outputfile & """"
            End If
            

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as ImportFile(IsCompressed), except the local file is the caller's path instead of the
    ''' WorkingPath copy.
    ''' </summary>
    Public Function ImportFile(ByVal FullInputFileName As String, ByVal IsCompressed As Boolean)
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = FullInputFileName

            argument = "-ar "
            If IsCompressed = True Then
                argument = argument + """" & archiveName & """ """ & inputfile & """|c """ & outputfile & """"
            Else
                argument = argument + """" & archiveName & """ """ & inputfile & """ """ & outputfile & """"
            End If


            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the tool for the archive's entry list, written to WorkingPath\CurrentArchive.txt after
    ''' any old list there is deleted.
    ''' </summary>
    Public Function PrintFileList()
        Try
            Dim argument As String = ""
            Dim txtName As String = WorkingPath & "\" & CurrentArchive & ".txt"
            ' FifaPath is joined here with no separator and no Game folder, so FifaPath
            ' "C:\F\Game\" with CurrentArchive "data0" gives C:\F\Game\data0.big.
            Dim bigName As String = FifaPath & CurrentArchive & ".big"
            argument = "-l "
            argument = argument + """" & bigName & """ """ & txtName & """"

            If IO.File.Exists(txtName) = True Then IO.File.Delete(txtName)

            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the same -fix command ExecuteWork uses, with the version inserted: GameVersion "11"
    ''' gives -fix $dir_fifa11$\data\. There is no Try, so a failed start throws.
    ''' </summary>
    Public Function RegenerateFAT(ByVal GameVersion As String)
        Dim fifafs As New Process()
        fifafs.StartInfo.FileName = "fifafs-win"
        If (ProgramPath <> "") Then
            fifafs.StartInfo.WorkingDirectory = (ProgramPath)
        End If
        fifafs.StartInfo.Arguments = "-fix $dir_fifa" & GameVersion & "$\data\"
        fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        fifafs.Start()
        While fifafs.HasExited = False
            Application.DoEvents()
        End While

        Return True
    End Function



    ''' <summary>
    ''' Runs -delfrombh with an archive path that has no extension, such as C:\F\Game\data0,
    ''' followed by the entry name WorkingFile.
    ''' </summary>
    Public Function RemoveBHReference()
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive
            Dim inputfile As String = WorkingFile
            argument = "-delfrombh "
            argument = argument + """" & archiveName & """ """ & inputfile & """"

            ' No WindowStyle is set, so unlike the other commands this one starts with the default
            ' window style.
            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs -del on FifaPath\Game\CurrentArchive.big, naming only the archive and the entry
    ''' WorkingFile.
    ''' </summary>
    Public Function RemoveFile()
        Try
            Dim argument As String = ""
            Dim archiveName As String = FifaPath & "\Game\" & CurrentArchive & ".big"
            Dim inputfile As String = WorkingFile
            Dim outputfile As String = WorkingPath & "\" & IO.Path.GetFileName(WorkingFile)

            argument = "-del "
            argument = argument + """" & archiveName & """ """ & inputfile & """"


            Dim fifafs = New Process()
            fifafs.StartInfo.FileName = "fifafs-win"
            fifafs.StartInfo.Arguments = argument
            fifafs.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (ProgramPath <> "") Then
                fifafs.StartInfo.WorkingDirectory = (ProgramPath)
            End If
            fifafs.Start()
            While fifafs.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


End Class
