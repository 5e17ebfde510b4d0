Imports System.IO.Compression

' The tests share the manager's state (i68FifaForm.Manager, i68FifaManager.Database) and show
' modal dialogs, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test data made in code: folders, a game folder, the database tables at the positions the
''' library reads them, workbooks and text tables; and an answer to the library's dialogs.
''' </summary>
Friend Module Fixture

    Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t" & Guid.NewGuid.ToString("N"))).FullName
    End Function

    ''' <summary>
    ''' A folder whose name holds no digit, as a game folder chosen by a user may be.
    ''' </summary>
    Function NewFolderWithoutNumber() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), New String(Guid.NewGuid.ToString("N").Select(Function(c) If(Char.IsDigit(c), ChrW(AscW(c) + 49), c)).ToArray()))).FullName
    End Function

    ''' <summary>
    ''' A game folder with Game\ and the link game -> Game the code's two spellings need.
    ''' </summary>
    Function NewGame() As String
        Dim game As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(game, "Game"))
        Process.Start(New ProcessStartInfo("ln", "-s Game game") With {.WorkingDirectory = game, .UseShellExecute = False}).WaitForExit()
        Return game
    End Function

    ''' <summary>
    ''' A table at Index: Spec is "width|position name|...", a name ending in $ is a String column,
    ''' in @ a Date column, other columns are Int32 with 0 as default. Each row lists position, value.
    ''' </summary>
    Sub Fill(ByVal ds As DataSet, ByVal Index As Integer, ByVal Spec As String, ParamArray Rows As Object()())
        Dim parts As String() = Spec.Split("|"c)
        Dim t As DataTable = ds.Tables(Index)
        For c As Integer = 0 To CInt(parts(0)) - 1
            Dim p As String = parts.Skip(1).FirstOrDefault(Function(x) x.StartsWith(c & " "))
            Dim col As New DataColumn(If(p Is Nothing, "c" & c, p.Split(" "c)(1).TrimEnd("$"c, "@"c)), GetType(Integer)) With {.DefaultValue = 0}
            If p IsNot Nothing AndAlso p.EndsWith("$") Then col = New DataColumn(col.ColumnName, GetType(String)) With {.DefaultValue = ""}
            If p IsNot Nothing AndAlso p.EndsWith("@") Then col = New DataColumn(col.ColumnName, GetType(Date)) With {.DefaultValue = Date.MinValue}
            t.Columns.Add(col)
        Next
        For Each r As Object() In Rows
            Dim row As DataRow = t.NewRow
            For i As Integer = 0 To r.Length - 1 Step 2
                row(CInt(r(i))) = r(i + 1)
            Next
            t.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' Three teams (Milan 241, Inter 44, the national side Italia 1000), two players (10 of Milan
    ''' and Italia, 20 of Inter), their names, two nations and three kits.
    ''' </summary>
    Function Db() As DataSet
        Dim ds As New DataSet("db")
        For i As Integer = 0 To 29
            ds.Tables.Add("t" & i)
        Next
        Fill(ds, 13, "2|0 name$|1 nameid", {0, "Rossi", 1, 1}, {0, "Paolo", 1, 2})
        Fill(ds, 14, "90|0 birthdate|69 nationality|77 playerid", {77, 10}, {77, 20})
        Fill(ds, 15, "27|10 teamname$|26 teamid", {10, "Milan", 26, 241}, {10, "Inter", 26, 44}, {10, "Italia", 26, 1000})
        Dim links As String = "5|0 jerseynumber|1 position|2 artificialkey|3 teamid|4 playerid"
        For Each i As Integer In {16, 20}
            Fill(ds, i, links, {0, 9, 1, 25, 2, 1, 3, 241, 4, 10}, {0, 10, 1, 7, 2, 2, 3, 44, 4, 20}, {0, 20, 1, 25, 2, 3, 3, 1000, 4, 10})
        Next
        Fill(ds, 19, "32|1 kittype|18 collar|22 kitteam|27 teamkittypetechid|29 teamkitid|31 teamtechid",
             {29, 1, 31, 241, 22, 241, 27, 0, 1, 0, 18, 2}, {29, 2, 31, 241, 22, 241, 27, 1, 1, 1, 18, 3}, {29, 3, 31, 44, 22, 44, 27, 0, 1, 0, 18, 1})
        Fill(ds, 23, "94|0 birthdate|37 firstnameid|43 preferredposition1|53 lastnameid|74 nationality|82 playerid|91 playerjerseynameid|93 commonnameid",
             {82, 10, 37, 2, 53, 1, 91, 4, 93, 5, 74, 27, 0, 154000, 43, 25}, {82, 20, 37, 4, 53, 3, 91, 3, 74, 14, 43, 7})
        Fill(ds, 24, "3|0 name$|1 nameid|2 commonid", {0, "Rossi", 1, 1}, {0, "Paolo", 1, 2}, {0, "Smith", 1, 3}, {0, "John", 1, 4}, {0, "Pablito", 1, 5, 2, 5})
        Fill(ds, 29, "6|0 nationname$|1 nationid|5 teamid", {0, "Italy", 1, 27, 5, 1000}, {0, "England", 1, 14, 5, 3145})
        ds.AcceptChanges()
        Return ds
    End Function

    ''' <summary>
    ''' A tab-separated UTF-16 table, the form of the game's exported tables and i68's own.
    ''' </summary>
    Sub WriteTable(ByVal FileName As String, ParamArray Lines As String())
        File.WriteAllText(FileName, String.Join(vbCrLf, Lines.Select(Function(l) l.Replace("|", vbTab))) & vbCrLf, Text.Encoding.Unicode)
    End Sub

    ''' <summary>
    ''' A one-sheet workbook; rows are "|"-separated cells, whole numbers stored as numbers and
    ''' empty cells left out.
    ''' </summary>
    Sub WriteWorkbook(ByVal FileName As String, ParamArray Rows As String())
        Dim sheet As New Text.StringBuilder("<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>")
        For r As Integer = 0 To Rows.Length - 1
            sheet.Append("<row r=""" & (r + 1) & """>")
            Dim cells As String() = Rows(r).Split("|"c)
            For c As Integer = 0 To cells.Length - 1
                Dim ref As String = ChrW(65 + c) & (r + 1)
                If cells(c) = "" Then Continue For
                If IsNumeric(cells(c)) Then
                    sheet.Append("<c r=""" & ref & """><v>" & cells(c) & "</v></c>")
                Else
                    sheet.Append("<c r=""" & ref & """ t=""inlineStr""><is><t>" & cells(c) & "</t></is></c>")
                End If
            Next
            sheet.Append("</row>")
        Next
        sheet.Append("</sheetData></worksheet>")
        Dim rel As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Dim parts As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""r1"" Type=""" & rel & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""" & rel & """><sheets><sheet name=""Teams"" sheetId=""1"" r:id=""r1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""r1"" Type=""" & rel & "/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", sheet.ToString}}
        Using zip As New ZipArchive(File.Create(FileName), ZipArchiveMode.Create)
            For Each part In parts
                Using w As New StreamWriter(zip.CreateEntry(part.Key).Open())
                    w.Write(part.Value)
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Runs Work and answers every dialog of the library it shows with Reply (Yes); returns the
    ''' dialogs' titles in order.
    ''' </summary>
    Function Alerts(ByVal Work As Action, Optional ByVal Reply As DialogResult = DialogResult.Yes) As List(Of String)
        Dim titles As New List(Of String)
        Using answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick, Sub()
                                        For Each box As i68MsgBox In Application.OpenForms.OfType(Of i68MsgBox).ToList()
                                            titles.Add(box.Controls.OfType(Of i68ShadowLabel).First.Text)
                                            box.DialogResult = Reply
                                        Next
                                    End Sub
            answer.Start()
            Work()
        End Using
        Return titles
    End Function

    ''' <summary>
    ''' The game folder registered as the game's installer does (Install Dir under
    ''' HKEY_LOCAL_MACHINE\SOFTWARE\EA SPORTS\FIFA 11), where the FIFA 11 library finds it;
    ''' Dispose removes the key.
    ''' </summary>
    Class RegisteredGame
        Implements IDisposable
        Private Const Key As String = "SOFTWARE\EA SPORTS\FIFA 11"

        Sub New(ByVal Folder As String)
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Key)
                k.SetValue("Install Dir", Folder)
            End Using
        End Sub

        Sub Dispose() Implements IDisposable.Dispose
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Key)
        End Sub
    End Class

    ''' <summary>
    ''' A program of the family whose start opens the database only.
    ''' </summary>
    Class DbProgram
        Inherits i68FifaForm
        Public Overrides Sub InitializeSystem()
            OpenDBFile()
        End Sub
    End Class

End Module
