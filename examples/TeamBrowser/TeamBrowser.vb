''' <summary>
''' Opens the game folder's database, lists its teams and, on Command, shows how many players the
''' chosen team has.
''' </summary>
Public Class TeamBrowser
    Inherits i68FifaFullForm

    WithEvents Selector As New i68TeamSelector With {.Location = New Point(40, 40)}

    Public Sub New()
        NeedDatabase = True
        HasJobSelector = False
        Controls.Add(Selector)
    End Sub

    Public Overrides Sub InitializeSystem()
        MyBase.InitializeSystem()
        LoadTeams()
        Selector.TeamList = Manager.Teams
    End Sub

    Private Sub TeamBrowser_CommandButtonClick(sender As Object, e As EventArgs) Handles Me.CommandButtonClick
        If IsNothing(Selector.SelectedTeam) Then Exit Sub
        Manager.SelectPlayers(Selector.SelectedTeam)
        MainLabelText = Selector.SelectedTeam.MainName & ": " & Manager.Players.Count & " players"
    End Sub
End Class
