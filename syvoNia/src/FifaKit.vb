''' <summary>
''' Holds one kit's database fields and the edge positions of its crests, names and numbers, which
''' are stored in the data stream of an RX3File. On the database side, LoadDBValues and
''' UpdateDBValues read and write four fields of one row of i68FifaManager.Database.Tables(19). On
''' the file side, Load must run first so that RX3File has read FileName. After that, LoadRX3Values
''' reads each FifaKitObject from a fixed offset, and UpdateRX3Values writes them back to the same
''' offsets. Each FifaKitObject is four 32-bit values, so the blocks from &amp;H3E0 to &amp;H450 sit
''' 16 bytes apart without overlapping.
''' </summary>
Public Class FifaKit

    Public Enum KitTypes
        Home
        Away
        Goalie
        Third
        Alternative
    End Enum

    ''' <summary>
    ''' Byte offsets from the start of the RX3 data stream where each block of four values begins;
    ''' FifaKitObject seeks to them directly.
    ''' </summary>
    Public Enum KitObjectsOffsets
        Collar = &H3D8     ' Collar setting
        ShirtCrest = &H3E0
        ShortCrest = &H440

        ShirtName = &H410
        ShirtBackNumber = &H3F0 ' Shirt Backnumber Offset
        ShirtFrontNumber = &H400
        ShortNumber = &H450
        RoundedShirtNameCenter = &H420
        RoundedShirtNameTangent = &H430
    End Enum

    Public Property ID As Integer
    Public Property TeamID As Integer
    Public Property TypeID As Integer
    Public Property CollarType As Integer

    Public Property FileName As String
    Public Property RX3File As RX3File

    Property CurrentObjectOffset As KitObjectsOffsets

    ''' <summary>
    ''' One block of four positions at Offset. Offset must be set before Load or Save, because both
    ''' seek to it and it starts at 0.
    ''' </summary>
    Public Class FifaKitObject

        Public Property Offset As KitObjectsOffsets

        Public Property LeftPosition As Integer
        Public Property RightPosition As Integer
        Public Property TopPosition As Integer
        Public Property BottomPosition As Integer

        ''' <summary>
        ''' The properties are assigned only after ReadData returns, so on an exception, such as a
        ''' Nothing stream, all four keep their old values and False comes back.
        ''' </summary>
        Public Function Load(ByVal RX3Stream As IO.MemoryStream) As Boolean
            Dim Values(3) As Integer

            Try
                Values = ReadData(RX3Stream)

                ' File order is left, top, right, bottom: for ShirtCrest, LeftPosition comes from
                ' &H3E0, TopPosition from &H3E4, RightPosition from &H3E8 and BottomPosition from
                ' &H3EC.
                LeftPosition = Values(0)
                TopPosition = Values(1)
                RightPosition = Values(2)
                BottomPosition = Values(3)

            Catch ex As Exception
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Reads four consecutive 32-bit values starting at Offset. For ShirtCrest (&amp;H3E0) they
        ''' come from &amp;H3E0, &amp;H3E4, &amp;H3E8 and &amp;H3EC. Each passes through
        ''' SwapEndianness32 before BitConverter turns it into an Integer.
        ''' </summary>
        Public Function ReadData(ByVal RX3Stream As IO.MemoryStream) As Integer()
            Dim Values(3) As Integer
            Dim byteList(3) As Byte

            ' The seek is absolute, so the stream's earlier position does not matter; after the
            ' loop the stream sits 16 bytes past Offset.
            RX3Stream.Seek(Offset, IO.SeekOrigin.Begin)
            For i As Integer = 0 To 3 Step 1
                RX3Stream.Read(byteList, 0, 4)
                byteList = SwapEndianness32(byteList)
                Values(i) = BitConverter.ToInt32(byteList, 0)
            Next

            Return Values
        End Function

        ''' <summary>
        ''' Always returns True; a stream error reaches the caller as an exception instead.
        ''' </summary>
        Public Function Save(ByVal RX3Stream As IO.MemoryStream) As Boolean
            Dim Values(3) As Integer
            Values(0) = LeftPosition
            Values(1) = TopPosition
            Values(2) = RightPosition
            Values(3) = BottomPosition

            WriteData(RX3Stream, Values)
            Return True
        End Function

        Public Function WriteData(ByVal RX3Stream As IO.MemoryStream, ByVal Values As Integer()) As Boolean

            ' Overwrites the 16 bytes from Offset in place, in the same left, top, right, bottom
            ' order that Load reads.
            RX3Stream.Seek(Offset, IO.SeekOrigin.Begin)

            Dim byteList As Byte()

            For i As Integer = 0 To 3 Step 1

                ' GetBytes gives the machine's byte order, and SwapEndianness32 is applied just as
                ' ReadData applies it on the way in.
                byteList = BitConverter.GetBytes(Values(i))
                byteList = SwapEndianness32(byteList)
                RX3Stream.Write(byteList, 0, 4)

            Next

            Return True
        End Function
    End Class

    Property LeftPosition As Integer
    Property RightPosition As Integer
    Property TopPosition As Integer
    Property BottomPosition As Integer

    ''' <summary>
    ''' Every block is created with the kit, so LoadRX3Values and UpdateRX3Values can set Offset on
    ''' it without creating it first.
    ''' </summary>
    Property ShirtCrestPosition As FifaKitObject = New FifaKitObject
    Property ShortCrestPosition As FifaKitObject = New FifaKitObject

    Property ShirtNamePosition As FifaKitObject = New FifaKitObject
    Property ShirtBackNumberPosition As FifaKitObject = New FifaKitObject
    Property ShirtFrontNumberPosition As FifaKitObject = New FifaKitObject
    Property ShortNumberPosition As FifaKitObject = New FifaKitObject

    Property RoundedShirtNameCenterPosition As FifaKitObject = New FifaKitObject
    Property RoundedShirtNameTangentPosition As FifaKitObject = New FifaKitObject

    ReadOnly Property SizeLogo As System.Drawing.Size
        Get
            Return New System.Drawing.Size(128, 128)
        End Get
    End Property
    ReadOnly Property SizeShirt As System.Drawing.Size
        Get
            Return New System.Drawing.Size(1024, 1024)
        End Get
    End Property
    ''' <summary>
    ''' The 2GK and 3GK sizes are two and three times the base: SizeShirt at 1024x1024 gives
    ''' 2048x2048 and 3072x3072.
    ''' </summary>
    ReadOnly Property SizeShirt2GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(2048, 2048)
        End Get
    End Property
    ReadOnly Property SizeShirt3GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(3072, 3072)
        End Get
    End Property

    ReadOnly Property SizeShirtMap As System.Drawing.Size
        Get
            Return New System.Drawing.Size(256, 512)
        End Get
    End Property
    ReadOnly Property SizeShirtMap2GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(512, 1024)
        End Get
    End Property
    ReadOnly Property SizeShirtMap3GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(768, 1536)
        End Get
    End Property

    ReadOnly Property SizeShort As System.Drawing.Size
        Get
            Return New System.Drawing.Size(1024, 512)
        End Get
    End Property
    ReadOnly Property SizeShort2GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(2048, 1024)
        End Get
    End Property
    ReadOnly Property SizeShort3GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(3072, 1536)
        End Get
    End Property

    ''' <summary>
    ''' Map sizes scale the same way; for shorts, 512x256 becomes 1024x512, equal to SizeShort, and
    ''' then 1536x768.
    ''' </summary>
    ReadOnly Property SizeShortMap As System.Drawing.Size
        Get
            Return New System.Drawing.Size(512, 256)
        End Get
    End Property
    ReadOnly Property SizeShortMap2GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(1024, 512)
        End Get
    End Property
    ReadOnly Property SizeShortMap3GK As System.Drawing.Size
        Get
            Return New System.Drawing.Size(1536, 768)
        End Get
    End Property


    ''' <summary>
    ''' RX3File is set from construction, though Load replaces it with a fresh instance.
    ''' </summary>
    Public Sub New()
        RX3File = New RX3File
    End Sub

    ''' <summary>
    ''' TeamID and TypeID must be set first, since they build the filter: TeamID 5 and TypeID 0 give
    ''' teamtechid=5 and teamkittypetechid=0. Only the first matching row is used, and ID, TypeID,
    ''' TeamID and CollarType are copied from its columns 29, 27, 31 and 18. With no return type
    ''' declared, the Boolean comes back as Object.
    ''' </summary>
    Public Function LoadDBValues()
        Dim Query As String = "teamtechid=" + TeamID.ToString + " and teamkittypetechid=" + TypeID.ToString
        Dim TeamKitRows() As DataRow = i68FifaManager.Database.Tables(19).Select(Query)

        If TeamKitRows.Length > 0 Then
            Dim CurrentRow As Integer = i68FifaManager.Database.Tables(19).Rows.IndexOf(TeamKitRows(0))
            ID = i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(29)
            TypeID = i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(27)
            TeamID = i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(31)
            CollarType = i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(18)
            Return True
        Else
            Return False
        End If
    End Function

    Public Function LoadRX3Values() As Boolean

        Try
            ' Offset must be set before each Load, because ReadData seeks to it. RX3File must
            ' already hold a read stream, so Load runs first. A failure stops the remaining
            ' blocks and gives False, while earlier ones keep their new values.
            ShirtCrestPosition.Offset = KitObjectsOffsets.ShirtCrest
            If Not ShirtCrestPosition.Load(RX3File.DataStream) Then Return False
            ShortCrestPosition.Offset = KitObjectsOffsets.ShortCrest
            If Not ShortCrestPosition.Load(RX3File.DataStream) Then Return False

            ShirtNamePosition.Offset = KitObjectsOffsets.ShirtName
            If Not ShirtNamePosition.Load(RX3File.DataStream) Then Return False
            ShirtBackNumberPosition.Offset = KitObjectsOffsets.ShirtBackNumber
            If Not ShirtBackNumberPosition.Load(RX3File.DataStream) Then Return False
            ShirtFrontNumberPosition.Offset = KitObjectsOffsets.ShirtFrontNumber
            If Not ShirtFrontNumberPosition.Load(RX3File.DataStream) Then Return False
            ShortNumberPosition.Offset = KitObjectsOffsets.ShortNumber
            If Not ShortNumberPosition.Load(RX3File.DataStream) Then Return False

            RoundedShirtNameCenterPosition.Offset = KitObjectsOffsets.RoundedShirtNameCenter
            If Not RoundedShirtNameCenterPosition.Load(RX3File.DataStream) Then Return False
            RoundedShirtNameTangentPosition.Offset = KitObjectsOffsets.RoundedShirtNameTangent
            If Not RoundedShirtNameTangentPosition.Load(RX3File.DataStream) Then Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Replaces RX3File with a new one for FileName and reads it. If Read throws, the result is
    ''' False and the new, unread RX3File stays in place, so the previous stream is gone either way.
    ''' </summary>
    Public Function Load()

        RX3File = New RX3File
        RX3File.FileName = FileName

        Try
            RX3File.Read()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Finds the row by teamkitid=ID and writes the four fields to columns 29, 27, 31 and 18, the
    ''' same ones LoadDBValues reads. At least one row must match ID, and only the first is changed.
    ''' The change is made only to the in-memory DataRow.
    ''' </summary>
    Public Sub UpdateDBValues()
        Dim Query As String = "teamkitid=" + ID.ToString
        Dim TeamKitRows() As DataRow = i68FifaManager.Database.Tables(19).Select(Query)
        Dim CurrentRow As Integer = i68FifaManager.Database.Tables(19).Rows.IndexOf(TeamKitRows(0))

        i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(29) = ID
        i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(27) = TypeID
        i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(31) = TeamID
        i68FifaManager.Database.Tables(19).Rows(CurrentRow).Item(18) = CollarType
    End Sub

    ''' <summary>
    ''' Writes every block back at the offset LoadRX3Values reads it from. Offsets are set again so
    ''' that a block never loaded still lands in its own place rather than at 0. The changes go only
    ''' into RX3File.DataStream. An exception stops the remaining blocks and gives False, with the
    ''' earlier ones already written.
    ''' </summary>
    Public Function UpdateRX3Values() As Boolean

        Try
            ShirtCrestPosition.Offset = KitObjectsOffsets.ShirtCrest
            ShirtCrestPosition.Save(RX3File.DataStream)
            ShortCrestPosition.Offset = KitObjectsOffsets.ShortCrest
            ShortCrestPosition.Save(RX3File.DataStream)

            ShirtNamePosition.Offset = KitObjectsOffsets.ShirtName
            ShirtNamePosition.Save(RX3File.DataStream)
            ShirtBackNumberPosition.Offset = KitObjectsOffsets.ShirtBackNumber
            ShirtBackNumberPosition.Save(RX3File.DataStream)
            ShirtFrontNumberPosition.Offset = KitObjectsOffsets.ShirtFrontNumber
            ShirtFrontNumberPosition.Save(RX3File.DataStream)
            ShortNumberPosition.Offset = KitObjectsOffsets.ShortNumber
            ShortNumberPosition.Save(RX3File.DataStream)

            RoundedShirtNameCenterPosition.Offset = KitObjectsOffsets.RoundedShirtNameCenter
            RoundedShirtNameCenterPosition.Save(RX3File.DataStream)
            RoundedShirtNameTangentPosition.Offset = KitObjectsOffsets.RoundedShirtNameTangent
            RoundedShirtNameTangentPosition.Save(RX3File.DataStream)
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function



End Class
