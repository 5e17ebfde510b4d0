' Stand-in for the fifafs-win archive tool, written from how FifaFSWorker calls it.

''' <summary>
''' One entry of a BIG archive. Data is filled only when the archive is rewritten.
''' </summary>
Public Class BigEntry
    Public Property Name As String
    Public Property Offset As Long
    Public Property Size As Long
    Public Property Data As Byte()
End Class

''' <summary>
''' Runs one command per call and returns 0 on success, 1 with a message on stderr otherwise.
''' Archives use the EA BIG layout: "BIGF" (or "BIG4" when read), UInt32 total size (little-endian),
''' UInt32 entry count and UInt32 header size (big-endian), then per entry UInt32 offset, UInt32 size
''' (big-endian) and a zero-terminated ASCII name, then the data.
''' </summary>
Module Program

    ' Compressed files start with this magic and the original length (Int32, little-endian),
    ' followed by DeflateStream data.
    Private ReadOnly CompressMagic As Byte() = Encoding.ASCII.GetBytes("CMP1")

    Function Main(ByVal args As String()) As Integer
        Try
            If args.Length = 0 Then Return Fail("usage: fifafs-win -l|-makebh|-delfrombh|-e|-ar|-del|-compress|-decompress|-createbig|-fix ...")

            Select Case args(0).ToLower()
                Case "-l"
                    If args.Length < 3 Then Return Fail("usage: -l big txt")
                    Return ListArchive(args(1), args(2))
                Case "-makebh"
                    If args.Length < 2 Then Return Fail("usage: -makebh big")
                    Return MakeBH(args(1))
                Case "-delfrombh"
                    If args.Length < 3 Then Return Fail("usage: -delfrombh archive name")
                    Return DeleteFromBH(args(1), args(2))
                Case "-e"
                    If args.Length < 4 Then Return Fail("usage: -e big name out")
                    Return ExtractEntry(args(1), args(2), args(3))
                Case "-ar"
                    If args.Length < 4 Then Return Fail("usage: -ar big name[|c] file")
                    Return AddOrReplaceEntry(args(1), args(2), args(3))
                Case "-del"
                    If args.Length < 3 Then Return Fail("usage: -del big name")
                    Return DeleteEntry(args(1), args(2))
                Case "-compress"
                    If args.Length < 2 Then Return Fail("usage: -compress file")
                    Return CompressInPlace(args(1))
                Case "-decompress"
                    If args.Length < 2 Then Return Fail("usage: -decompress file")
                    Return DecompressInPlace(args(1))
                Case "-createbig"
                    If args.Length < 2 Then Return Fail("usage: -createbig big")
                    WriteBig(FixPath(args(1)), New List(Of BigEntry))
                    Console.WriteLine("created " & FixPath(args(1)))
                    Return 0
                Case "-fix"
                    If args.Length < 2 Then Return Fail("usage: -fix folder")
                    Return CheckFolder(String.Join(" ", args, 1, args.Length - 1))
                Case Else
                    Return Fail("unknown command: " & args(0))
            End Select
        Catch ex As Exception
            Return Fail(ex.Message)
        End Try
    End Function

    Private Function Fail(ByVal message As String) As Integer
        Console.Error.WriteLine("fifafs-win: " & message)
        Return 1
    End Function

    ''' <summary>
    ''' Paths arrive with backslashes; turn them into slashes so they work without MONO_IOMAP.
    ''' </summary>
    Private Function FixPath(ByVal path As String) As String
        Return path.Trim().Replace("\", "/")
    End Function

    ''' <summary>
    ''' In-archive names are stored lower case with forward slashes and no leading slash.
    ''' </summary>
    Private Function FixName(ByVal name As String) As String
        Return name.Trim().Replace("\", "/").TrimStart("/"c).ToLower()
    End Function

    ''' <summary>
    ''' The .bh sits beside the archive: the archive path without ".big", plus ".bh".
    ''' </summary>
    Private Function BHPath(ByVal archive As String) As String
        Dim path As String = FixPath(archive)
        If path.ToLower().EndsWith(".big") Then path = path.Substring(0, path.Length - 4)
        Return path & ".bh"
    End Function

    ' ---- BIG reading and writing ----

    Private Function ReadUInt32BE(ByVal reader As BinaryReader) As Long
        Dim b As Byte() = reader.ReadBytes(4)
        If b.Length < 4 Then Throw New InvalidDataException("unexpected end of header")
        Return (CLng(b(0)) << 24) Or (CLng(b(1)) << 16) Or (CLng(b(2)) << 8) Or CLng(b(3))
    End Function

    Private Sub WriteUInt32BE(ByVal writer As BinaryWriter, ByVal value As Long)
        writer.Write(New Byte() {CByte((value >> 24) And &HFF), CByte((value >> 16) And &HFF), CByte((value >> 8) And &HFF), CByte(value And &HFF)})
    End Sub

    ''' <summary>
    ''' Reads the entry table. With loadData the bytes of every entry are read as well.
    ''' Throws InvalidDataException when the file is not a valid archive.
    ''' </summary>
    Private Function ReadBig(ByVal path As String, ByVal loadData As Boolean) As List(Of BigEntry)
        Dim entries As New List(Of BigEntry)
        Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim reader As New BinaryReader(stream)
            Dim magic As String = Encoding.ASCII.GetString(reader.ReadBytes(4))
            If magic <> "BIGF" And magic <> "BIG4" Then Throw New InvalidDataException(path & " is not a BIG archive")
            reader.ReadUInt32() ' total size, little-endian; not trusted
            Dim count As Long = ReadUInt32BE(reader)
            Dim headerSize As Long = ReadUInt32BE(reader)
            If headerSize > stream.Length Or count * 9 > headerSize Then Throw New InvalidDataException(path & ": bad header")

            For i As Long = 1 To count
                Dim entry As New BigEntry
                entry.Offset = ReadUInt32BE(reader)
                entry.Size = ReadUInt32BE(reader)
                Dim name As New List(Of Byte)
                Do
                    If stream.Position >= stream.Length Then Throw New InvalidDataException(path & ": unterminated name")
                    Dim b As Byte = reader.ReadByte()
                    If b = 0 Then Exit Do
                    name.Add(b)
                Loop
                entry.Name = Encoding.ASCII.GetString(name.ToArray())
                If entry.Offset + entry.Size > stream.Length Then Throw New InvalidDataException(path & ": entry " & entry.Name & " lies outside the file")
                entries.Add(entry)
            Next

            If loadData Then
                For Each entry As BigEntry In entries
                    stream.Position = entry.Offset
                    entry.Data = reader.ReadBytes(CInt(entry.Size))
                Next
            End If
        End Using
        Return entries
    End Function

    ''' <summary>
    ''' Writes the entries (with their Data) as a "BIGF" archive; offsets are set here.
    ''' </summary>
    Private Sub WriteBig(ByVal path As String, ByVal entries As List(Of BigEntry))
        Dim headerSize As Long = 16
        For Each entry As BigEntry In entries
            headerSize += 8 + Encoding.ASCII.GetByteCount(entry.Name) + 1
        Next
        Dim offset As Long = headerSize
        For Each entry As BigEntry In entries
            entry.Offset = offset
            entry.Size = entry.Data.Length
            offset += entry.Size
        Next

        Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)

        Using stream As New FileStream(path, FileMode.Create, FileAccess.Write)
            Dim writer As New BinaryWriter(stream)
            writer.Write(Encoding.ASCII.GetBytes("BIGF"))
            writer.Write(CUInt(offset))
            WriteUInt32BE(writer, entries.Count)
            WriteUInt32BE(writer, headerSize)
            For Each entry As BigEntry In entries
                WriteUInt32BE(writer, entry.Offset)
                WriteUInt32BE(writer, entry.Size)
                writer.Write(Encoding.ASCII.GetBytes(entry.Name))
                writer.Write(CByte(0))
            Next
            For Each entry As BigEntry In entries
                writer.Write(entry.Data)
            Next
            writer.Flush()
        End Using
    End Sub

    Private Function FindEntry(ByVal entries As List(Of BigEntry), ByVal name As String) As BigEntry
        For Each entry As BigEntry In entries
            If FixName(entry.Name) = FixName(name) Then Return entry
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' One line per entry: name;offset;size. Used for both the listing and the .bh index.
    ''' </summary>
    Private Sub WriteEntryLines(ByVal path As String, ByVal entries As List(Of BigEntry))
        Dim text As New StringBuilder
        For Each entry As BigEntry In entries
            text.Append(FixName(entry.Name) & ";" & entry.Offset & ";" & entry.Size & vbLf)
        Next
        File.WriteAllText(path, text.ToString(), New UTF8Encoding(False))
    End Sub

    ' ---- Commands ----

    Private Function ListArchive(ByVal big As String, ByVal txt As String) As Integer
        Dim entries As List(Of BigEntry) = ReadBig(FixPath(big), False)
        WriteEntryLines(FixPath(txt), entries)
        Console.WriteLine(entries.Count & " entries listed to " & FixPath(txt))
        Return 0
    End Function

    Private Function MakeBH(ByVal big As String) As Integer
        ' "Fifa11 Regenerate BH Files" passes the archive name without ".big".
        Dim path As String = FixPath(big)
        If Not File.Exists(path) And File.Exists(path & ".big") Then path = path & ".big"
        Dim entries As List(Of BigEntry) = ReadBig(path, False)
        WriteEntryLines(BHPath(path), entries)
        Console.WriteLine(entries.Count & " entries written to " & BHPath(path))
        Return 0
    End Function

    Private Function DeleteFromBH(ByVal archive As String, ByVal name As String) As Integer
        Dim bh As String = BHPath(archive)
        If Not File.Exists(bh) Then
            Console.WriteLine("no " & bh & ", nothing to do")
            Return 0
        End If
        Dim kept As New List(Of String)
        Dim removed As Integer = 0
        For Each line As String In File.ReadAllLines(bh)
            If line.Trim() = "" Then Continue For
            If FixName(line.Split(";"c)(0)) = FixName(name) Then
                removed += 1
            Else
                kept.Add(line)
            End If
        Next
        If removed > 0 Then
            Dim text As String = ""
            If kept.Count > 0 Then text = String.Join(vbLf, kept) & vbLf
            File.WriteAllText(bh, text, New UTF8Encoding(False))
        End If
        Console.WriteLine(removed & " record(s) of " & FixName(name) & " removed from " & bh)
        Return 0
    End Function

    Private Function ExtractEntry(ByVal big As String, ByVal name As String, ByVal outFile As String) As Integer
        Dim entries As List(Of BigEntry) = ReadBig(FixPath(big), False)
        Dim entry As BigEntry = FindEntry(entries, name)
        If entry Is Nothing Then Return Fail(FixName(name) & " not found in " & FixPath(big))

        Dim data As Byte()
        Using stream As New FileStream(FixPath(big), FileMode.Open, FileAccess.Read)
            stream.Position = entry.Offset
            data = New BinaryReader(stream).ReadBytes(CInt(entry.Size))
        End Using

        Dim path As String = FixPath(outFile)
        Dim folder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        File.WriteAllBytes(path, data)
        Console.WriteLine("extracted " & entry.Name & " to " & path)
        Return 0
    End Function

    Private Function AddOrReplaceEntry(ByVal big As String, ByVal nameArgument As String, ByVal inFile As String) As Integer
        ' "name|c" means: store the data compressed.
        Dim name As String = nameArgument.Trim()
        Dim compressed As Boolean = False
        If name.ToLower().EndsWith("|c") Then
            compressed = True
            name = name.Substring(0, name.Length - 2)
        End If
        name = FixName(name)

        Dim source As String = FixPath(inFile)
        If Not File.Exists(source) Then Return Fail("file not found: " & source)
        Dim data As Byte() = File.ReadAllBytes(source)
        If compressed And Not IsCompressed(data) Then data = Compress(data)

        Dim path As String = FixPath(big)
        Dim entries As New List(Of BigEntry)
        If File.Exists(path) Then entries = ReadBig(path, True)

        Dim entry As BigEntry = FindEntry(entries, name)
        If entry Is Nothing Then
            entry = New BigEntry With {.Name = name}
            entries.Add(entry)
        End If
        entry.Data = data
        WriteBig(path, entries)
        Console.WriteLine("stored " & name & If(compressed, " (compressed)", "") & " in " & path)
        Return 0
    End Function

    Private Function DeleteEntry(ByVal big As String, ByVal name As String) As Integer
        Dim path As String = FixPath(big)
        Dim entries As List(Of BigEntry) = ReadBig(path, True)
        Dim entry As BigEntry = FindEntry(entries, name)
        If entry Is Nothing Then Return Fail(FixName(name) & " not found in " & path)
        entries.Remove(entry)
        WriteBig(path, entries)
        Console.WriteLine("removed " & entry.Name & " from " & path)
        Return 0
    End Function

    ' ---- Compression ----

    Private Function IsCompressed(ByVal data As Byte()) As Boolean
        If data.Length < 8 Then Return False
        For i As Integer = 0 To 3
            If data(i) <> CompressMagic(i) Then Return False
        Next
        Return True
    End Function

    Private Function Compress(ByVal data As Byte()) As Byte()
        Using output As New MemoryStream()
            output.Write(CompressMagic, 0, 4)
            output.Write(BitConverter.GetBytes(data.Length), 0, 4)
            Using deflate As New DeflateStream(output, CompressionMode.Compress, True)
                deflate.Write(data, 0, data.Length)
            End Using
            Return output.ToArray()
        End Using
    End Function

    Private Function Decompress(ByVal data As Byte()) As Byte()
        Dim length As Integer = BitConverter.ToInt32(data, 4)
        Dim result(length - 1) As Byte
        Using input As New MemoryStream(data, 8, data.Length - 8)
            Using deflate As New DeflateStream(input, CompressionMode.Decompress)
                Dim read As Integer = 0
                While read < length
                    Dim n As Integer = deflate.Read(result, read, length - read)
                    If n = 0 Then Throw New InvalidDataException("compressed data ends early")
                    read += n
                End While
            End Using
        End Using
        Return result
    End Function

    Private Function CompressInPlace(ByVal file As String) As Integer
        Dim path As String = FixPath(file)
        If Not IO.File.Exists(path) Then Return Fail("file not found: " & path)
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        If IsCompressed(data) Then
            Console.WriteLine(path & " is already compressed, left unchanged")
            Return 0
        End If
        IO.File.WriteAllBytes(path, Compress(data))
        Console.WriteLine("compressed " & path)
        Return 0
    End Function

    Private Function DecompressInPlace(ByVal file As String) As Integer
        Dim path As String = FixPath(file)
        If Not IO.File.Exists(path) Then Return Fail("file not found: " & path)
        Dim data As Byte() = IO.File.ReadAllBytes(path)
        If Not IsCompressed(data) Then
            Console.WriteLine(path & " is not compressed, left unchanged")
            Return 0
        End If
        IO.File.WriteAllBytes(path, Decompress(data))
        Console.WriteLine("decompressed " & path)
        Return 0
    End Function

    ' ---- Fix ----

    ''' <summary>
    ''' A "$dir_fifaNN$" token stands for the game folder; here it is the current directory.
    ''' Each data*.big in the folder must read as a valid archive.
    ''' </summary>
    Private Function CheckFolder(ByVal argument As String) As Integer
        ' A "/" follows the folder because under Mono an unquoted "\" after the token can arrive eaten.
        Dim folder As String = Text.RegularExpressions.Regex.Replace(argument, "\$dir_[^$]*\$", Directory.GetCurrentDirectory().Replace("$", "$$") & "/")
        folder = FixPath(folder).Replace("//", "/")
        If Not Directory.Exists(folder) Then Return Fail("folder not found: " & folder)

        Dim result As Integer = 0
        Dim files As String() = Directory.GetFiles(folder, "data*.big")
        Array.Sort(files)
        For Each big As String In files
            Try
                Console.WriteLine("checked " & big & ": " & ReadBig(big, False).Count & " entries, ok")
            Catch ex As Exception
                Console.Error.WriteLine("fifafs-win: " & ex.Message)
                result = 1
            End Try
        Next
        Console.WriteLine(files.Length & " archive(s) checked in " & folder)
        Return result
    End Function

End Module
