''' <summary>
''' A game model file (.rx3) held whole in memory, so that its data blocks can be read and
''' changed in place.
''' </summary>
Public Class RX3File
    Public Property FileName As String
    Public Property DataStream As IO.MemoryStream

    ''' <summary>
    ''' Reads the whole file into DataStream; a missing file throws and leaves DataStream as it was.
    ''' </summary>
    Public Sub Read()
        Dim bytes As Byte() = IO.File.ReadAllBytes(FileName)
        DataStream = New IO.MemoryStream()
        DataStream.Write(bytes, 0, bytes.Length)
        DataStream.Position = 0
    End Sub
End Class
