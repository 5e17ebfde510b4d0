' Stand-in for Adobe Photoshop's automation object (ProgId "Photoshop.Application"), written from
' PhotoshopWorker's calls only: it keeps the action sets it is asked to load.
<Runtime.InteropServices.ComVisible(True)>
<Runtime.InteropServices.ProgId("Photoshop.Application")>
Public Class Application
    Public ReadOnly Property LoadedFiles As New List(Of String)

    ''' <summary>
    ''' Opens a file such as an actions set (.atn); a missing file throws.
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("File not found.", FileName)
        LoadedFiles.Add(FileName)
    End Sub
End Class
