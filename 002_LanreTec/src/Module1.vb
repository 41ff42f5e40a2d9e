Imports System.Text
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Net
Imports System.IO
Namespace LanreTec
Module Module1

#Region "Var"
#Region "LauncherVar"
#Region "Vbnet-Only"
    ''' <summary>
    ''' Guarantees a trailing backslash so file names can be appended directly: "C:\Games" becomes
    ''' "C:\Games\", while a root like "C:\" is kept as is.
    ''' </summary>
    Public mypath As String = IIf(Microsoft.VisualBasic.Right$(My.Application.Info.DirectoryPath, 1) = "\", My.Application.Info.DirectoryPath, My.Application.Info.DirectoryPath & "\")
    Public syspath As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
    Public Mode As Byte
    Public UN As String
    Public RarPath As String
#End Region

#Region "JavaVar"
    Public tP As New Process
    Public javapath As Byte
#End Region

#Region "MCD"
    Public X As Byte
    ''' <summary>
    ''' The empty body is never run: DllImport binds calls to the user32 export of the same name,
    ''' which marks the process as DPI-aware and reports success as True.
    ''' </summary>
    <System.Runtime.InteropServices.DllImportAttribute("user32.dll")>
    Public Function SetProcessDPIAware() As Boolean

    End Function
    Public Structure St_inf
        Public Name As String
        Public Path As String
        Public Info As String
        Public processArguments As String
        Public minecraftArguments As String
        Public session As Boolean
    End Structure
    Public StInfo() As St_inf
    Public MInfo() As String
    Public FrmD_S As New FrmDownload
#End Region

#End Region

#Region "Languagefile"
    ''' <summary>
    ''' Culture name of the current thread at module load, such as "en-US".
    ''' </summary>
    Public lang As String = Globalization.CultureInfo.CurrentCulture.Name
#End Region

#Region "Other"
    Public M5 As System.Security.Cryptography.MD5CryptoServiceProvider = _
                    New System.Security.Cryptography.MD5CryptoServiceProvider()
    ''' <summary>
    ''' UTF-8 decoder that http_post uses to turn response bytes into the returned string.
    ''' </summary>
    Public CO As New System.Text.UTF8Encoding()
#End Region

#End Region

#Region "Functions"
#Region "UsefulFunction"
    ''' <summary>
    ''' Maps the major.minor pair of the OS version string to a short label. For example,
    ''' "6.1.7601..." splits to "6" and "1", giving "7". Majors 1 to 3 show lang61 and end the whole
    ''' application. Major 4 gives "9x" after a message. 5.0 gives "2k" and any other 5.x gives
    ''' "xp". 6.0, 6.1 and 6.2 give "vista", "7" and "8". 6.3 and above, and every major above 6,
    ''' give "future".
    ''' </summary>
    Function GetWinVer() As String
        Dim winVer As String = My.Computer.Info.OSVersion

        Dim winver_c() As String = winVer.Split(".")

        Select Case Val(winver_c(0))
            Case 1, 2, 3
                MsgBox(lang61)
                End

            Case 4
                MsgBox(lang62)
                Return "9x"

            Case 5
                Select Case Val(winver_c(1))
                    Case 0
                        Return "2k"
                    Case Else
                        Return "xp"
                End Select

            Case 6
                Select Case Val(winver_c(1))
                    Case 0
                        Return "vista"
                    Case 1
                        Return "7"

                    Case 2
                        Return "8"

                    Case Else
                        Return "future"
                End Select

            Case Else
                Return "future"
        End Select
    End Function
    Public Win_Ver As String
    ''' <summary>
    ''' Sends the bytes as a form-encoded POST and returns the reply as text. Failures also come
    ''' back as text, so a caller cannot tell an error from a reply by type. With mode 1 it sends
    ''' HTTP/1.1 with browser-like headers and gzip-decodes the whole body. Any other mode sends
    ''' HTTP/1.0 and keeps only the first three bytes of the body.
    ''' </summary>
    Public Function http_post(geturl As String, text() As Byte, Optional mode As Byte = 0) As String
        Try

            Dim req As HttpWebRequest = HttpWebRequest.Create(geturl)
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            If mode = 1 Then
                req.ProtocolVersion = New System.Version("1.1")
                req.Accept = "*/*"
                req.UserAgent = "Mozilla/4.0 (compatible)"
                req.Headers("Accept-Encoding") = "gzip, deflate"
            Else
                req.ProtocolVersion = New System.Version("1.0")
            End If
            ' ContentLength must be set before GetRequestStream, because the length header is
            ' fixed once the request stream is opened.
            req.ContentLength = text.Length
            Dim nStream As Stream = req.GetRequestStream()
            nStream.Write(text, 0, text.Length)
            nStream.Close()

            Dim wb As WebResponse = req.GetResponse

            If mode = 1 Then
                Dim gzip As Compression.GZipStream = _
                        New Compression.GZipStream(wb.GetResponseStream, _
                        Compression.CompressionMode.Decompress)

                Dim memory_stream As New MemoryStream

                Dim read_buffer(99) As Byte
                Dim read_len As Integer = 0
                ' Reads the decompressed stream in chunks of at most 100 bytes until Read returns
                ' 0, collecting them into memory_stream.
                Do
                    read_len = gzip.Read(read_buffer, 0, 100)
                    If read_len = 0 Then
                        Exit Do
                    End If
                    memory_stream.Write(read_buffer, 0, read_len)
                Loop
                Dim wbvalue As String = CO.GetString(memory_stream.ToArray())
                wb.Close()
                Return wbvalue
            Else
                ' The buffer holds three bytes. The whole buffer is decoded whatever count EndRead
                ' returns, so unfilled slots stay as zero bytes in the result.
                Dim buf(2) As Byte
                Dim ar As IAsyncResult
                ar = wb.GetResponseStream.BeginRead(buf, 0, 3, Nothing, Nothing)
                wb.GetResponseStream.EndRead(ar)
                Dim wbvalue1 As String = CO.GetString(buf)
                wb.Close()
                Return wbvalue1
            End If
        Catch exc As WebException
            ' The standard text for an HTTP 500 is swapped for the localized lang36. Every other
            ' web error message is returned unchanged.
            Return Replace(exc.Message.ToString(), "The remote server returned an error: (500) Internal Server Error.", lang36)
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Hashes the string's bytes in the system's default ANSI code page. Each of the 16 hash bytes
    ''' becomes two lowercase hex digits, giving 32 characters.
    ''' </summary>
    Function getMd5Hash(ByVal input As String) As String
        Dim s As String = input

        Dim md5 As New MD5CryptoServiceProvider()

        Dim bs As Byte() = md5.ComputeHash(System.Text.Encoding.Default.GetBytes(s))

        Dim sb As New System.Text.StringBuilder()

        Dim i As Integer
        For i = 0 To bs.Length - 1
            sb.Append(bs(i).ToString("x2"))
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Non-ASCII characters are encoded as '?' before hashing. BitConverter yields uppercase pairs
    ''' joined by dashes, such as "A1-B2-...". Dropping the dashes leaves 40 uppercase hex
    ''' characters.
    ''' </summary>
    Function getSHA1Hash(ByVal s As String) As String
        Dim i As Integer
        Dim UE As ASCIIEncoding = New ASCIIEncoding()
        Dim key() As Byte = UE.GetBytes(s)
        Dim sha1 As Security.Cryptography.SHA1CryptoServiceProvider = New Security.Cryptography.SHA1CryptoServiceProvider()
        Dim bytSHA1 As String = BitConverter.ToString(sha1.ComputeHash(key))
        Dim tweetCol() As String
        Dim result As String
        result = ""
        tweetCol = bytSHA1.Split("-")
        For i = 0 To UBound(tweetCol)
            result += tweetCol(i)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Any existing shortcut with the same name is deleted first. If that deletion fails, the error
    ''' is shown and no shortcut is made. The new link targets the quoted EXE path and uses this
    ''' program's executable as its icon.
    ''' </summary>
    Sub CreateDesktopShortcut(ByVal EXEPath As String, ByVal LNKName As String)
        Dim DesktopPath = IIf(Microsoft.VisualBasic.Right$(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), 1) = "\", Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\")
        Dim ShortcutExists As New FileInfo(DesktopPath & LNKName & ".lnk")
        ' Late-bound COM object, so the shortcut members below are resolved at run time.
        Dim WSHShell
        If ShortcutExists.Exists Then
            Try
                My.Computer.FileSystem.DeleteFile(DesktopPath & LNKName & ".lnk")
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End If
        WSHShell = CreateObject("Wscript.Shell")
        Dim myShortcut
        myShortcut = WSHShell.CreateShortcut(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & LNKName & ".lnk")
        myShortcut.WorkingDirectory = Environment.CurrentDirectory
        myShortcut.WindowStyle = 1
        myShortcut.IconLocation = Application.ExecutablePath
        myShortcut.TargetPath = """" & EXEPath & """"
        myShortcut.Save()
    End Sub
    ''' <summary>
    ''' Fetches the status text on a worker thread and polls it every 16 ms. After 100 polls (about
    ''' 1.6 s plus DoEvents time) the worker is aborted and the result is False.
    ''' </summary>
    Function Check_WebSite() As Boolean
        Dim outime As Int64 = 0
        Dim DF As New DownStr
        Dim DF_thrd1 As New Thread(AddressOf DF.DoDownload)
        Try
            DF_thrd1.Start("http://status.launcher.example/IsOnline.txt")
            Do While DF_thrd1.ThreadState <> Threading.ThreadState.Stopped
                outime = outime + 1
                My.Application.DoEvents()
                Thread.Sleep(16)
                If outime = 100 Then
                    DF_thrd1.Abort()
                    Return False
                End If
            Loop
        Catch ex As Exception
            Return False
        End Try
        ' DownStr leaves either the downloaded text or "err" plus a message in RT. Only an empty
        ' RT counts as True here.
        If DF.RT = "" Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#End Region
#Region "DownloadFile"
    ''' <summary>
    ''' Any existing copy of the version JSON is removed first, with errors such as "file absent"
    ''' ignored. This way, after a failed download no older copy remains on disk. The 4000-poll
    ''' limit is about 64 s.
    ''' </summary>
    Public Function DownJson(jsonName) As Boolean
        Dim DF As New DownloadFile()
        Try
            My.Computer.FileSystem.DeleteFile(".minecraft\versions\" & jsonName & "\" & jsonName & ".json")
        Catch ex As Exception

        End Try
        Return DF.DownloadFileSub("http://s3.amazonaws.com/Minecraft.Download/versions/" & jsonName & "/" & jsonName & ".json", ".minecraft\versions\" & jsonName & "\" & jsonName & ".json", 4000)
    End Function
    Public Structure Import_Data
        Public Name As String
        Public Local As String
        Public Type As Byte
    End Structure
    Friend I_Data() As Module1.Import_Data
    ''' <summary>
    ''' Worker for a thread started with a two-element array: URL at index 0 and local path at index
    ''' 1.
    ''' </summary>
    Class DownFile
        Friend RT As String
        Public Sub DoDownload(ByVal UF As String())
            Dim DF As New System.Net.WebClient
            Try
                ' Creating the parent folder may fail, for example because it already exists. That
                ' is ignored so the download is still attempted.
                MkDir(My.Computer.FileSystem.GetFileInfo(UF(1)).DirectoryName)
            Catch ex As Exception
            End Try
            Try
                DF.DownloadFile(UF(0), UF(1))
            Catch ex As WebException
                RT = lang22 & vbNewLine & ex.Message
                Try
                    Kill(UF(1))
                Catch ex1 As Exception

                End Try

                Exit Sub
            End Try
            ' lang23 is the success marker that DownloadFileSub compares RT against.
            RT = lang23
        End Sub
    End Class
    ''' <summary>
    ''' Worker for string downloads. RT gets the body on success, or "err" followed by the exception
    ''' message on any failure. Callers test the first three characters to tell these apart.
    ''' </summary>
    Class DownStr
        Friend RT As String
        Public Sub DoDownload(ByVal URL As String)
            Dim DF As New System.Net.WebClient
            Try
                RT = DF.DownloadString(URL)
            Catch ex As Exception
                RT = "err" & ex.Message
            End Try
        End Sub
    End Class
    Class Down_res
        Public Structure D_D
            Public Key As String
            Public Size As String
            Public Etag As String
        End Structure
        Private Data() As D_D
        Private C As Long
        ''' <summary>
        ''' Resolves the key against the assets folder, relative to the current directory. It
        ''' accepts the key only if the full path still starts with that folder. Keys containing
        ''' ".." that climb out, or characters that make GetFullPath throw, return False.
        ''' </summary>
        Private Function IsInsideAssets(ByVal key As String) As Boolean
            Dim baseDir As String = Path.GetFullPath(".minecraft\assets\")
            Dim target As String
            Try
                target = Path.GetFullPath(".minecraft\assets\" & (Replace(key, "/", "\")))
            Catch ex As Exception
                Return False
            End Try
            Return target.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
        End Function
        ''' <summary>
        ''' Replaces any open download window with a new one. It then fetches the bucket listing,
        ''' parses its Contents entries into Data, and walks them to create folders or download
        ''' missing and mis-sized files. Stopping via need_stop aborts the whole run.
        ''' </summary>
        Public Sub DL()
            Try
                FrmD_S.Close()
            Catch ex As Exception
            End Try
            FrmD_S = New FrmDownload
            ' Starts at -1 so the first "<Contents" found bumps it to index 0.
            C = -1
            Dim DF As New System.Net.WebClient
            Dim Si As String
            FrmD_S.Show()
            Try
                Dim outime As Int64 = 0
                FrmD_S.PrintText(lang45)
                FrmD_S.PrintText("http://s3.amazonaws.com/Minecraft.Resources")
                Dim DF1 As New DownStr
                Dim DF_thrd1 As New Thread(AddressOf DF1.DoDownload)
                DF_thrd1.Start("http://s3.amazonaws.com/Minecraft.Resources")
                ' Polls the listing download every 16 ms. A limit of 2000 polls is about 32 s
                ' before the abort and message. The window's is_hide state is copied into
                ' Frmmain.Frm_D_S on each pass.
                Do While DF_thrd1.ThreadState <> Threading.ThreadState.Stopped
                    If FrmD_S.is_hide Then
                        Frmmain.Frm_D_S = False
                    End If
                    outime = outime + 1
                    My.Application.DoEvents()
                    Thread.Sleep(16)
                    If outime = 2000 Then
                        DF_thrd1.Abort()
                        MsgBox(lang24)
                        FrmD_S.Close()
                        Exit Sub
                    End If
                Loop
                Si = DF1.RT
                DF1 = Nothing
                If Left$(Si, 3) = "err" Then
                    MsgBox(Right$(Si, Len(Si) - 3))
                    FrmD_S.Close()
                    Exit Sub
                End If
                FrmD_S.PrintText(lang46)
            Catch ex As Exception
                MsgBox(ex.Message)
                FrmD_S.Close()
                Exit Sub

            End Try


            ' Splitting on ">" leaves each element's text just before its closing tag. For
            ' example, "<Key>a/b.ogg</Key>" yields the piece "a/b.ogg</Key", and removing "</Key"
            ' leaves "a/b.ogg". ETag values also have their "&quot;" quotes removed.
            Dim ALL_s() As String = Si.Split(">")
            Dim X_A As Integer
            For X_A = 0 To UBound(ALL_s)
                If InStr(ALL_s(X_A), "<Contents") Then
                    C = C + 1
                    ReDim Preserve Data(C)
                End If
                If InStr(ALL_s(X_A), "</Key") Then
                    Data(C).Key = Replace(ALL_s(X_A), "</Key", "")
                End If
                If InStr(ALL_s(X_A), "</ETag") Then
                    Data(C).Etag = Replace(Replace(ALL_s(X_A), "</ETag", ""), "&quot;", "")
                End If
                If InStr(ALL_s(X_A), "</Size") Then
                    Data(C).Size = Replace(ALL_s(X_A), "</Size", "")
                End If


            Next
            Dim X As Integer
            Dim I_Data1() As String
            For X = 0 To UBound(Data)
                If FrmD_S.need_stop Then
                    MsgBox(lang44)
                    FrmD_S.Close()
                    Exit Sub
                End If
                If FrmD_S.is_hide Then
                    Frmmain.Frm_D_S = False
                End If
                ' InStr returns 0 when the text is not found, and False converts to 0. So ">
                ' False" means the text was found, and such keys are skipped.
                If InStr(Data(X).Key, "READ_ME_I_AM_VERY_IMPORTANT") > False Then

                Else
                    If InStr(Data(X).Key, "lang") > False Then

                    Else
                        If Not IsInsideAssets(Data(X).Key) Then
                            Continue For
                        End If
                        ' A size of 0 is treated as a folder entry, and the folder is created if
                        ' missing. Failing to create it ends the whole run.
                        If Data(X).Size = 0 Then
                            If Not My.Computer.FileSystem.DirectoryExists(".minecraft\assets\" & (Replace(Data(X).Key, "/", "\"))) Then
                                Try
                                    MkDir(".minecraft\assets\" & (Replace(Data(X).Key, "/", "\")))
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                    FrmD_S.Close()
                                    Exit Sub
                                End Try

                            End If
                        Else
                            ' A file already present with a byte length equal to the listed Size
                            ' is skipped. Otherwise it is downloaded again.
                            If My.Computer.FileSystem.FileExists(".minecraft\assets\" & (Replace(Data(X).Key, "/", "\"))) AndAlso FileLen(".minecraft\assets\" & (Replace(Data(X).Key, "/", "\"))) = Data(X).Size Then
                            Else
                                ' An empty array has UBound -1, so the ReDim to -1 + 2 = 1 gives
                                ' exactly two slots: URL and target path.
                                I_Data1 = New String() {}
                                ReDim Preserve I_Data1(UBound(I_Data1) + 2)
                                Dim DF1 As New DownFile
                                Dim DF_thrd1 As New Thread(AddressOf DF1.DoDownload)
                                I_Data1(0) = "http://s3.amazonaws.com/Minecraft.Resources/" & Data(X).Key
                                I_Data1(1) = ".minecraft\assets\" & (Replace(Data(X).Key, "/", "\"))
                                FrmD_S.PrintText(lang47 & I_Data1(1))
                                DF_thrd1.Start(I_Data1)
                                Dim outime As Int64 = 0
                                Do While DF_thrd1.ThreadState <> Threading.ThreadState.Stopped
                                    If FrmD_S.is_hide Then
                                        Frmmain.Frm_D_S = False
                                    End If
                                    outime = outime + 1
                                    My.Application.DoEvents()
                                    Thread.Sleep(16)
                                    If outime = 2000 Then
                                        DF_thrd1.Abort()
                                        FrmD_S.PrintText(lang24)
                                        ' After a timeout, Continue For leaves the polling loop
                                        ' and moves on to the next key, so one stalled file does
                                        ' not end the run.
                                        Continue For
                                    End If
                                Loop
                                FrmD_S.PrintText(lang43)
                            End If
                        End If
                    End If
                End If
            Next
            MsgBox(lang23)
            FrmD_S.Close()
        End Sub
    End Class
    ''' <summary>
    ''' Synchronous wrapper around DownStr for callers. Its result carries the same "err" prefix
    ''' convention.
    ''' </summary>
    Class Downstring
        Public Function DownString(Url As String) As String
            Dim outime As Int64 = 0
            Dim DF As New DownStr
            Dim DF_thrd1 As New Thread(AddressOf DF.DoDownload)
            DF_thrd1.Start(Url)
            ' After 500 polls (about 8 s) the worker is aborted and lang24 is shown once. The
            ' counter keeps rising past 500, so the message is not repeated. The loop still waits
            ' until the thread reaches Stopped.
            Thread.Sleep(100)
            Do While DF_thrd1.ThreadState <> Threading.ThreadState.Stopped
                outime = outime + 1
                My.Application.DoEvents()
                Thread.Sleep(16)
                If outime = 500 Then
                    DF_thrd1.Abort()
                    MsgBox(lang24)
                End If
            Loop
            Return DF.RT
        End Function
    End Class
    Class DownloadFile
        ''' <summary>
        ''' Runs DownFile on a worker thread and polls every 16 ms up to timeoutmax polls, so 4000
        ''' is about 64 s. On timeout it aborts, warns, and deletes the partial file. It returns
        ''' True only if RT equals the success marker lang23.
        ''' </summary>
        Public Function DownloadFileSub(ByVal Url As String, ByVal file As String, Optional timeoutmax As Long = 4000) As Boolean
            Dim outime As Int64 = 0
            Dim DF As New DownFile
            Dim DF_thrd1 As New Thread(AddressOf DF.DoDownload)
            DF_thrd1.Start(New String() {Url, file})
            Do While DF_thrd1.ThreadState <> Threading.ThreadState.Stopped
                outime = outime + 1
                My.Application.DoEvents()
                Thread.Sleep(16)
                If outime = timeoutmax Then
                    DF_thrd1.Abort()
                    MsgBox(lang24)
                    Try
                        Kill(file)
                    Catch ex As Exception

                    End Try
                End If
            Loop
            If DF.RT = lang23 Then
                Return True
            Else
                Return False
            End If
        End Function
    End Class
#End Region
#Region "Libraries_Download"
    Public Function DownLib(LibPath As String, Optional url As String = "https://s3.amazonaws.com/Minecraft.Download/libraries/") As Boolean
        Dim Parentdir As String = (My.Computer.FileSystem.GetDirectoryInfo(My.Computer.FileSystem.GetParentPath(LibPath)).Name) & "-" & (My.Computer.FileSystem.GetDirectoryInfo(LibPath).Name)
        LibPath = IIf(Microsoft.VisualBasic.Right$(LibPath, 1) = "\", LibPath, LibPath & "\") & Parentdir & ".jar"
        Dim DF As New DownloadFile()
        Return DF.DownloadFileSub(url & Replace(LibPath, "\", "/"), ".minecraft\libraries\" & LibPath, 4000)
    End Function
#End Region

End Module
End Namespace
