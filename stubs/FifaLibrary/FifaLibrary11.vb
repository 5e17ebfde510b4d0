' Stand-in for the outside FIFA modding library of the 2011 generation (FifaLibrary11), written
' from syvoNia's calls only. It finds the game folder as the game's installer registers it (GameDir);
' the file table reads the archives (EA BIG layout) of GameDir\Game; compressed entries use the
' "CMP1" + length + deflate form of the fifafs-win stand-in; team logos are kept as PNG files under
' GameDir\Game\data\ui\imgassets.
Namespace FifaLibrary11

    Public Class FifaEnvironment
        Public Shared Property FifaFat As FifaFat

        ''' <summary>
        ''' The value Install Dir of HKEY_LOCAL_MACHINE\SOFTWARE\EA SPORTS\FIFA 11, or of its
        ''' WOW6432NODE twin; Nothing when the game is not registered.
        ''' </summary>
        Friend Shared Function GameDir() As String
            For Each key As String In {"SOFTWARE\EA SPORTS\FIFA 11", "SOFTWARE\WOW6432NODE\EA SPORTS\FIFA 11"}
                Dim folder As Object = Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\" & key, "Install Dir", Nothing)
                If folder IsNot Nothing Then Return folder.ToString
            Next
            Return Nothing
        End Function

        Public Shared Function Initialize() As Boolean
            FifaFat = New FifaFat()
            Return True
        End Function

        ''' <summary>
        ''' Reads the entry tables of GameDir\Game\*.big; without a game folder the table is empty.
        ''' </summary>
        Public Shared Function OpenFat() As Boolean
            If FifaFat Is Nothing Then Return False
            Dim folder As String = GameDir()
            If folder <> "" AndAlso IO.Directory.Exists(IO.Path.Combine(folder, "Game")) Then
                For Each big As String In IO.Directory.GetFiles(IO.Path.Combine(folder, "Game"), "*.big")
                    FifaFat.AddArchive(big)
                Next
            End If
            Return True
        End Function
    End Class

    Public Class FifaFat
        Private ReadOnly Entries As New Dictionary(Of String, FifaFile)(StringComparer.OrdinalIgnoreCase)

        Friend Sub AddArchive(ByVal BigFileName As String)
            Using reader As New IO.BinaryReader(IO.File.OpenRead(BigFileName))
                reader.ReadBytes(8)
                Dim count As Integer = ReadBigEndian(reader)
                reader.ReadBytes(4)
                For i As Integer = 1 To count
                    Dim offset As Integer = ReadBigEndian(reader)
                    Dim size As Integer = ReadBigEndian(reader)
                    Dim name As New Text.StringBuilder
                    Dim c As Byte = reader.ReadByte()
                    While c <> 0
                        name.Append(ChrW(c))
                        c = reader.ReadByte()
                    End While
                    Entries(name.ToString.Replace("\", "/")) = New FifaFile(BigFileName, offset, size)
                Next
            End Using
        End Sub

        Private Shared Function ReadBigEndian(ByVal reader As IO.BinaryReader) As Integer
            Dim b As Byte() = reader.ReadBytes(4)
            Return (CInt(b(0)) << 24) Or (CInt(b(1)) << 16) Or (CInt(b(2)) << 8) Or b(3)
        End Function

        ''' <summary>
        ''' The archived file of that name, or Nothing.
        ''' </summary>
        Public Function GetArchivedFile(ByVal Name As String) As FifaFile
            Dim found As FifaFile = Nothing
            Entries.TryGetValue(Name.Replace("\", "/"), found)
            Return found
        End Function
    End Class

    Public Class FifaFile
        Public Property Data As Byte()

        Friend Sub New(ByVal BigFileName As String, ByVal Offset As Integer, ByVal Size As Integer)
            Using stream As IO.FileStream = IO.File.OpenRead(BigFileName)
                stream.Seek(Offset, IO.SeekOrigin.Begin)
                Data = New Byte(Size - 1) {}
                stream.Read(Data, 0, Size)
            End Using
        End Sub

        Public ReadOnly Property IsCompressed As Boolean
            Get
                Return Data.Length >= 8 AndAlso Text.Encoding.ASCII.GetString(Data, 0, 4) = "CMP1"
            End Get
        End Property

        Public Sub Decompress()
            If Not IsCompressed Then Exit Sub
            Dim plain(BitConverter.ToInt32(Data, 4) - 1) As Byte
            Using inflater As New IO.Compression.DeflateStream(New IO.MemoryStream(Data, 8, Data.Length - 8), IO.Compression.CompressionMode.Decompress)
                Dim read As Integer = 0
                While read < plain.Length
                    Dim n As Integer = inflater.Read(plain, read, plain.Length - read)
                    If n = 0 Then Exit While
                    read += n
                End While
            End Using
            Data = plain
        End Sub
    End Class

    Public Class FifaBigFile
        Public Property Data As Byte()

        Public Sub New(ByVal File As FifaFile)
            Data = File.Data
        End Sub

        Public Sub New(ByVal FileName As String)
            Data = IO.File.ReadAllBytes(FileName)
        End Sub
    End Class

    ''' <summary>
    ''' A team's crest and logos, kept as PNG files named after the team ID.
    ''' </summary>
    Public Class Team
        Private ReadOnly ID As Integer

        Public Sub New(ByVal ID As Integer)
            Me.ID = ID
        End Sub

        Private Function LogoFile(ByVal Kind As String) As String
            Return IO.Path.Combine(If(FifaEnvironment.GameDir(), ""), "Game", "data", "ui", "imgassets", Kind, Kind & ID.ToString & ".png")
        End Function

        Private Function ReadLogo(ByVal Kind As String) As Bitmap
            If Not IO.File.Exists(LogoFile(Kind)) Then Return Nothing
            Using ms As New IO.MemoryStream(IO.File.ReadAllBytes(LogoFile(Kind)))
                Return New Bitmap(ms)
            End Using
        End Function

        Private Sub WriteLogo(ByVal Kind As String, ByVal Logo As Bitmap)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(LogoFile(Kind)))
            Logo.Save(LogoFile(Kind), Imaging.ImageFormat.Png)
        End Sub

        Public Function GetCrest() As Bitmap
            Return ReadLogo("crest")
        End Function

        Public Function GetLargeLogo() As Bitmap
            Return ReadLogo("largelogo")
        End Function

        Public Function GetSmallLogo() As Bitmap
            Return ReadLogo("smalllogo")
        End Function

        Public Sub SetLargeLogo(ByVal Logo As Bitmap)
            WriteLogo("largelogo", Logo)
        End Sub

        Public Sub SetSmallLogo(ByVal Logo As Bitmap)
            WriteLogo("smalllogo", Logo)
        End Sub
    End Class

End Namespace
