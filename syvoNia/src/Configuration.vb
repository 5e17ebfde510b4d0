''' <summary>
''' Plain data classes for countries, clubs, player links and names. FifaTeam is the busiest: it
''' fills its own fields from an i68 spreadsheet or Unicode text table matched on MainName, looks up
''' related IDs through filtered DataViews over caller-supplied tables, and reads and writes crest
''' and logo bitmaps by building a FifaLibrary11.Team from its ID. FifaTeam.GetPlayers and
''' FifaName.Delete both work on the shared i68FifaManager.Database, using tables 20 and 13
''' respectively. FifaPlayerLink copies four of its fields to and from a fixed column layout of a
''' row.
''' </summary>
Public Class FifaCountry
#Region "Propiedades"
    Public Property ID As Integer
    Public Property Name As String
    Public Property Confederation As Integer
    Public Property NationalTeamID As Integer
#End Region
    Public Sub New()
        ' ID -1 equals Nations.None, so a fresh country reads as "no nation" until it is filled
        ' in.
        ID = -1
        Name = "None"
    End Sub
    Enum Nations
        None = -1
        Algeria = 97
        Argentina = 52
        Australia = 195
        Austria = 4
        Belgium = 7
        Bolivia = 53
        BosniaHerzegovina = 8
        Brazil = 54
        Bulgaria = 9
        Cameroon = 103
        Chile = 55
        Colombia = 56
        Croatia = 10
        Cyprus = 11
        CzechRepublic = 12
        Denmark = 13
        Ecuador = 57
        Egypt = 111
        England = 14
        Finland = 17
        France = 18
        Georgia = 20
        Germany = 21
        Ghana = 117
        Greece = 22
        Holland = 34
        Hungary = 23
        India = 159
        Iran = 161
        Iraq = 162
        IrelandRepublic = 25
        Israel = 26
        Italy = 27
        Japan = 163
        KoreaRepublic = 167
        Malaysia = 173
        Mexico = 83
        Morocco = 129
        Mozambique = 130
        Nigeria = 133
        NewZealand = 198
        Norway = 36
        Paraguay = 58
        Peru = 59
        Poland = 37
        Portugal = 38
        Qatar = 182
        Romania = 39
        Russia = 40
        SaudiArabia = 183
        Scotland = 42
        Senegal = 136
        Serbia = 51
        Slovakia = 43
        Slovenia = 44
        SouthAfrica = 140
        Spain = 45
        Sweden = 46
        Switzerland = 47
        Thailand = 188
        Tunisia = 145
        Turkey = 48
        Ukraine = 49
        UnitedStates = 95
        Uruguay = 60
        Venezuela = 61
        RestofWorld = 211
    End Enum
End Class
Public Class FifaTeam
#Region "Properties"
    Public Property ID As Integer
    Public Property i68ID As Double
    Public Property i68HasLogo() As Boolean
    Public Property MainName As String
    Public Property FifaName As String
    Public Property LongName As String
    Public Property ShortName As String
    Public Property AdboardID As Integer
    Public Property Budget As Integer
    Public Property City As String
    Public Property CountryID As Integer
    Public Property NationalTeamID As Integer
    Public Property KitsCollection As Integer
    ''' <summary>
    ''' Holds 100 slots, indexes 0 to 99. GetPlayers stores each player at the index given by its
    ''' jersey number.
    ''' </summary>
    Public Property Players As FifaPlayer() = New FifaPlayer(99) {}
#End Region

#Region "Constructor"
    Public Sub New()

    End Sub

    Public Sub CreateNewKit(ByVal NewKitIndex As Integer)
        ' Sets bit NewKitIndex in the bit mask; for example index 3 adds 2^3 = 8, so a mask of 1
        ' becomes 9. The power is computed as a Double and converted back to Integer on
        ' assignment.
        KitsCollection = KitsCollection + (2 ^ NewKitIndex)
    End Sub

    Public Function GetCountryID(ByVal Table As DataTable) As Integer
        Try
            Dim ds As New DataView(Table)
            ' Matches rows whose TeamID equals this team's NationalTeamID, not its own ID.
            ds.RowFilter = "TeamID=" & Me.NationalTeamID.ToString
            ' CurrentRows leaves out rows that have been deleted but not yet accepted.
            ds.RowStateFilter = DataViewRowState.CurrentRows
            If ds.Count > 0 Then
                ' Gives column 1 of the first match only. No match, or any exception such as a
                ' missing column, yields 0.
                Return ds(0)(1)
            Else : Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function

    Public Function GetCrest() As Bitmap
        Dim Team As New FifaLibrary11.Team(Me.ID)
        Return Team.GetCrest()
    End Function

    Public Function GetLargeLogo() As Bitmap
        Dim Team As New FifaLibrary11.Team(Me.ID)
        Return Team.GetLargeLogo
    End Function

    Public Function GetNationalTeamID(ByVal Table As DataTable) As Integer
        Try
            Dim ds As New DataView(Table)
            ' This table's key column is Team_ID, unlike the TeamID used by GetCountryID and
            ' GetPlayers.
            ds.RowFilter = "Team_ID=" & Me.ID.ToString
            ds.RowStateFilter = DataViewRowState.CurrentRows
            If ds.Count > 0 Then
                Dim nationalId As New Integer
                nationalId = ds(0)(1)
                ' The value 3145 read from the table is returned as 105035; every other value is
                ' returned as read.
                If nationalId = 3145 Then nationalId = 105035
                Return nationalId
            Else : Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function GetSmallLogo() As Bitmap
        Dim Team As New FifaLibrary11.Team(Me.ID)
        Return Team.GetSmallLogo
    End Function

    Public Function GetPlayers() As Boolean
        Try
            ' Reads the player-link table at index 20 of the shared database.
            Dim ds As New DataView(i68FifaManager.Database.Tables(20))
            ds.RowFilter = "TeamID=" & Me.ID.ToString
            ds.RowStateFilter = DataViewRowState.CurrentRows
            For Each Record As DataRowView In ds
                ' Column 0 is both the array index and the jersey number. A jersey number above 99
                ' throws, which is caught and returns False, but players stored before that point
                ' stay loaded.
                Me.Players(Record(0)) = New FifaPlayer
                Me.Players(Record(0)).JerseyNumber = CInt(Record(0))
                ' Column 4 holds the player ID, which Load then works from.
                Me.Players(Record(0)).ID = CInt(Record(4))
                Me.Players(Record(0)).Load()
            Next
        Catch ex As Exception
            Return False
        End Try
        ' Also True when no rows match, leaving Players unchanged.
        Return True
    End Function

    Public Function LoadDatafromi68ExcelFile(ByVal Path As String, ByVal FileName As String) As Boolean
        Try
            Dim Database As New XLSXFile With {.Path = Path, .FileName = FileName}
            Database.Load()
            Dim Table As New DataView(Database.DataSet.Tables(0))
            For Each Record As DataRowView In Table
                ' A record matches when its i68name appears anywhere inside MainName, so a short
                ' name can match a longer team name. Only the first match is applied, because of
                ' the Exit For below.
                If InStr(Me.MainName, Record("i68name")) <> 0 Then
                    If Not IsDBNull(Record("i68id")) Then Me.i68ID = Record("i68id")
                    ' MainName is overwritten with the matched i68name, so later loads match
                    ' against that value.
                    If Not IsDBNull(Record("i68name")) Then Me.MainName = Record("i68name")
                    If Not IsDBNull(Record("fullname")) Then Me.LongName = Record("fullname")
                    If Not IsDBNull(Record("shortname")) Then Me.ShortName = Record("shortname")
                    If Not IsDBNull(Record("city")) Then Me.City = Record("city")
                    If Not IsDBNull(Record("fifaid")) Then Me.ID = Record("fifaid")
                    If Not IsDBNull(Record("nationid")) Then Me.CountryID = Record("nationid")
                    ' Each field is copied only when its cell is not DBNull, so null cells keep
                    ' the team's existing values.
                    If Not IsDBNull(Record("haslogo")) Then Me.i68HasLogo = Record("haslogo")
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' A load failure and a failure while reading the sheet both give False; when no row
            ' matches, the team is unchanged and the result is True.
            Return False
        End Try
        Return True
    End Function

    Public Function LoadDatafromi68UnicodeTable(ByVal Path As String, ByVal FileName As String) As Boolean
        Try
            Dim Database As New TXTFile With {.Path = Path, .FileName = FileName, .EncodingSet = "unicode"}
            Database.LoadTable()
            Dim Table As New DataView(Database.Table)
            For Each Record As DataRowView In Table
                ' Uses the same substring match as the spreadsheet loader, but here an empty
                ' string, not DBNull, means "keep the current value".
                If InStr(Me.MainName, Record("i68name")) <> 0 Then
                    If Record("i68id") <> "" Then Me.i68ID = Record("i68id")
                    If Record("i68name") <> "" Then Me.MainName = Record("i68name")
                    If Record("fullname") <> "" Then Me.LongName = Record("fullname")
                    If Record("shortname") <> "" Then Me.ShortName = Record("shortname")
                    If Record("city") <> "" Then Me.City = Record("city")
                    If Record("fifaid") <> "" Then Me.ID = Record("fifaid")
                    If Record("nationid") <> "" Then Me.CountryID = Record("nationid")
                    ' Only the text "1" sets the flag; any other value leaves i68HasLogo as it was
                    ' and never clears it.
                    If (Record("haslogo") = "1") Then Me.i68HasLogo = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function SetLargeLogo(ByVal lbitmap As Bitmap) As Boolean
        Try
            ' A new Team object is built from ID on every call, so ID must already be set, for
            ' example by one of the Load methods.
            Dim Team As New FifaLibrary11.Team(Me.ID)
            Team.SetLargeLogo(lbitmap)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function SetSmallLogo(ByVal sbitmap As Bitmap) As Boolean
        Try
            Dim Team As New FifaLibrary11.Team(Me.ID)
            Team.SetSmallLogo(sbitmap)
            ' Blocks the calling thread for 80 ms after the write before reporting success.
            System.Threading.Thread.Sleep(80)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region
End Class
Public Class FifaPlayerLink
#Region "Properties"
    Public Property KeyID As Integer
    Public Property TeamID As Integer
    Public Property PlayerID As Integer
    Public Property PlayerPosition As Integer
    Public Property PlayerJerseyNumber As Integer
    Public Property TeamName As String
#End Region

    Public Sub ReadData(ByVal record As DataRowView)
        ' Column layout: 0 is jersey number, 1 is position, 2 is key, 3 is team ID. UpdateData
        ' writes the same four columns back, while PlayerID and TeamName are never read or written
        ' here.
        KeyID = record(2)
        PlayerJerseyNumber = record(0)
        PlayerPosition = record(1)
        TeamID = record(3)
    End Sub

    Public Sub UpdateData(ByVal record As DataRowView)
        record(2) = KeyID
        record(0) = PlayerJerseyNumber
        record(1) = PlayerPosition
        record(3) = TeamID
    End Sub
End Class

Public Class FifaName
#Region "Properties"
    Public Property ID As Integer
    Public Property Name As String
#End Region

#Region "Methods"
    Public Sub Delete()
        Dim Criteria As String = "nameid=" & Me.ID.ToString
        'Delete U15 File Record
        Dim U15Rows() As DataRow = i68FifaManager.Database.Tables(13).Select(Criteria)
        If U15Rows.Length > 0 Then
            ' Only the first matching row is removed. Rows.Remove takes the row out of the
            ' collection entirely, so it is not kept as a Deleted row for later change tracking.
            i68FifaManager.Database.Tables(13).Rows.Remove(U15Rows(0))
        End If
    End Sub
#End Region
End Class
