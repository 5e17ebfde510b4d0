' Combines a team list box, country buttons, a level combo, a search control and an ID label into
' one team selector control. A caller assigns TeamList, which rebuilds teamBox. Picking a row or
' calling SelectTeam sets SelectedTeam, refreshes the ID label and raises SelectedTeamChanged. The
' country buttons and the reset label only change SelectedCountry or SelectedLevel and raise
' CountryFilterChanged or FiltersCleared; the list itself is never narrowed here. Mouse events
' from the inner controls are re-raised with the selector as sender, and captions and tooltips
' come from LanguageReader, with English text used when a key reads empty.
Imports syvoNia.FifaLibrary11
Imports syvoNia.FifaLibrary12


Public Class i68TeamSelector

#Region "Declarations"

    ''' <summary>
    ''' Each member holds a fixed nation ID that the country buttons write into SelectedCountry.ID.
    ''' None (-1) means no country filter, and it is the value lblResetFilters_Click restores.
    ''' </summary>
    Public Enum Nations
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

    ''' <summary>
    ''' The constructor uses SelectedLevel directly as cbLevels.SelectedIndex, so a member's value
    ''' must match its position in the combo; AllLevels (0) is the first entry.
    ''' </summary>
    Public Enum Levels
        AllLevels = 0
        Level1 = 1
        Level2 = 2
        Level3 = 3
        Level4 = 4
        Level5 = 5
        MajorLevels = 8
        MinorLevels = 9


    End Enum

    ''' <summary>
    ''' One FifaCountry instance whose ID the button handlers change in place, so a caller holding
    ''' this reference sees the new country without the property being reassigned.
    ''' </summary>
    Public Property SelectedCountry As FifaCountry = New FifaCountry
    Public Property SelectedLevel As Levels = Levels.AllLevels
    ''' <summary>
    ''' Set this before assigning TeamList. ShowList, SelectTeam and the selection handler all shift
    ''' row numbers by one when it is True, and they stop agreeing if it changes after the list is
    ''' built.
    ''' </summary>
    Public Property TeamNoneAllowed As Boolean = False
    ''' <summary>
    ''' Hides the inherited Text from the designer and the property browser; the shadowing property
    ''' keeps its own value, and nothing in this class reads it.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.Browsable(False)> _
    Public Shadows Property Text As String

    Private _CurrentButtonsPanel As Integer

    Private _IsOnlyEAMode As Boolean

    Private _SelectedTeam As FifaTeam

    Private _TeamList As List(Of FifaTeam)

    ''' <summary>
    ''' Shared reader for captions, tooltips and the ID label. Each use sets SectionName and KeyName
    ''' before ReadKey, because the reader keeps whichever section and key were set last.
    ''' </summary>
    Public LanguageReader As INIFile = New INIFile

#End Region

#Region "Overrides"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Delegates to mainbox so the visible background follows the property; in design mode a
    ''' Refresh redraws the surface at once.
    ''' </summary>
    Public Overrides Property BackColor As Color
        Get
            Return mainbox.BackColor
        End Get
        Set(value As Color)
            mainbox.BackColor = value
            If DesignMode Then Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Outside design mode, setting this swaps the visible button panel. Only 0 and 1 have an
    ''' effect; other values are stored but leave both panels as they were.
    ''' </summary>
    Public Property CurrentButtonsPanel() As Integer
        Get
            Return _CurrentButtonsPanel
        End Get
        Set(ByVal value As Integer)
            _CurrentButtonsPanel = value
            If Not DesignMode Then ShowButtonsPanel()
        End Set
    End Property

    ''' <summary>
    ''' Reads from teamBox but writes to teamBox, searcher and cbLevels, so the three inner controls
    ''' share one text colour.
    ''' </summary>
    Public Overrides Property ForeColor As Color
        Get
            Return teamBox.ForeColor
        End Get
        Set(value As Color)
            teamBox.ForeColor = value
            searcher.ForeColor = value
            cbLevels.ForeColor = value
            If DesignMode Then Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Outside design mode, changing the mode enables or disables the Argentina, Chile and Uruguay
    ''' buttons through EnableButtons.
    ''' </summary>
    Public Property IsOnlyEAMode() As Boolean
        Get
            Return _IsOnlyEAMode
        End Get
        Set(ByVal value As Boolean)
            _IsOnlyEAMode = value
            If Not DesignMode Then EnableButtons()
        End Set
    End Property

    ''' <summary>
    ''' Setting a team refreshes lblTeamID. Setting Nothing leaves the label showing the previous
    ''' ID, because UpdateIDLabel skips that case.
    ''' </summary>
    Public Property SelectedTeam() As FifaTeam
        Get
            Return _SelectedTeam
        End Get
        Set(value As FifaTeam)
            _SelectedTeam = value
            If Not DesignMode Then UpdateIDLabel()
        End Set
    End Property

    ''' <summary>
    ''' Nothing is ignored, so the previous list and its rows stay. Any other list replaces the
    ''' reference and rebuilds teamBox, so later edits to the caller's list are not shown until the
    ''' list is assigned again.
    ''' </summary>
    Public Property TeamList() As List(Of FifaTeam)
        Get
            Return _TeamList
        End Get
        Set(ByVal value As List(Of FifaTeam))
            If Not IsNothing(value) Then
                _TeamList = value
                ShowList()
            End If
        End Set
    End Property

#End Region

#Region "Event Declaration"

    ''' <summary>
    ''' The selector's own events are declared Shadows so they hide same-named members of the base
    ''' control; each passes the selector itself as sender.
    ''' </summary>
    Public Shadows Event CountryFilterChanged(ByVal sender As Object)

    Public Shadows Event LevelFilterChanged(ByVal sender As Object)

    Public Shadows Event SelectedTeamChanged(ByVal sender As Object)

    Public Shadows Event TeamSelectorMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

    Public Shadows Event TeamSelectorMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

    Public Shadows Event TeamSelectorMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)

    ''' <summary>
    ''' Raised at most once per reset click, even when both the country filter and the level filter
    ''' were cleared.
    ''' </summary>
    Public Event FiltersCleared(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region "Event Handling"

#Region "Control Events"

    ''' <summary>
    ''' Mouse events from the frame and labels are re-raised with the selector as sender, so a host
    ''' handles them in one place. The coordinates in e stay relative to the child control that
    ''' received the event.
    ''' </summary>
    Private Sub Control_OnMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mainbox.MouseUp, lblResetFilters.MouseUp, lblSearch.MouseUp, lblTeamID.MouseUp
        RaiseEvent TeamSelectorMouseUp(Me, e)

    End Sub
    Private Sub Control_OnMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mainbox.MouseMove, lblResetFilters.MouseMove, lblSearch.MouseMove, lblTeamID.MouseMove
        RaiseEvent TeamSelectorMouseMove(Me, e)

    End Sub

    Private Sub Control_OnMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles mainbox.MouseDown, lblResetFilters.MouseDown, lblSearch.MouseDown, lblTeamID.MouseDown

        RaiseEvent TeamSelectorMouseDown(Me, e)

    End Sub

#End Region

    'Filtering

    Private Sub btnARG_Click(sender As Object, e As EventArgs) Handles btnARG.Click
        ' The guard stops repeated clicks on the country already chosen from raising
        ' CountryFilterChanged again. This class only records the choice and raises the event; the
        ' rows in teamBox are not narrowed here.
        If SelectedCountry.ID <> Nations.Argentina Then
            SelectedCountry.ID = Nations.Argentina
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the Argentina button: write the nation ID only when it differs, then notify.
    ''' </summary>
    Private Sub btnAUT_Click(sender As Object, e As EventArgs) Handles btnAUT.Click
        If SelectedCountry.ID <> Nations.Austria Then
            SelectedCountry.ID = Nations.Austria
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnBEL_Click(sender As Object, e As EventArgs) Handles btnBEL.Click
        If SelectedCountry.ID <> Nations.Belgium Then
            SelectedCountry.ID = Nations.Belgium
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnBRA_Click(sender As Object, e As EventArgs) Handles btnBRA.Click
        If SelectedCountry.ID <> Nations.Brazil Then
            SelectedCountry.ID = Nations.Brazil
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnCHI_Click(sender As Object, e As EventArgs) Handles btnCHI.Click
        If SelectedCountry.ID <> Nations.Chile Then
            SelectedCountry.ID = Nations.Chile
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnFRA_Click(sender As Object, e As EventArgs) Handles btnFRA.Click
        If SelectedCountry.ID <> Nations.France Then
            SelectedCountry.ID = Nations.France
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnENG_Click(sender As Object, e As EventArgs) Handles btnENG.Click
        If SelectedCountry.ID <> Nations.England Then
            SelectedCountry.ID = Nations.England
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnGER_Click(sender As Object, e As EventArgs) Handles btnGER.Click
        If SelectedCountry.ID <> Nations.Germany Then
            SelectedCountry.ID = Nations.Germany
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnHOL_Click(sender As Object, e As EventArgs) Handles btnHOL.Click
        If SelectedCountry.ID <> Nations.Holland Then
            SelectedCountry.ID = Nations.Holland
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnITA_Click(sender As Object, e As EventArgs) Handles btnITA.Click
        If SelectedCountry.ID <> Nations.Italy Then
            SelectedCountry.ID = Nations.Italy
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnPOR_Click(sender As Object, e As EventArgs) Handles btnPOR.Click
        If SelectedCountry.ID <> Nations.Portugal Then
            SelectedCountry.ID = Nations.Portugal
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnRUS_Click(sender As Object, e As EventArgs) Handles btnRUS.Click
        If SelectedCountry.ID <> Nations.Russia Then
            SelectedCountry.ID = Nations.Russia
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnSPA_Click(sender As Object, e As EventArgs) Handles btnSPA.Click
        If SelectedCountry.ID <> Nations.Spain Then
            SelectedCountry.ID = Nations.Spain
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnSWI_Click(sender As Object, e As EventArgs) Handles btnSWI.Click
        If SelectedCountry.ID <> Nations.Switzerland Then
            SelectedCountry.ID = Nations.Switzerland
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub btnTUR_Click(sender As Object, e As EventArgs) Handles btnTUR.Click
        If SelectedCountry.ID <> Nations.Turkey Then
            SelectedCountry.ID = Nations.Turkey
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    ''' <summary>
    ''' Works like the other country handlers. This is one of the three buttons that EnableButtons
    ''' disables in EA-only mode.
    ''' </summary>
    Private Sub btnUru_Click(sender As Object, e As EventArgs) Handles btnURU.Click
        If SelectedCountry.ID <> Nations.Uruguay Then
            SelectedCountry.ID = Nations.Uruguay
            RaiseEvent CountryFilterChanged(Me)
        End If

    End Sub

    Private Sub lblResetFilters_Click(sender As Object, e As EventArgs) Handles lblResetFilters.Click
        ' The flag lets a single event report both resets, and a click when no filter is set
        ' raises nothing. Example: with Spain and AllLevels selected, only the country is cleared
        ' and FiltersCleared fires once.
        Dim _HasFiltersChanged As Boolean = False

        If SelectedCountry.ID <> Nations.None Then
            SelectedCountry.ID = Nations.None
            _HasFiltersChanged = True
        End If


        If SelectedLevel <> Levels.AllLevels Then
            SelectedLevel = Levels.AllLevels
            _HasFiltersChanged = True
        End If

        If _HasFiltersChanged Then RaiseEvent FiltersCleared(Me, e)

    End Sub

    Private Sub lblSearch_Click(sender As Object, e As EventArgs) Handles lblSearch.Click

        ' Only shows the searcher, which CustomizeLayout hid at start-up; nothing in this class
        ' hides it again.
        searcher.Visible = True

    End Sub
    'Selection
    Private Sub teambox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles teamBox.SelectedIndexChanged
        ' Row 0 of teamBox is the "None" entry when TeamNoneAllowed is set, so list rows sit one
        ' past their TeamList index. Both branches rely on ShowList having been run with the same
        ' TeamNoneAllowed value. A cleared selection (SelectTeam of an unknown team) raises nothing.
        If teamBox.Items.Count > 0 And teamBox.SelectedIndex >= 0 Then
            If TeamNoneAllowed Then
                If teamBox.SelectedIndex = 0 Then
                    ' The None row maps to no TeamList entry, so a new FifaTeam named "None" is
                    ' created each time that row is picked.
                    SelectedTeam = New FifaTeam
                    SelectedTeam.MainName = "None"
                Else
                    ' Example: with the None row present, row 3 selects TeamList(2).
                    SelectedTeam = TeamList(teamBox.SelectedIndex - 1)
                End If
            Else
                SelectedTeam = TeamList(teamBox.SelectedIndex)
            End If

            ' Raised after SelectedTeam is set, so handlers can read the new team and the ID label
            ' has already been updated.
            RaiseEvent SelectedTeamChanged(Me)
        End If


    End Sub

    Private Sub tbButtons_ValueChanged(sender As Object, e As EventArgs) Handles tbButtons.ValueChanged

        ' Goes through the property rather than the field, so ShowButtonsPanel runs and the panel
        ' switches as the track bar moves.
        CurrentButtonsPanel = tbButtons.Value
      
    End Sub

#End Region

#Region "Methods"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CustomizeLayout()
        ' InitializeComponent has to run first, because CustomizeLayout and these lines use the
        ' controls it creates. This line passes teamBox to the searcher as its SearchingList.
        searcher.SearchingList = teamBox

        ' At this point SelectedLevel still holds its initial AllLevels, so the combo starts on
        ' index 0.
        cbLevels.SelectedIndex = SelectedLevel

    End Sub
    ''' <summary>
    ''' Just modify the locations or size of the controls here, instead of using the designer.
    ''' </summary>
    Public Sub CustomizeLayout()
        ' The searcher starts hidden until lblSearch is clicked, and the level combo starts
        ' disabled; nothing in this class enables cbLevels.
        searcher.Visible = False

        cbLevels.Enabled = False
    End Sub

    Public Sub EnableButtons()


        ' Only the Argentina, Chile and Uruguay buttons change. In EA-only mode they are disabled
        ' and drawn in the System style, and otherwise they are enabled with the Standard style
        ' again.
        If IsOnlyEAMode Then
            'Disables the buttons we don't need when fifa games selected are only EA
            btnARG.Enabled = False
            btnARG.FlatStyle = FlatStyle.System
            btnCHI.Enabled = False
            btnCHI.FlatStyle = FlatStyle.System
            btnURU.Enabled = False
            btnURU.FlatStyle = FlatStyle.System

        Else
            btnARG.Enabled = True
            btnARG.FlatStyle = FlatStyle.Standard

            btnCHI.Enabled = True
            btnCHI.FlatStyle = FlatStyle.Standard

            btnURU.Enabled = True
            btnURU.FlatStyle = FlatStyle.Standard


        End If

    End Sub

    ''' <summary>
    ''' Predicate for List.FindIndex. A predicate takes only one argument, so the target ID arrives
    ''' through the SearchingID field, which must be set before the search.
    ''' </summary>
    Private Function FindbyID(ByVal mySearchingItem As FifaTeam) As Boolean
        If mySearchingItem.ID = SearchingID Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works like FindbyID but compares MainName with SearchingName using the = operator, whose
    ''' case handling follows the project's Option Compare setting.
    ''' </summary>
    Private Function FindbyName(ByVal mySearchingItem As FifaTeam) As Boolean
        If mySearchingItem.MainName = SearchingName Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Search keys shared between the SelectTeam overloads and the predicates; each keeps the last
    ''' searched value after the call.
    ''' </summary>
    Dim SearchingID As Integer

    Dim SearchingName As String
    ''' <summary>
    ''' Selects the Team from the passed ID.
    ''' </summary>
    ''' <param name="ID">The team ID to search.</param>
    ''' <remarks></remarks>
    Public Sub SelectTeam(ByVal ID As Integer)

        SearchingID = ID

        ' FindIndex returns the first matching team, or -1 when no team has that ID. TeamList must
        ' already be assigned, since it is Nothing until then.
        Dim _Index As Integer = TeamList.FindIndex(AddressOf FindbyID)
        ' Row offset: an ID found at index 3 selects row 4 when the None row is present, and row 3
        ' when it is not. A miss gives -1, which clears the selection without the None row. With
        ' the None row it selects row 0, so SelectedTeam becomes a "None" team and
        ' SelectedTeamChanged fires.
        If TeamNoneAllowed Then
            teamBox.SelectedIndex = _Index + 1
        Else
            teamBox.SelectedIndex = _Index
        End If

    End Sub
    ''' <summary>
    ''' Selects the team from the passed name.
    ''' </summary>
    ''' <param name="TeamName">The name of the team.</param>
    ''' <remarks></remarks>
    Public Sub SelectTeam(ByVal TeamName As String)

        SearchingName = TeamName

        ' Returns the first team whose name matches and applies the same row offset, so an unknown
        ' name selects the None row when TeamNoneAllowed is set.
        Dim _Index As Integer = TeamList.FindIndex(AddressOf FindbyName)

        If TeamNoneAllowed Then
            teamBox.SelectedIndex = _Index + 1
        Else
            teamBox.SelectedIndex = _Index
        End If

    End Sub

    Public Sub SetControlsDescriptions()

        Dim _Description As String = ""

        With LanguageReader
            ' Each caption is read from the Controls section, and an empty result falls back to
            ' the English default shown in the Else branch.
            .SectionName = "Controls"

            .KeyName = "SearcherButton1"
            _Description = .ReadKey
            If _Description <> "" Then
                searcher.closebutton.Text = _Description
            Else
                searcher.closebutton.Text = "CLOSE"
            End If

            .KeyName = "SearcherButton2"
            _Description = .ReadKey
            If _Description <> "" Then
                searcher.errorbutton.Text = _Description
            Else
                searcher.errorbutton.Text = "RETRY"
            End If

            .KeyName = "TeamSelectorLabel1"
            _Description = .ReadKey
            If _Description <> "" Then
                lblSearch.Text = _Description
            Else
                lblSearch.Text = "Search Team"
            End If

            .KeyName = "TeamSelectorLabel2"
            _Description = .ReadKey
            If _Description <> "" Then
                lblTeamID.Text = _Description
            Else
                lblTeamID.Text = "Selected Team ID:"
            End If
            ' Appends the current ID in the same format as UpdateIDLabel, so the label keeps its
            ' number after the captions are reloaded.
            If Not IsNothing(SelectedTeam) Then lblTeamID.Text = lblTeamID.Text & " " & SelectedTeam.ID

            .KeyName = "TeamSelectorLabel3"
            _Description = .ReadKey
            If _Description <> "" Then
                lblResetFilters.Text = _Description
            Else
                lblResetFilters.Text = "Reset Filters"
            End If
        End With

    End Sub

    Public Sub SetToolTips(ByVal ToTip As ToolTip)

        Dim _Description As String = ""

        With LanguageReader
            ' The ToolTip is supplied by the caller. The same text goes on mainbox and teamBox, so
            ' hovering over the frame or over the list shows the same message.
            .SectionName = "ToolTips"
            .KeyName = "TeamSelector"
            _Description = .ReadKey
            If _Description <> "" Then
                ToTip.SetToolTip(mainbox, _Description)
                ToTip.SetToolTip(teamBox, _Description)
            Else
                ToTip.SetToolTip(mainbox, "Allows teams browsing and selection.")
                ToTip.SetToolTip(teamBox, "Allows teams browsing and selection.")
            End If

            .KeyName = "TeamSelectorIDLabel"
            _Description = .ReadKey
            If _Description <> "" Then
                ToTip.SetToolTip(lblTeamID, _Description)
            Else
                ToTip.SetToolTip(lblTeamID, "Shows the fifa id for the current selected team.")
            End If

            .KeyName = "TeamSelectorResetLabel"
            _Description = .ReadKey
            If _Description <> "" Then
                ToTip.SetToolTip(lblResetFilters, _Description)
            Else
                ToTip.SetToolTip(lblResetFilters, "Resets filters and shows all the teams.")
            End If

            .KeyName = "TeamSelectorSearchControl"
            _Description = .ReadKey
            If _Description <> "" Then
                ToTip.SetToolTip(lblSearch, _Description)
            Else
                ToTip.SetToolTip(lblSearch, "Allows to quickly search a team in the list.")
            End If

        End With

    End Sub


    Public Sub ShowButtonsPanel()
        ' Keeps exactly one of the two button panels visible for 0 and 1; any other value changes
        ' nothing.
        Select Case CurrentButtonsPanel
            Case 0
                pnlButtons0.Visible = True
                pnlButtons1.Visible = False
            Case 1
                pnlButtons1.Visible = True
                pnlButtons0.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the rows in TeamList order, so row i (or i+1 with the None row) is TeamList(i). The
    ''' selection handler and SelectTeam depend on that mapping. In this class it runs only from the
    ''' TeamList setter, so a change to TeamNoneAllowed takes effect when TeamList is assigned
    ''' again.
    ''' </summary>
    Public Sub ShowList()

        'Fills the list with the team names.
        teamBox.Items.Clear()
        ' The None row goes first, so every team row sits one position after its list index.
        If TeamNoneAllowed Then teamBox.Items.Add("None")

        For Each _Team As FifaTeam In TeamList
            teamBox.Items.Add(_Team.MainName)
        Next

    End Sub
    ''' <summary>
    ''' Updates the label with the selected team ID.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateIDLabel()

        ' Uses the same key and spacing as SetControlsDescriptions, so the two paths produce
        ' identical text. LanguageReader is left on the Controls section afterwards.
        If Not IsNothing(SelectedTeam) Then
            Dim _Description As String = ""
            With LanguageReader
                .SectionName = "Controls"
                .KeyName = "TeamSelectorLabel2"
                _Description = .ReadKey
                If _Description <> "" Then
                    lblTeamID.Text = _Description & " " & SelectedTeam.ID
                Else
                    lblTeamID.Text = "Selected Team ID: " & SelectedTeam.ID
                End If

            End With
        End If

    End Sub

#End Region

End Class
