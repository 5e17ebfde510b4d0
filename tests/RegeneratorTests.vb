''' <summary>
''' The Regenerator window's own jobs, driven through its methods (a display is needed).
''' </summary>
Public Class RegeneratorTests

    Private Shared Function SettingsFile() As String
        Return My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\i68FifaManager12\" & Application.ProductName & ".ini"
    End Function

    <Fact>
    Public Sub SettingsAreWrittenAtExitAndReadBackAtStart()
        If File.Exists(SettingsFile()) Then File.Delete(SettingsFile())
        Dim gameFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "game" & Guid.NewGuid.ToString("N"))).FullName
        Dim first As New alveNix.Regenerator()
        first.SetCompatibility()
        i68FifaForm.Manager.GamePath = gameFolder
        i68FifaForm.Manager.GameVersionOn = i68FifaManager.GameVersions.FifaManager12
        first.CurrentLanguage = i68FifaForm.ApplicationLanguages.English
        first.isIndexRegenerationRequired = {False, True, False, True, False, True, False, True, True, False, True}
        first.ScriviFileInizializzazione()

        i68FifaForm.Manager.GamePath = Nothing
        Dim second As New alveNix.Regenerator()
        second.SetCompatibility()

        Assert.Equal(i68FifaForm.ApplicationLanguages.English, second.CurrentLanguage)
        Assert.Equal(gameFolder, i68FifaForm.Manager.GamePath)
        Assert.Equal({False, True, False, True, False, True, False, True, True, False, True}, second.isIndexRegenerationRequired)
        File.Delete(SettingsFile())
        Directory.Delete(gameFolder)
    End Sub

End Class
