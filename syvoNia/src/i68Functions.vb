Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Helpers shared by the forms and the manager: screen sizes, images, files and folders, the
''' system, the registry and byte order. Members are called bare inside the library.
''' </summary>
Public Module i68Functions

    ''' <summary>
    ''' True when the screen is wider than the 1366x768 layout the forms are drawn for.
    ''' </summary>
    Public Function IsWide() As Boolean
        Return Screen.PrimaryScreen.Bounds.Width > 1366
    End Function

    ''' <summary>
    ''' Loads the image through a copy in memory, so the file is not kept locked.
    ''' </summary>
    Public Function LoadAndFreeImage(ByVal FullFileName As String) As Image
        Using ms As New MemoryStream(File.ReadAllBytes(FullFileName))
            Return New Bitmap(Image.FromStream(ms))
        End Using
    End Function

    ''' <summary>
    ''' Hands the address to the system's default browser (through xdg-open outside Windows).
    ''' </summary>
    Public Sub ShowWebPage(ByVal Url As String)
        Try
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then Process.Start(Url) Else Process.Start("xdg-open", Url)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The whole numbers in the text, in order: "D:\Games2015\FIFA 12" gives 2015 and 12. A text
    ''' without a number gives 0, so the first item is always there.
    ''' </summary>
    Public Function FindNumbersintheString(ByVal Text As String) As List(Of Integer)
        Dim numbers As New List(Of Integer)
        For Each m As Match In Regex.Matches(Text, "\d+")
            numbers.Add(CInt(Left(m.Value, 9)))
        Next
        If numbers.Count = 0 Then numbers.Add(0)
        Return numbers
    End Function

    ''' <summary>
    ''' Adds the full name of every file below the folder, subfolders included. A missing folder
    ''' adds nothing.
    ''' </summary>
    Public Sub CreatePathFilesList(ByVal FolderPath As String, ByVal FilesList As List(Of String))
        CreatePathFilesList(FolderPath, "", FilesList)
    End Sub

    ''' <summary>
    ''' As above, only for the files with the given extension (".rx3"); "" takes every file.
    ''' </summary>
    Public Sub CreatePathFilesList(ByVal FolderPath As String, ByVal Extension As String, ByVal FilesList As List(Of String))
        If Not Directory.Exists(FolderPath) Then Exit Sub
        For Each f As String In Directory.GetFiles(FolderPath, "*" & Extension, SearchOption.AllDirectories)
            If Extension = "" OrElse Path.GetExtension(f).ToLower = Extension.ToLower Then FilesList.Add(f)
        Next
    End Sub

    ''' <summary>
    ''' The full names of the files with the given extension directly in the folder.
    ''' </summary>
    Public Function CreateFolderFilesList(ByVal FolderPath As String, ByVal Extension As String) As ArrayList
        Dim FilesList As New ArrayList
        If Directory.Exists(FolderPath) Then
            For Each f As String In Directory.GetFiles(FolderPath, "*" & Extension)
                If Path.GetExtension(f).ToLower = Extension.ToLower Then FilesList.Add(f)
            Next
        End If
        Return FilesList
    End Function

    ''' <summary>
    ''' "Windows XP", "Windows Vista", "Windows 2008", "Windows 7", or the system's own name.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim os As OperatingSystem = Environment.OSVersion
        If os.Platform = PlatformID.Win32NT Then
            Select Case os.Version.Major & "." & os.Version.Minor
                Case "5.1", "5.2"
                    Return "Windows XP"
                Case "6.0"
                    If My.Computer.Info.OSFullName.Contains("Server") Then Return "Windows 2008"
                    Return "Windows Vista"
                Case "6.1"
                    Return "Windows 7"
            End Select
        End If
        Return os.VersionString
    End Function

    Public Function GetOSArchitectureLegacy() As String
        If Environment.Is64BitOperatingSystem Then Return "64b" Else Return "32b"
    End Function

    ''' <summary>
    ''' The value under HKEY_LOCAL_MACHINE\KeyPath, or Nothing when the key or value is missing.
    ''' </summary>
    Public Function ReadRegKey(ByVal KeyPath As String, ByVal ValueName As String) As String
        Try
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(KeyPath)
                If key Is Nothing Then Return Nothing
                Dim value As Object = key.GetValue(ValueName)
                If value Is Nothing Then Return Nothing
                Return value.ToString
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True when a file of that name lies anywhere below the folder.
    ''' </summary>
    Public Function SearchFile(ByVal FolderPath As String, ByVal FileName As String) As Boolean
        If Not Directory.Exists(FolderPath) Then Return False
        Return Directory.GetFiles(FolderPath, FileName, SearchOption.AllDirectories).Length > 0
    End Function

    ''' <summary>
    ''' True when the folder holds a subfolder of that name.
    ''' </summary>
    Public Function SearchFolder(ByVal FolderPath As String, ByVal FolderName As String) As Boolean
        If Not Directory.Exists(FolderPath) Then Return False
        Return Directory.GetDirectories(FolderPath, FolderName).Length > 0
    End Function

    Public Function IsReadOnly(ByVal FullPath As String) As Boolean
        If Not File.Exists(FullPath) AndAlso Not Directory.Exists(FullPath) Then Return False
        Return (File.GetAttributes(FullPath) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly
    End Function

    Public Function RemoveReadOnlyAttribute(ByVal FullPath As String) As Boolean
        Try
            File.SetAttributes(FullPath, File.GetAttributes(FullPath) And Not FileAttributes.ReadOnly)
            Return Not IsReadOnly(FullPath)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub SetHiddenAttribute(ByVal FullPath As String)
        Try
            File.SetAttributes(FullPath, File.GetAttributes(FullPath) Or FileAttributes.Hidden)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A horizontal position of the 1366x768 layout on the current screen.
    ''' </summary>
    Public Function ConvertWidthfrom1366x768Resolution(ByVal X As Integer) As Integer
        Return CInt(X * Screen.PrimaryScreen.Bounds.Width / 1366)
    End Function

    Public Function ConvertHeightfrom1366x768Resolution(ByVal Y As Integer) As Integer
        Return CInt(Y * Screen.PrimaryScreen.Bounds.Height / 768)
    End Function

    ''' <summary>
    ''' The Left that centres a control of that width in its parent, moved by Offset.
    ''' </summary>
    Public Function CenterOnParentHorizontal(ByVal Width As Integer, ByVal ParentWidth As Integer, ByVal Offset As Integer) As Integer
        Return CInt((ParentWidth - Width) / 2) + Offset
    End Function

    ''' <summary>
    ''' Reverses the byte order of a 4-byte value (big-endian file data to an Integer and back).
    ''' </summary>
    Public Function SwapEndianness32(ByVal Bytes As Byte()) As Byte()
        Return New Byte() {Bytes(3), Bytes(2), Bytes(1), Bytes(0)}
    End Function

    ''' <summary>
    ''' The game's dates count the days since 15 October 1582, the first Gregorian day.
    ''' </summary>
    Public Function ConvertGregorianCountertoDate(ByVal Days As Integer) As Date
        Return New Date(1582, 10, 15).AddDays(Days)
    End Function

End Module
