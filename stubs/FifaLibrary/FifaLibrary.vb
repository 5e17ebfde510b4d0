' Stand-in for the outside FIFA modding library (FifaLibrary), written from syvoNia's calls only.
' The game's database codec is not rebuilt: a .db file here holds the DataSet as XML with its
' schema, and the meta file beside it only has to exist.
Namespace FifaLibrary

    Public Class DbFile
        Private ReadOnly DbFileName As String
        Private ReadOnly MetaFileName As String
        Private Data As DataSet

        Public Sub New(ByVal DbFileName As String, ByVal MetaFileName As String)
            Me.DbFileName = DbFileName
            Me.MetaFileName = MetaFileName
        End Sub

        ''' <summary>
        ''' The tables of the db file, in the order they are stored; both files must exist.
        ''' </summary>
        Public Function ConvertToDataSet() As DataSet
            If Not IO.File.Exists(MetaFileName) Then Throw New IO.FileNotFoundException("Meta file not found.", MetaFileName)
            Data = New DataSet()
            Data.ReadXml(DbFileName, XmlReadMode.ReadSchema)
            Return Data
        End Function

        Public Sub ConvertFromDataSet(ByVal Data As DataSet)
            Me.Data = Data
        End Sub

        Public Sub SaveDb(ByVal FileName As String)
            Data.WriteXml(FileName, XmlWriteMode.WriteSchema)
        End Sub
    End Class

    Public Class FifaEnvironment
        Public Shared Function Initialize() As Boolean
            Return True
        End Function
    End Class

    Public Class FifaFat
        Public Property GamePath As String

        ''' <summary>
        ''' The file table of the game folder, or Nothing when the folder has no Game\*.big archive.
        ''' </summary>
        Public Shared Function Create(ByVal GamePath As String) As FifaFat
            Dim gameFolder As String = IO.Path.Combine(GamePath, "Game")
            If Not IO.Directory.Exists(gameFolder) OrElse IO.Directory.GetFiles(gameFolder, "*.big").Length = 0 Then Return Nothing
            Return New FifaFat With {.GamePath = GamePath}
        End Function
    End Class

End Namespace
