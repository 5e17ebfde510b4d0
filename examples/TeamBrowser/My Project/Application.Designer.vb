Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TeamBrowser.TeamBrowser
        End Sub
    End Class
End Namespace
