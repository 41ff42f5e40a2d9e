Option Compare Text
Namespace LanreTec
''' <summary>
''' Extracts ZIP archives by scanning the file backward for the four standard record signatures.
''' Central-directory entries are collected first; then, as each local header turns up, its entry is
''' looked up by name and its data is written out, stored or inflated with DeflateStream.
''' </summary>
Public Class ClsZip
    ''' <summary>
    ''' Begin is the file offset of the record's signature, moved four bytes on for local headers.
    ''' End is the header length from Begin to the data, and Lenth is how far the signature lies
    ''' below the position the search started from.
    ''' </summary>
    Private Structure Header_Info
        Dim Type As Header_Type
        Dim Info As _Header_Info
        Dim Begin As Long
        Dim [End] As Long
        Dim Lenth As Long
    End Structure
    ''' <summary>
    ''' Each value other than None names one signature InstrHeader matches: P K 3 4 for File, P K 7
    ''' 8 for Data, P K 1 2 for directory and P K 5 6 for End.
    ''' </summary>
    Private Enum Header_Type As Byte
        None = 0
        File = 1
        Data = 2
        directory = 3
        [End] = 4
    End Enum
    Private Structure File_Info
        Dim CRC32 As String
        Dim Compressed_size As Long
        Dim Uncompressed_size As Long
        Dim Name As String
    End Structure
    ''' <summary>
    ''' Filled from little-endian byte pairs and quads; version, flag and method are kept as decimal
    ''' strings, so the private DeCompress tests Compression_method against "0".
    ''' </summary>
    Private Structure _Header_Info
        Public Version_made_by As String
        Public Version_needed_to_extract As String
        Public General_purpose_bit_flag As String
        Public Compression_method As String
        Public File_last_modification_time As Long
        Public File_last_modification_date As Long
        Public CRC_32 As Long
        Public Compressed_size As Long
        Public Uncompressed_size As Long
        Public File_name_length As Long
        Public Extra_field_length As Long
        Public File_comment_length As Long
        Public Disk_number_where_file_starts As Long
        Public Internal_file_attributes As Long
        Public External_file_attributes As Long
        Public Relative_offset_of_local_file_header As Long
        Public File_name As String
        Public Extra_field As String
        Public File_comment As String
    End Structure
    ''' <summary>
    ''' Finds the central-directory entry whose name equals the local header's (case-insensitive
    ''' under Option Compare Text), copies the local Begin and End into that array slot and returns
    ''' it, so sizes and method come from the central record. With no match it returns the input
    ''' with End set to 0, which the caller treats as skip.
    ''' </summary>
    Private Function GetH(ByRef H() As Header_Info, ByVal HI As Header_Info) As Header_Info

        For i As Integer = 0 To H.Length - 1
            If H(i).Info.File_name = HI.Info.File_name Then
                H(i).Begin = HI.Begin
                H(i).End = HI.End
                Return H(i)
            End If
        Next
        HI.End = 0
        Return HI
    End Function
    ''' <summary>
    ''' Unzip extracts everything. CheckEnd only checks that the end record and its comment reach
    ''' the end of the file. FileOnly extracts entries whose names contain one of the given strings.
    ''' No branch tests None, so it acts like Unzip.
    ''' </summary>
    Public Enum Mode
        None = 0
        Unzip = 1
        CheckEnd = 2
        FileOnly = 3
    End Enum
    ''' <summary>
    ''' Passes an empty filter, which only FileOnly rejects, so this entry point suits Unzip and
    ''' CheckEnd.
    ''' </summary>
    Public Function Unzip(ByVal Sources As String, ByVal Target As String, Optional ByVal Mode As Mode = ClsZip.Mode.Unzip) As Boolean
        Return Me.DeCompress(Sources, Target, Mode, New String() {})
    End Function
    ''' <summary>
    ''' Works backward from the end of the file. The first record found must be the end record, or
    ''' it returns False. Central-directory entries, met next, are stored in MainH. Local headers
    ''' and data descriptors after that use FsLen to step back over each entry's data. It returns
    ''' True once no further signature is found, and False on a failed check or entry.
    ''' </summary>
    Public Function DeCompress(ByVal Sources As String, ByVal Target As String, ByVal Mode As Mode, ByRef Files() As String) As Boolean
        Dim MainH() As Header_Info = {}
        Dim FsLen As Long
        Dim FI As System.IO.FileStream
        Dim Get_Start As Boolean
        Dim Write_File As Boolean
        Dim HI As Header_Info
        Dim MainHn As Integer = -1
        Dim Buff_File() As Byte = {}
        Dim Buff_Data() As Byte
        If Mode = ClsZip.Mode.FileOnly Then
            If Files Is Nothing Then Return False
            If Files.Length = 0 Then Return False
        End If
        If My.Computer.FileSystem.DirectoryExists(Target) = False Then My.Computer.FileSystem.CreateDirectory(Target)
        ' One trailing backslash is dropped so every path built below as Target & "\" & name has a
        ' single separator.
        If Target(Len(Target) - 1) = "\" Then Target = Mid(Target, 1, Target.Length - 1)
        Get_Start = False : Write_File = False
        FI = New System.IO.FileStream(Sources, IO.FileMode.Open, IO.FileAccess.Read)
        FI.ReadByte()
        FsLen = FI.Length
        ' Each pass searches backward from FsLen, and every case moves FsLen below the record it
        ' handled, so no record is found twice.
        Do
            HI = InstrHeader(FI, FsLen)
            Select Case HI.Type
                Case Header_Type.[None]
                    If Get_Start = False Then
                        FI.Close()
                        Return False
                    End If
                    FI.Close()
                    Return True
                Case Header_Type.File
                    If Get_Start = False Then
                        FI.Close() : Return False
                    End If
                    ' The next search resumes below this local header; Write_File makes any end
                    ' record found later be ignored.
                    FsLen = HI.Begin - 5
                    Write_File = True
                    ' Skipping the four signature bytes makes the offsets below count from the
                    ' first field, and makes HI.Begin + HI.End the first data byte.
                    HI.Begin = HI.Begin + 4
                    Buff_Data = GetBytesFromStream(FI, HI.Begin, 4096)
                    HI.Info.Version_needed_to_extract = CStr(Buff_Data(0) + Buff_Data(1) * &H100)
                    HI.Info.General_purpose_bit_flag = CStr(Buff_Data(2) + Buff_Data(3) * &H100)
                    HI.Info.Compression_method = CStr(Buff_Data(4) + Buff_Data(5) * &H100)
                    HI.Info.File_last_modification_time = Buff_Data(6) + Buff_Data(7) * &H100
                    HI.Info.File_last_modification_date = Buff_Data(8) + Buff_Data(9) * &H100
                    ' The Long constant keeps the top-byte product in range: 255 * 16777216 =
                    ' 4278190080, which exceeds Integer.
                    HI.Info.CRC_32 = (Buff_Data(10) + Buff_Data(11) * &H100 + Buff_Data(12) * &H10000 + Buff_Data(13) * i16777216)
                    HI.Info.Compressed_size = (Buff_Data(14) + Buff_Data(15) * &H100 + Buff_Data(16) * &H10000 + Buff_Data(17) * i16777216)
                    HI.Info.Uncompressed_size = (Buff_Data(18) + Buff_Data(19) * &H100 + Buff_Data(20) * &H10000 + Buff_Data(21) * i16777216)
                    HI.Info.File_name_length = Buff_Data(22) + Buff_Data(23) * &H100
                    ' Names longer than 1024 bytes are skipped, which also keeps GetString inside
                    ' the 4096-byte buffer.
                    If HI.Info.File_name_length > &H400 Then
                    Else
                        HI.Info.Extra_field_length = Buff_Data(24) + Buff_Data(25) * &H100
                        HI.Info.File_name = BaseMain.CO.GetString(Buff_Data, 26, HI.Info.File_name_length)
                        ' End is 26 fixed bytes plus name plus extra field, so for a 5-byte name
                        ' and no extra field the data starts 31 bytes after HI.Begin.
                        HI.End = 26 + HI.Info.File_name_length + HI.Info.Extra_field_length
                        ' A trailing slash marks a folder entry; it is created, if it lies inside
                        ' Target, unless only selected files are wanted.
                        Select Case Right(HI.Info.File_name, 1)
                            Case "\", "/"
                                If Mode = ClsZip.Mode.FileOnly OrElse Not IsInsideTarget(Target, Target & "\" & HI.Info.File_name.Replace("/", "\")) Then
                                Else
                                    If My.Computer.FileSystem.DirectoryExists(Target & "\" & HI.Info.File_name.Replace("/", "\")) Then
                                    Else
                                        MkDir(Target & "\" & HI.Info.File_name.Replace("/", "\"))
                                    End If
                                End If
                            Case Else
                                ' From here on HI carries the central record's sizes and method
                                ' together with the local offsets.
                                HI = GetH(MainH, HI)
                                If HI.End = 0 Then
                                Else
                                    If Mode = ClsZip.Mode.FileOnly Then
                                        ' InStr under Option Compare Text is a case-insensitive
                                        ' substring test, so "log" matches "Logs/app.LOG". With no
                                        ' match, Continue Do skips the entry.
                                        For i As Integer = 0 To Files.Length - 1
                                            If InStr(HI.Info.File_name, Files(i)) > 0 Then GoTo XB
                                        Next
                                        Continue Do
XB:
                                    End If
                                    ' Entries whose resolved path falls outside Target are skipped
                                    ' without an error.
                                    If Not IsInsideTarget(Target, Target & "\" & HI.Info.File_name.Replace("/", "\")) Then Continue Do
                                    ReDim Buff_File(CInt(HI.Info.Compressed_size - 1))
                                    Buff_File = GetBytesFromStream(FI, HI.Begin + HI.End, HI.Info.Compressed_size)
                                    If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetFileInfo(Target & "\" & HI.Info.File_name.Replace("/", "\")).DirectoryName) Then
                                    Else
                                        My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.GetFileInfo(Target & "\" & HI.Info.File_name.Replace("/", "\")).DirectoryName)
                                    End If
                                    ' One failed entry ends the whole run; files already written
                                    ' stay on disk.
                                    If Not DeCompress(Buff_File, Target & "\" & HI.Info.File_name.Replace("/", "\"), HI) Then FI.Close() : Return False
                                End If
                        End Select

                    End If
                ' A data descriptor; its sizes decide how far back the next search starts.
                Case Header_Type.Data
                    If Get_Start = False Then
                        FI.Close()
                        Return False
                    End If
                    Buff_Data = GetBytesFromStream(FI, HI.Begin, 4096)
                    ' Lenth shows the descriptor's size. After a local header found at P the
                    ' search starts at P - 5, so a 16-byte descriptor at P - 16 gives 11 (CRC at
                    ' +4, sizes at +8 and +12), and a 12-byte one at P - 12 gives 7 (sizes at +4
                    ' and +8). Any other distance leaves the sizes at zero.
                    Select Case HI.Lenth
                        Case 7 To 11
                            Select Case HI.Lenth - 7
                                Case 0
                                    HI.Info.Compressed_size = (Buff_Data(4) + Buff_Data(5) * &H100 + Buff_Data(6) * &H10000 + Buff_Data(7) * i16777216)
                                    HI.Info.Uncompressed_size = (Buff_Data(8) + Buff_Data(9) * &H100 + Buff_Data(10) * &H10000 + Buff_Data(11) * i16777216)
                                Case 4
                                    HI.Info.CRC_32 = (Buff_Data(4) + Buff_Data(5) * &H100 + Buff_Data(6) * &H10000 + Buff_Data(7) * i16777216)
                                    HI.Info.Compressed_size = (Buff_Data(8) + Buff_Data(9) * &H100 + Buff_Data(10) * &H10000 + Buff_Data(11) * i16777216)
                                    HI.Info.Uncompressed_size = (Buff_Data(12) + Buff_Data(13) * &H100 + Buff_Data(14) * &H10000 + Buff_Data(15) * i16777216)
                            End Select
                    End Select
                    ' Jumping back by the compressed size passes over the entry's data, so bytes
                    ' inside it are not mistaken for signatures. With no size known, the search
                    ' resumes just below the descriptor.
                    If HI.Info.Compressed_size = 0 Then
                        FsLen = HI.Begin - 5
                    Else
                        FsLen = HI.Begin - HI.Info.Compressed_size
                    End If

                    ' A size larger than the descriptor's offset cannot fit in the file, so the
                    ' run fails.
                    If FsLen < 0 Then FI.Close() : Return False
                Case Header_Type.[End]
                    ' Get_Start lets every other record type be handled from now on; the next
                    ' search starts just below this end record.
                    Get_Start = True : FsLen = HI.Begin - 1
                    If Write_File Then
                    Else
                        ' Only an end record met before any local header is read and checked.
                        Buff_Data = GetBytesFromStream(FI, HI.Begin, 22)
                        If Mode = ClsZip.Mode.CheckEnd Then
                            If HI.Begin + 21 <= FI.Length - 1 Then
                                ' The 22-byte record plus its comment length (bytes 20-21) must
                                ' end exactly at the file's end: a record at 5000 with a 10-byte
                                ' comment needs a 5032-byte file.
                                If (HI.Begin + 22 + Buff_Data(20) + Buff_Data(21) * &H100) = FI.Length Then
                                    FI.Close() : Return True
                                Else
                                    FI.Close() : Return False
                                End If
                            Else
                                FI.Close() : Return False
                            End If
                        End If

                    End If
                ' Central entries are parsed at the standard offsets and appended to MainH for
                ' GetH; they arrive in reverse file order.
                Case Header_Type.directory
                    If Get_Start = False Then FI.Close() : Return False
                    FsLen = HI.Begin - 1
                    Buff_Data = GetBytesFromStream(FI, HI.Begin, 4096)
                    HI.Info.Version_made_by = CStr(Buff_Data(4) + Buff_Data(5) * &H100)
                    HI.Info.Version_needed_to_extract = CStr(Buff_Data(6) + Buff_Data(7) * &H100)
                    HI.Info.General_purpose_bit_flag = CStr(Buff_Data(8) + Buff_Data(9) * &H100)
                    HI.Info.Compression_method = CStr(Buff_Data(10) + Buff_Data(11) * &H100)
                    HI.Info.File_last_modification_time = Buff_Data(12) + Buff_Data(13) * &H100
                    HI.Info.File_last_modification_date = Buff_Data(14) + Buff_Data(15) * &H100
                    HI.Info.CRC_32 = (Buff_Data(16) + Buff_Data(17) * &H100 + Buff_Data(18) * &H10000 + Buff_Data(19) * i16777216)
                    HI.Info.Compressed_size = (Buff_Data(20) + Buff_Data(21) * &H100 + Buff_Data(22) * &H10000 + Buff_Data(23) * i16777216)
                    HI.Info.Uncompressed_size = (Buff_Data(24) + Buff_Data(25) * &H100 + Buff_Data(26) * &H10000 + Buff_Data(27) * i16777216)
                    HI.Info.File_name_length = Buff_Data(28) + Buff_Data(29) * &H100
                    HI.Info.Extra_field_length = Buff_Data(30) + Buff_Data(31) * &H100
                    If HI.Info.File_name_length > &H400 Then
                    Else
                        HI.Info.File_comment_length = Buff_Data(32) + Buff_Data(33) * &H100
                        HI.Info.Disk_number_where_file_starts = Buff_Data(34) + Buff_Data(35) * &H100
                        HI.Info.Internal_file_attributes = Buff_Data(36) + Buff_Data(37) * &H100
                        HI.Info.External_file_attributes = (Buff_Data(38) + Buff_Data(39) * &H100 + Buff_Data(40) * &H10000 + Buff_Data(41) * i16777216)
                        HI.Info.Relative_offset_of_local_file_header = (Buff_Data(42) + Buff_Data(43) * &H100 + Buff_Data(44) * &H10000 + Buff_Data(45) * i16777216)
                        HI.Info.File_name = BaseMain.CO.GetString(Buff_Data, 46, HI.Info.File_name_length)
                        ' End is the whole entry length: 46 fixed bytes plus name, extra field and
                        ' comment.
                        HI.End = 46 + HI.Info.File_name_length + HI.Info.Extra_field_length + HI.Info.File_comment_length
                        MainHn += 1 : ReDim Preserve MainH(MainHn) : MainH(MainHn) = HI
                    End If
            End Select
        Loop

    End Function
    ''' <summary>
    ''' Writes one entry to Target. Stored data is copied as is; anything else is inflated into a
    ''' buffer of exactly Uncompressed_size bytes. On InvalidDataException it retries once without
    ''' the first three bytes, and a second failure returns False. Buff is ByRef and is emptied
    ''' after a successful inflate, which releases the caller's copy.
    ''' </summary>
    Private Function DeCompress(ByRef Buff() As Byte, ByVal Target As String, ByVal HI As Header_Info) As Boolean
        Dim MS As System.IO.MemoryStream
        Dim DeS As System.IO.Compression.DeflateStream
        Dim ToBFC() As Byte
        Dim i As SByte = -1
        ' A stored entry (method 0) holds the file as it is.
        If HI.Info.Compression_method = "0" Then My.Computer.FileSystem.WriteAllBytes(Target, Buff, False) : Return True
Start:
        ' i starts at -1, so 0 marks the first attempt and 1 the retry.
        i += 1S
        MS = New System.IO.MemoryStream(Buff)
        DeS = New System.IO.Compression.DeflateStream(MS, System.IO.Compression.CompressionMode.Decompress)
        ToBFC = New Byte() {}
        ' With Uncompressed_size 0 the array is empty, the loop reads nothing, and an empty file
        ' is written.
        ReDim ToBFC(CInt(HI.Info.Uncompressed_size - 1))
        Dim Got As Integer = 0, n As Integer
        Try
            ' One Read may return only a part, so it reads until the entry is full or the data ends.
            Do
                n = DeS.Read(ToBFC, Got, ToBFC.Length - Got)
                Got += n
            Loop While n > 0 AndAlso Got < ToBFC.Length
        Catch ex As System.IO.InvalidDataException
            If i <> 0 Then
                Return False
            End If
            ' The stream wraps Buff itself, so reading from offset 3 into Buff copies the bytes
            ' after the first three to its front before the array is shortened and inflation
            ' restarts.
            MS.Seek(3, IO.SeekOrigin.Begin)
            MS.Read(Buff, 0, Buff.Length - 3)
            ReDim Preserve Buff(Buff.Length - 3)
            MS.Close()
            DeS.Close()
            GoTo Start
        End Try
        ' A short result only raises a message box; the partial file is still written.
        If Got <> HI.Info.Uncompressed_size Then
            MsgBox("Unzip Hard Error!!!")
        End If

        My.Computer.FileSystem.WriteAllBytes(Target, ToBFC, False)
        Buff = New Byte() {}
        MS.Close()
        DeS.Close()
        Return True
    End Function
    Const i16777216 As Long = &H1000000
    ''' <summary>
    ''' Both paths go through the same FullPath call, and Base always ends in exactly one backslash.
    ''' For target C:\out, the entry C:\output\a.txt therefore fails while C:\out\a.txt passes.
    ''' </summary>
    Private Function IsInsideTarget(ByVal Target As String, ByVal EntryPath As String) As Boolean
        Dim Base As String = My.MappedFileSystem.FullPath(Target & "\").TrimEnd("\"c) & "\"
        Dim Full As String = My.MappedFileSystem.FullPath(EntryPath)
        Return Full.StartsWith(Base, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Moves one byte back in InstrHeader's search. When j leaves the current block, it reloads the
    ''' 16384 bytes ending 16384 bytes earlier and continues at their last byte.
    ''' </summary>
    Private Sub StepBack(ByRef i As Long, ByRef j As Long, ByRef buf() As Byte, ByRef FI As System.IO.FileStream)
        j -= 1
        If j = -1 Then
            i -= IObyte
            j = 16383
            buf = GetBytesFromStream(FI, i)
        End If
    End Sub
    Const IObyte As Long = 16384
    ''' <summary>
    ''' Reads 16384-byte blocks ending at St, moving toward the file start, and scans each block
    ''' from its last byte down. A signature's fourth byte triggers StepBack checks of the three
    ''' bytes before it. Begin is the offset of the P, and Lenth = St - Begin. An empty file, or no
    ''' match down to offset 0, returns type None.
    ''' </summary>
    Private Function InstrHeader(ByRef FI As System.IO.FileStream, ByVal St As Long) As Header_Info
        Dim H As Header_Info
        Dim Buf() As Byte
        Dim Tmp As Long
        Dim i As Long
        Dim ibuf As Long
        H.Begin = 0 : H.Type = Header_Type.None : H.Info = New _Header_Info : H.End = 0
        If FI.Length = 0 Then Return H
        For i = St To 0 Step -IObyte
            ' The last block starts at offset 0 and holds i bytes, so its index equals the file
            ' offset; Tmp = i + 1 makes i + ibuf - Tmp + 1 reduce to ibuf. In a full block Tmp =
            ' 16384, and the same formula gives i - 16383 + ibuf.
            If i <= IObyte Then
                Buf = GetBytesFromStream(FI, 0, i)
                ibuf = i - 1 : Tmp = i + 1
            Else
                Buf = GetBytesFromStream(FI, i)
                ibuf = IObyte - 1 : Tmp = IObyte
            End If
            While ibuf > -1
                Select Case Buf(ibuf)
                    Case 4
                        StepBack(i, ibuf, Buf, FI)
                        If Buf(ibuf) = 3 Then
                            StepBack(i, ibuf, Buf, FI)
                            If Buf(ibuf) = 75 Then
                                StepBack(i, ibuf, Buf, FI)
                                If Buf(ibuf) = 80 Then
                                    H.Type = Header_Type.File : H.Begin = i + ibuf - Tmp + 1 : H.Lenth = St - i - ibuf + Tmp - 1 : Return H
                                End If
                            End If
                        End If
                    Case 8
                        StepBack(i, ibuf, Buf, FI)
                        If Buf(ibuf) = 7 Then
                            StepBack(i, ibuf, Buf, FI)
                            If Buf(ibuf) = 75 Then
                                StepBack(i, ibuf, Buf, FI)
                                If Buf(ibuf) = 80 Then
                                    H.Type = Header_Type.Data : H.Begin = i + ibuf - Tmp + 1 : H.Lenth = St - i - ibuf + Tmp - 1
                                    Return H
                                End If
                            End If
                        End If
                    Case 2
                        StepBack(i, ibuf, Buf, FI)
                        If Buf(ibuf) = 1 Then
                            StepBack(i, ibuf, Buf, FI)
                            If Buf(ibuf) = 75 Then
                                StepBack(i, ibuf, Buf, FI)
                                If Buf(ibuf) = 80 Then
                                    H.Type = Header_Type.directory : H.Begin = i + ibuf - Tmp + 1 : H.Lenth = St - i - ibuf + Tmp - 1
                                    Return H
                                End If
                            End If
                        End If
                    Case 6
                        StepBack(i, ibuf, Buf, FI)
                        If Buf(ibuf) = 5 Then
                            StepBack(i, ibuf, Buf, FI)
                            If Buf(ibuf) = 75 Then
                                StepBack(i, ibuf, Buf, FI)
                                If Buf(ibuf) = 80 Then
                                    H.Type = Header_Type.End : H.Begin = i + ibuf - Tmp + 1 : H.Lenth = St - i - ibuf + Tmp - 1
                                    Return H
                                End If
                            End If
                        End If
                End Select
                ibuf -= 1
            End While
        Next
        Return H
    End Function
    ''' <summary>
    ''' Returns the 16384 bytes ending at offset ST inclusive; bytes past the file's end stay zero.
    ''' </summary>
    Private Function GetBytesFromStream(ByRef FI As System.IO.FileStream, ByVal ST As Long) As Byte()
        Dim buffer(IObyte - 1) As Byte
        FI.Seek(ST - IObyte + 1, IO.SeekOrigin.Begin)
        FI.Read(buffer, 0, IObyte)
        Return buffer
    End Function
    ''' <summary>
    ''' Reads Lenth bytes from ST; near the end of the file the unread tail stays zero.
    ''' </summary>
    Private Function GetBytesFromStream(ByRef FI As System.IO.FileStream, ByVal ST As Long, ByVal Lenth As Long) As Byte()
        Dim buffer(Lenth - 1) As Byte
        FI.Seek(ST, IO.SeekOrigin.Begin)
        FI.Read(buffer, 0, Lenth)
        Return buffer
    End Function
    ''' <summary>
    ''' Standard reflected CRC-32 (polynomial EDB88320, with initial and final inversion). It
    ''' returns uppercase hex without leading zeros, so ASCII "123456789" gives "CBF43926". The
    ''' table is built on the first call and kept in Static locals, which belong to each ClsZip
    ''' instance.
    ''' </summary>
    Public Function CRC32(ByVal data() As Byte) As String
        Static Crc As UInt32
        Static Table(255) As UInt32
        ' Empty input returns 0, which becomes the string "0" because the return type is String.
        If data.Length = 0 Then Return 0
        ' Crc = 0 means the table is not built yet; afterwards Crc is set to 1 only to serve as
        ' that flag.
        If Crc = 0 Then
            Dim i As Int16
            For i = 0 To 255S
                Crc = CUInt(i)
                Dim j As Byte
                For j = 0 To 7
                    If Crc And 1 Then
                        Crc = (Crc >> 1) Xor &HEDB88320&
                    Else
                        Crc >>= 1
                    End If
                Next
                Table(i) = Crc
            Next
            Crc = 1
        End If
        Dim ans As UInt32 = &HFFFFFFFFUI

        For Each b As Byte In data
            b = b Xor (ans And 255)
            ans >>= 8
            ans = ans Xor Table(b)
        Next
        Return Hex(Not ans)
    End Function

End Class
End Namespace
