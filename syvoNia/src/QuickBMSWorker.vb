''' <summary>
''' Runs the QuickBMS tool with the game's script (fifa.bms in ProgramPath) on one file and blocks
''' the caller until the tool exits, as FifaFSWorker does with fifafs-win.
''' </summary>
Public Class QuickBMSWorker
    Public Property FifaPath As String
    Public Property ProgramPath As String
    Public Property WorkingPath As String

    ''' <summary>
    ''' Unpacks the file in place (-o overwrites it in its own folder).
    ''' </summary>
    Public Function DecompressFile(ByVal FullFileName As String)
        Try
            Dim argument As String = "-o """ & ProgramPath & "\fifa.bms"" """ & FullFileName & """ """ & IO.Path.GetDirectoryName(FullFileName) & """"
            Dim quickbms = New Process()
            quickbms.StartInfo.FileName = "quickbms"
            quickbms.StartInfo.Arguments = argument
            quickbms.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            If (WorkingPath <> "") Then
                quickbms.StartInfo.WorkingDirectory = (WorkingPath)
            End If
            quickbms.Start()
            While quickbms.HasExited = False
                Application.DoEvents()
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
