' Loads one player from in-memory database tables keyed by ID, resolves name and nation IDs into
' readable values, gathers the player's team links, and writes edited values back to a second set
' of tables. Load reads the player row, then calls GetNames and GetCountryData. GetTeamLinks
' should run after Load, because its national-team check compares against the NationalTeamID that
' GetCountryData sets. UpdateData and UpdateTeamLinks write back by the same ID, and
' UpdateTeamLinks pairs rows with TeamLinks by position, so it relies on the order GetTeamLinks
' built. Failures inside the Try blocks return False instead of throwing.
Imports syvoNia.Parser.XML_File
Public Class FifaPlayer


    ''' <summary>
    ''' Key used in every row filter here; it must be set before Load or any of the Get or Update
    ''' methods.
    ''' </summary>
    Public Property ID As Integer
    Public Property FirstNameID As Integer
    Public Property LastNameID As Integer
    Public Property JerseyNameID As Integer
    Public Property CommonNameID As Integer

    Public Property FirstName As String
    Public Property LastName As String
    Public Property JerseyName As String
    Public Property CommonName As String
    Public Property FullName As String

    Public Property CountryID As Integer
    Public Property Nationality As String
    Public Property NationalTeamID As Integer
    ''' <summary>
    ''' Held as a Date; the table stores a day counter that Load converts and UpdateData converts
    ''' back.
    ''' </summary>
    Public Property Birthdate As Date
    Public Property RetirementAge As Integer
    Public Property JerseyNumber As Integer
    Public Property PreferredPosition1 As Integer

    Public Property TeamLinks As New List(Of FifaPlayerLink)

    ''' <summary>
    ''' Starts True and is recomputed on each GetTeamLinks call from whether any link row exists.
    ''' </summary>
    Public Property IsFreeAgent As Boolean = True
    Public Property IsInNationalTeam As Boolean = False
    Public Property IsInWorldTeam As Boolean = False

    ''' <summary>
    ''' Fills Nationality and NationalTeamID from the first nation row matching CountryID. Returns
    ''' True even when no row matches, leaving both values unchanged; only an exception gives False.
    ''' </summary>
    Public Function GetCountryData() As Boolean
        Try
            Dim DBCountryTable As New DataView(i68FifaManager.Database.Tables(i68FifaManager.TableNames.Nations))
            DBCountryTable.RowFilter = "nationid=" & CountryID
            DBCountryTable.RowStateFilter = DataViewRowState.CurrentRows
            If DBCountryTable.Count > 0 Then
                Nationality = DBCountryTable(0)(i68FifaManager.FieldNames.Nations_NationName)
                NationalTeamID = DBCountryTable(0)(i68FifaManager.FieldNames.Nations_TeamID)
                ' One specific team ID is replaced by another fixed ID before it is stored, so
                ' later link comparisons use the replacement.
                If NationalTeamID = 3145 Then NationalTeamID = 105035
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function
    Public Function GetNames() As Boolean
        Try
            Dim DBNamesTable As New DataView(i68FifaManager.Database.Tables(i68FifaManager.TableNames.PlayerNames))
            ' The IDs are quoted, so they are compared as text. A row matches if its nameid equals
            ' any of the three name IDs or its commonid equals CommonNameID.
            DBNamesTable.RowFilter = "nameid = '" & LastNameID & "' OR nameid = '" & FirstNameID & "' OR nameid = '" & JerseyNameID & "' OR commonid = '" & CommonNameID & "'"
            DBNamesTable.RowStateFilter = DataViewRowState.CurrentRows
            For Each nameRow As DataRowView In DBNamesTable
                ' Each check reads column 1 against the ID. If two IDs are equal, one row fills
                ' several names, and a name with no matching row keeps its previous value.
                If nameRow(1) = LastNameID Then
                    LastName = nameRow(0)
                End If
                If nameRow(1) = FirstNameID Then
                    FirstName = nameRow(0)
                End If
                If nameRow(1) = CommonNameID Then
                    CommonName = nameRow(0)
                End If
                If nameRow(1) = JerseyNameID Then
                    JerseyName = nameRow(0)
                End If
            Next

            ' Last name first. For LastName "B" and FirstName "A" this gives "B A"; an unset
            ' FirstName leaves "B " because Nothing concatenates as empty.
            FullName = LastName & " " & FirstName

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    Public Function GetTeamLinks() As Boolean
        Try
            Dim DBLinkTable As New DataView(i68FifaManager.Database.Tables(i68FifaManager.TableNames.PlayerLinks))
            DBLinkTable.RowFilter = "playerid = '" & ID & "'"
            ' Sorting by artificialkey fixes the order of TeamLinks, which UpdateTeamLinks depends
            ' on to match rows by index.
            DBLinkTable.Sort = "artificialkey"
            DBLinkTable.RowStateFilter = DataViewRowState.CurrentRows
            ' Cleared so that reloading does not append duplicate links or keep the old flags.
            TeamLinks.Clear()
            IsFreeAgent = True
            IsInNationalTeam = False
            IsInWorldTeam = False

            If DBLinkTable.Count > 0 Then
                For Each linkRow As DataRowView In DBLinkTable
                    Dim TeamLink As New FifaPlayerLink
                    ' PlayerID is set before ReadData fills the rest of the link from the row.
                    TeamLink.PlayerID = ID ' dummy for construct
                    TeamLink.ReadData(linkRow)
                    TeamLinks.Add(TeamLink)

                    ' NationalTeamID is still 0 unless GetCountryData has already run.
                    If TeamLink.TeamID = NationalTeamID Then
                        IsInNationalTeam = True
                    End If
                    ' A link to this one fixed team ID marks the player as being in the world
                    ' team.
                    If TeamLink.TeamID = 111072 Then
                        IsInWorldTeam = True
                    End If
                    ' Any link at all clears the flag. With no rows, IsFreeAgent stays True.
                    IsFreeAgent = False
                Next
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Does nothing if no player row matches ID. It has no Try, so a failed cast or conversion
    ''' propagates to the caller, while the results of GetNames and GetCountryData are ignored.
    ''' </summary>
    Public Sub Load()
        Dim PlayerTableFilter As String = "playerid=" & ID.ToString
        Dim PlayersRows() As DataRow = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Select(PlayerTableFilter)
        Dim PlayersRowIndex As Integer
        If PlayersRows.Length > 0 Then
            ' Only the first matching row is used. Its index in the table is looked up once and
            ' reused for every field read below.
            PlayersRowIndex = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows.IndexOf(PlayersRows(0))
            FirstNameID = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_FirstNameID)
            LastNameID = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_LastNameID)
            JerseyNameID = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_JerseyNameID)
            CommonNameID = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_CommonNameID)
            Me.GetNames()
            Birthdate = ConvertGregorianCountertoDate(i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_Birthdate))
            CountryID = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_Nationality)
            Me.GetCountryData()
            PreferredPosition1 = i68FifaManager.Database.Tables(i68FifaManager.TableNames.Players).Rows(PlayersRowIndex).Item(i68FifaManager.FieldNames.Players_PreferredPosition1)

        End If
    End Sub
    ''' <summary>
    ''' Writes the name IDs, nation and birthdate into the first matching row of the TableNames11
    ''' players table; with no matching row nothing is written. The remaining fields, such as
    ''' PreferredPosition1, are not written back.
    ''' </summary>
    Public Sub UpdateData()
        Dim PlayerEditableTableFilter As String = "playerid=" & Me.ID.ToString
        Dim PlayersEditableRows() As DataRow = i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Select(PlayerEditableTableFilter)
        Dim PlayersEditableRowIndex As Integer
        If PlayersEditableRows.Length > 0 Then
            PlayersEditableRowIndex = i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows.IndexOf(PlayersEditableRows(0))

            i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows(PlayersEditableRowIndex).Item(i68FifaManager.FieldNames11.Players_FirstNameID) = Me.FirstNameID
            i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows(PlayersEditableRowIndex).Item(i68FifaManager.FieldNames11.Players_LastNameID) = Me.LastNameID
            i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows(PlayersEditableRowIndex).Item(i68FifaManager.FieldNames11.Players_JerseyNameID) = Me.JerseyNameID
            i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows(PlayersEditableRowIndex).Item(i68FifaManager.FieldNames11.Players_CommonNameID) = Me.CommonNameID
            i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows(PlayersEditableRowIndex).Item(i68FifaManager.FieldNames11.Players_Nationality) = Me.CountryID
            ' The column holds the day counter that Load converted to Birthdate.
            i68FifaManager.Database.Tables(i68FifaManager.TableNames11.Players).Rows(PlayersEditableRowIndex).Item(i68FifaManager.FieldNames11.Players_Birthdate) = DateDiff(DateInterval.Day, ConvertGregorianCountertoDate(0), Me.Birthdate)
        End If
    End Sub
    ''' <summary>
    ''' Walks the link rows in artificialkey order and hands the i-th row to
    ''' TeamLinks(i).UpdateData. Any exception, including a missing list entry, makes the method
    ''' return False.
    ''' </summary>
    Public Function UpdateTeamLinks() As Boolean
        Try
            Dim DBLinkTable As New DataView(i68FifaManager.Database.Tables(i68FifaManager.TableNames11.PlayerLinks))
            DBLinkTable.RowFilter = "playerid = '" & ID & "'"
            DBLinkTable.Sort = "artificialkey"
            DBLinkTable.RowStateFilter = DataViewRowState.CurrentRows

            If DBLinkTable.Count > 0 Then
                Dim i As Integer = 0
                For Each linkRow As DataRowView In DBLinkTable
                    Me.TeamLinks(i).UpdateData(linkRow)
                    i += 1
                Next
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Class
