' Reads every table of an Access database file into one DataSet through OLE DB. Load builds
' FullName from Path and FileName and lists the tables from the connection's schema. It then fills
' a DataTable named after each table, and returns False when the file is missing or the connection
' fails.
Imports System.Data.OleDb

Public Class ACCDBFile
    Public Property FileName As String
    Public Property Path As String
    Public Property FullName As String
    Public Property NamesTable As DataTable
    Public Property Dataset As DataSet = New DataSet
    Public Function Load() As Boolean
        Try
            Dim strConnection As String

            FullName = Path + "\" + FileName
            ' A new DataSet each time, so a second Load does not add the rows again.
            Dataset = New DataSet

            If Not System.IO.File.Exists(FullName) Then
                Return False
            End If

            strConnection = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + FullName + ";Persist Security Info=False;"

            Dim DBConnection As New OleDbConnection(strConnection)
            DBConnection.Open()

            NamesTable = DBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)

            If Not NamesTable Is Nothing OrElse NamesTable.Rows.Count > 0 Then
                For tableIndex As Integer = 0 To NamesTable.Rows.Count - 1 Step 1
                    Dim tablename As String = NamesTable.Rows(tableIndex)("table_name").ToString()
                    ' Brackets quote the name, and a ] inside it is doubled, so a table named a]b
                    ' becomes [a]]b].
                    Dim SelectStmt = "SELECT * FROM [" & tablename.Replace("]", "]]") & "]"

                    Dim DBAdapter As New OleDbDataAdapter(SelectStmt, DBConnection)
                    Try
                        ' A table whose fill throws is left out and the loop goes on, so Load can
                        ' return True with only some tables in Dataset.
                        DBAdapter.Fill(Dataset, tablename)
                    Catch ex As Exception

                    End Try
                Next
            End If

            DBConnection.Close()

        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
End Class
