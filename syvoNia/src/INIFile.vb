Imports System.IO

''' <summary>
''' Reads and writes one key of a settings file of [Section] and Key=Value lines. Section and key
''' names match in any letter case, as the system's own settings files do.
''' </summary>
Public Class INIFile
    Public Property FileName As String
    Public Property SectionName As String
    Public Property KeyName As String

    ''' <summary>
    ''' FileName with its backslashes read as the system's folder separator, so that relative names
    ''' such as "PrgData\x.lng" also work where the separator is "/".
    ''' </summary>
    Private ReadOnly Property Location As String
        Get
            Return If(FileName, "").Replace("\"c, Path.DirectorySeparatorChar)
        End Get
    End Property

    ''' <summary>
    ''' The value of KeyName in SectionName, or "" when the file, the section or the key is missing.
    ''' </summary>
    Public Function ReadKey() As String
        If Not File.Exists(Location) Then Return ""
        Dim inSection As Boolean = False
        For Each line As String In File.ReadAllLines(Location)
            Dim l As String = line.Trim
            If l.StartsWith("[") Then
                inSection = String.Equals(l.Trim("["c, "]"c).Trim, SectionName, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso l.Contains("=") Then
                If String.Equals(l.Substring(0, l.IndexOf("=")).Trim, KeyName, StringComparison.OrdinalIgnoreCase) Then
                    Return l.Substring(l.IndexOf("=") + 1).Trim
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Sets KeyName in SectionName to Value, adding the folder, the file, the section or the key
    ''' when they are missing.
    ''' </summary>
    Public Sub WriteKey(ByVal Value As String)
        Dim lines As New List(Of String)
        If File.Exists(Location) Then lines.AddRange(File.ReadAllLines(Location))
        Dim sectionStart As Integer = -1
        Dim insertAt As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim l As String = lines(i).Trim
            If l.StartsWith("[") Then
                If sectionStart >= 0 Then Exit For
                If String.Equals(l.Trim("["c, "]"c).Trim, SectionName, StringComparison.OrdinalIgnoreCase) Then
                    sectionStart = i
                    insertAt = i + 1
                End If
            ElseIf sectionStart >= 0 AndAlso l <> "" Then
                insertAt = i + 1
                If l.Contains("=") AndAlso String.Equals(l.Substring(0, l.IndexOf("=")).Trim, KeyName, StringComparison.OrdinalIgnoreCase) Then
                    lines(i) = KeyName & "=" & Value
                    File.WriteAllLines(Location, lines)
                    Exit Sub
                End If
            End If
        Next
        If sectionStart < 0 Then
            lines.Add("[" & SectionName & "]")
            insertAt = lines.Count
        End If
        lines.Insert(insertAt, KeyName & "=" & Value)
        Dim folder As String = Path.GetDirectoryName(Location)
        If folder <> "" AndAlso Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        File.WriteAllLines(Location, lines)
    End Sub
End Class
