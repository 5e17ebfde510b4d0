Imports ExcelDataReader

''' <summary>
''' An Excel workbook read into a DataSet: one table per sheet, the first row of each sheet naming
''' its columns. A column whose cells are all numbers is typed Double, any other String.
''' </summary>
Public Class XLSXFile
    Public Property Path As String
    Public Property FileName As String
    Public Property DataSet As DataSet

    ''' <summary>
    ''' Each call starts a new DataSet. A missing or locked file throws from File.Open after that,
    ''' so DataSet is left empty rather than holding the previous workbook.
    ''' </summary>
    Public Sub Load()
        DataSet = New DataSet()
        Using stream As IO.FileStream = IO.File.Open(Path & "\" & FileName, IO.FileMode.Open, IO.FileAccess.Read)
            Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                ' The body runs before NextResult is called, so the first sheet is read before
                ' moving on, and each pass reads one sheet to its end.
                Do
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        Dim cells(reader.FieldCount - 1) As Object
                        reader.GetValues(cells)
                        rows.Add(cells)
                    End While
                    DataSet.Tables.Add(ToTable(reader.Name, rows))
                Loop While reader.NextResult()
            End Using
        End Using
    End Sub

    Private Function ToTable(ByVal SheetName As String, ByVal Rows As List(Of Object())) As DataTable
        Dim table As New DataTable(SheetName)
        ' A sheet with no rows gives a table with no columns.
        If Rows.Count = 0 Then Return table
        For c As Integer = 0 To Rows(0).Length - 1
            Dim numeric As Boolean = True
            For r As Integer = 1 To Rows.Count - 1
                ' Empty cells come back as Nothing and do not count against the column. With 23.0,
                ' empty and 31.0 below "Age", the column is Double; a single "n/a" makes it
                ' String.
                If Not IsNothing(Rows(r)(c)) AndAlso Not TypeOf Rows(r)(c) Is Double Then numeric = False
            Next
            table.Columns.Add(CStr(Rows(0)(c)), If(numeric, GetType(Double), GetType(String)))
        Next
        For r As Integer = 1 To Rows.Count - 1
            Dim row As DataRow = table.NewRow
            For c As Integer = 0 To Rows(0).Length - 1
                ' Skipped cells stay DBNull in the row.
                If Not IsNothing(Rows(r)(c)) Then row(c) = Rows(r)(c)
            Next
            table.Rows.Add(row)
        Next
        Return table
    End Function
End Class
