Imports System.IO
Imports System.Text

''' <summary>
''' A text file in the service or resources folder: a tab-separated table whose first line names
''' the columns, or a listing searched line by line.
''' </summary>
Public Class TXTFile
    Public Property Path As String
    Public Property FileName As String
    ''' <summary>
    ''' "unicode" reads UTF-16 LE, as the game's exported tables are written; anything else reads
    ''' UTF-8 (a byte order mark always wins).
    ''' </summary>
    Public Property EncodingSet As String = ""
    Public Property Table As DataTable

    ''' <summary>
    ''' Path and FileName joined; setting it splits the name into the two.
    ''' </summary>
    Public Property FullName As String
        Get
            Return Path & "\" & FileName
        End Get
        Set(value As String)
            Path = IO.Path.GetDirectoryName(value)
            FileName = IO.Path.GetFileName(value)
        End Set
    End Property

    Private Function ReadLines() As String()
        Dim enc As Encoding = Encoding.UTF8
        If EncodingSet.ToLower = "unicode" Then enc = Encoding.Unicode
        Return File.ReadAllLines(FullName, enc)
    End Function

    ''' <summary>
    ''' Fills Table: one text column per name of the first line, one row per following line.
    ''' </summary>
    Public Sub LoadTable()
        Dim lines As String() = ReadLines()
        Table = New DataTable(IO.Path.GetFileNameWithoutExtension(FileName))
        For Each columnName As String In lines(0).Split(ControlChars.Tab)
            Table.Columns.Add(columnName.Trim, GetType(String))
        Next
        For i As Integer = 1 To lines.Length - 1
            If lines(i).Trim = "" Then Continue For
            Dim cells As String() = lines(i).Split(ControlChars.Tab)
            Dim row As DataRow = Table.NewRow
            For c As Integer = 0 To Math.Min(cells.Length, Table.Columns.Count) - 1
                row(c) = cells(c)
            Next
            Table.Rows.Add(row)
        Next
    End Sub

    Public Function SearchString(ByVal Text As String) As Boolean
        Return SearchStringLines(Text).Count > 0
    End Function

    ''' <summary>
    ''' The lines of the file that contain Text.
    ''' </summary>
    Public Function SearchStringLines(ByVal Text As String) As ArrayList
        Dim found As New ArrayList
        For Each line As String In ReadLines()
            If line.Contains(Text) Then found.Add(line)
        Next
        Return found
    End Function
End Class
