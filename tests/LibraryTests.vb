''' <summary>
''' The library parts the Regenerator's jobs rest on: archive listings and kit position blocks.
''' </summary>
Public Class LibraryTests

    <Fact>
    Public Sub FindFifaFileMapsEachListingToItsArchive()
        ' The listing files are named after their archives, and each line reads path;number;number
        ' with forward slashes in lower case.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "listings" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, "data0.txt"), {"data/db/fifa_ng_db.db;96;2", "data/sceneassets/kit/kit_2_0_0.rx3;98;7"})
        File.WriteAllLines(Path.Combine(folder, "data3.txt"), {"data/sceneassets/kit/kit_1_0_0.rx3;100;7"})
        File.WriteAllLines(Path.Combine(folder, "2dheads1.txt"), {"data/ui/imgassets/heads/p1.dds;100;7"})
        File.WriteAllLines(Path.Combine(folder, "cards0.txt"), {"data/ui/cards/c1.dds;100;7"})
        ' LastBigFileID is set to 3, the highest data listing written here, and ServicePath is the
        ' folder the listings are read from.
        Dim manager As New i68FifaManager With {.ServicePath = folder, .LastBigFileID = 3}

        ' The query uses backslashes and mixed case yet matches the lower-case, forward-slash line
        ' in data3.txt, so the lookup ignores both; the answer is the archive name, data3.big.
        Assert.Equal("data3.big", manager.FindFifaFile("Data\SceneAssets\Kit\kit_1_0_0.rx3"))
        ' Listings named 2dheads and cards map to archives in their own folders, not to dataN.big.
        Assert.Equal("data\ui\imgassets\heads\2dheads1.big", manager.FindFifaFile("data\ui\imgassets\heads\p1.dds"))
        Assert.Equal("dlc\dlc_CardsDLL\dlc\cards0.big", manager.FindFifaFile("data\ui\cards\c1.dds"))
        ' No listing holds kit_9, so the result is Nothing rather than an empty string.
        Assert.Null(manager.FindFifaFile("data\sceneassets\kit\kit_9_0_0.rx3"))
        ' The expected order puts kit_1 from data3 before kit_2 from data0, and entries come back
        ' with backslashes.
        Assert.Equal({"data\sceneassets\kit\kit_1_0_0.rx3", "data\sceneassets\kit\kit_2_0_0.rx3"}, manager.FindFifaFileFolders("data\sceneassets\kit\").Cast(Of String))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AGameFoundInAFolderWithoutANumberIsShown()
        Dim game As String = NewFolderWithoutNumber()
        ' This is the shared manager, so the version and path set here remain for later tests; the
        ' assembly runs tests one at a time.
        Dim manager As i68FifaManager = i68FifaForm.Manager
        manager.GameVersionFor = i68FifaManager.GameVersions.Fifa12
        manager.GameVersionOn = i68FifaManager.GameVersions.Fifa12
        manager.IsGameVersionStrict = True
        manager.GamePath = game
        Using form As New i68FifaForm
            Assert.True(form.GetGameVersion())
            ' The folder name holds no digit, and the label still ends with a line break and the
            ' full path.
            Assert.EndsWith(vbCrLf & game, form.MainLabelText)
            ' A parent folder's number above the version and no other number: the version is shown.
            manager.GamePath = game & "2015"
            Assert.True(form.GetGameVersion())
            Assert.EndsWith("FIFA 12 found at" & vbCrLf & game & "2015", form.MainLabelText)
        End Using
        ' A plain delete is enough, since the folder was left empty.
        Directory.Delete(game)
    End Sub

    <Fact>
    Public Sub AnInstalledDemoIsFoundAsADemo()
        Dim manager As New i68FifaManager
        ' The registered path ends in a backslash and is removed on leaving the Using block,
        ' before the asserts.
        Using New RegisteredGame("C:\Games\FIFA 11 demo\")
            manager.GetGamePath(11)
        End Using
        ' The trailing separator is dropped, and a folder named as a demo is reported as one.
        Assert.Equal("C:\Games\FIFA 11 demo", manager.GamePath)
        Assert.True(manager.IsDemoVersion)
    End Sub

    <Fact>
    Public Sub KitPositionBlocksAreReadAndWrittenBackBigEndian()
        ' The upper bound &H460 gives &H461 bytes; all are zero except the block written below.
        Dim bytes(&H460) As Byte
        ' ShirtCrest block: left 1, top 2, right 300, bottom -4, stored big-endian.
        Dim values As Integer() = {1, 2, 300, -4}
        For i As Integer = 0 To 3
            ' BitConverter gives little-endian bytes here, so reversing them yields big-endian;
            ' 300 becomes 00 00 01 2C and -4 becomes FF FF FF FC.
            Dim b As Byte() = BitConverter.GetBytes(values(i))
            Array.Reverse(b)
            Array.Copy(b, 0, bytes, FifaKit.KitObjectsOffsets.ShirtCrest + 4 * i, 4)
        Next
        Dim fileName As String = Path.GetTempFileName()
        File.WriteAllBytes(fileName, bytes)
        Dim kit As New FifaKit With {.FileName = fileName}

        Assert.True(kit.Load())
        Assert.True(kit.LoadRX3Values())
        Assert.Equal(1, kit.ShirtCrestPosition.LeftPosition)
        Assert.Equal(2, kit.ShirtCrestPosition.TopPosition)
        Assert.Equal(300, kit.ShirtCrestPosition.RightPosition)
        Assert.Equal(-4, kit.ShirtCrestPosition.BottomPosition)

        ' &H1020304 goes into the third field of the ShortNumber block, which sits at offset +8,
        ' and must be written as 01 02 03 04.
        kit.ShortNumberPosition.RightPosition = &H1020304
        Assert.True(kit.UpdateRX3Values())
        Dim written As Byte() = kit.RX3File.DataStream.ToArray()
        Assert.Equal(New Byte() {1, 2, 3, 4}, written.Skip(FifaKit.KitObjectsOffsets.ShortNumber + 8).Take(4).ToArray())
        ' The 16 bytes from &H3E0 must come back as they were given, so the update leaves that
        ' range untouched.
        Assert.Equal(bytes.Skip(&H3E0).Take(16).ToArray(), written.Skip(&H3E0).Take(16).ToArray())
        File.Delete(fileName)
    End Sub

    <Fact>
    Public Sub KitLoadOfAMissingFileFails()
        ' A missing file makes both steps return False instead of throwing.
        Dim kit As New FifaKit With {.FileName = Path.Combine(Path.GetTempPath(), "missing.rx3")}
        Assert.False(kit.Load())
        Assert.False(kit.LoadRX3Values())
    End Sub

End Class
