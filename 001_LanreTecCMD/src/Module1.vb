Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.IO.Compression

''' <summary>
''' Shared state is read from the settings block that sits inside this program's own executable.
''' Main and SG walk it in order with the shared cursor Pos, so SG must run only after Main has
''' consumed the credential fields.
''' </summary>
Module Module1
    Private Const SettingsStart As Long = &H5200I
    ''' <summary>
    ''' The path always ends in a backslash, so Start_Game can append folder names such as
    ''' ".minecraft\bin\" directly.
    ''' </summary>
    Public mypath As String = IIf(Right(My.Application.Info.DirectoryPath, 1) = "\", My.Application.Info.DirectoryPath, My.Application.Info.DirectoryPath + "\")
    Public M5 As New MD5CryptoServiceProvider '用于计算MD5
    Public strSeparators As Char() = {":"}
    Public CO As New Text.UTF8Encoding
    Public d As New WebClient
    Public UN, PostData As String
    Public Mode As Byte
    Public Field() As Byte
    ''' <summary>
    ''' This is a read cursor into ExeBytes. Each field read first increments it, so it always
    ''' points at the last byte consumed.
    ''' </summary>
    Public Pos As Long
    Public FieldLength As Byte
    Public t3 As Long
    Public LengthHigh As Byte
    Public ExeBytes() As Byte
    Public strComplete As String
    Public strWords() As String
    Public tp As Process
    ''' <summary>
    ''' The mode byte at SettingsStart+1 selects the login path. 0 aborts, 1, 2 and 4 log in through
    ''' a service, and 3 skips straight to launching. Any other value reads the credentials and
    ''' launches without logging in.
    ''' </summary>
    Sub Main()
        Mode = 0
        Pos = SettingsStart
        Pos += 1
        Try
            ' The executable's own bytes are read in full. Any read failure, or an executable too
            ' short to reach Pos, shows the error and terminates.
            ExeBytes = My.Computer.FileSystem.ReadAllBytes(Reflection.Assembly.GetExecutingAssembly.Location)
            Mode = ExeBytes(Pos)
        Catch ex As Exception
            MsgBox(ex.Message)
            MsgBox("错误，请重新运行LanreTec")
            End
        End Try
        If Mode = 0 Then
            MsgBox("程序需要LanreTec初始化，无法单独使用")
            End
        End If
        ' Mode 3 has no username or password fields, so the jump leaves Pos on the mode byte for
        ' SG to continue from.
        If Mode = 3 Then GoTo SG
        '不循环直接跳转
        Pos += 1
        ' Each text field is one length byte followed by that many UTF-8 bytes. A length of 0
        ' gives an empty array and an empty string.
        FieldLength = ExeBytes(Pos)
        ReDim Field(FieldLength - 1)
        For I As Integer = 0 To FieldLength - 1
            Pos += 1
            Field(I) = ExeBytes(Pos)
        Next
        UN = CO.GetString(Field)
        Pos += 1
        FieldLength = ExeBytes(Pos)
        ReDim Field(FieldLength - 1)
        For I As Integer = 0 To FieldLength - 1
            Pos += 1
            Field(I) = ExeBytes(Pos)
        Next
        ' The second field is sent as the hash value. In modes 2 and 4, Field still holds it
        ' afterwards and is sent again as the password.
        PostData = "username=" + UN + "&hash=" + CO.GetString(Field) + "&launcher=LanreTec"
        Select Case Mode
            Case 1
                Console.WriteLine("正在使用MineLogin登陆")
                Dim result As String
                Try
                    ' In mode 0, http_post returns only the first three response bytes as text.
                    result = http_post("http://www.minelogin.cc/ml/login.php", CO.GetBytes(PostData))
                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try
                ' Val reads the leading number, so "100" succeeds. An exception message returned
                ' by http_post, such as "The remote server…", evaluates to 0 and lands in the
                ' network-problem case.
                Select Case Val(result)
                    Case 0
                        MsgBox("使用时出现网络问题")
                        If Mode = 1 Then End
                    Case 1
                        MsgBox("用户名或密码不合法")
                        If Mode = 1 Then End
                    Case 2
                        MsgBox("使用时出现内部错误")
                        If Mode = 1 Then End
                    Case 3
                        MsgBox("用户不存在,请注册")
                        If Mode = 1 Then End
                    Case 4
                        MsgBox("需要验证")
                        If Mode = 1 Then End
                    Case 5
                        MsgBox("密码错误,请使用LanreTec重新初始化")
                        If Mode = 1 Then End
                    Case 100
                        Console.WriteLine("认证成功")
                    Case Else
                        MsgBox(result)
                        Exit Select
                End Select
            Case 2
                Console.WriteLine("正在进行正版登陆验证")
                Dim result As String
                Dim words() As String
                ' This call uses mode 1, so the response is expected gzip-compressed and is
                ' decompressed by http_post.
                result = http_post("https://login.minecraft.net", CO.GetBytes("user=" + UN + "&password=" + CO.GetString(Field) + "&version=14"), 1)
                words = result.Split(Chr(58))
                ' The reply must split on ':' into exactly six parts (UBound 5). The third and
                ' fourth parts then form the name passed to SG.
                If UBound(words) <> 5 Then
                    MsgBox("登录失败" + vbNewLine + result)
                    End
                End If
                Console.WriteLine("minecraft认证成功")
                UN = words(2) + " " + words(3)
            Case 4
                Console.WriteLine("正在使用skinme登陆")
                Dim ul As skinme.UserList
                Dim SplitData() As String
                ul = GetUserListFromSkinme(UN, CO.GetString(Field))
                If ul.IsErr Then
                    Exit Sub
                End If
                ' With a single role, its char value and name are used as is, without a second
                ' request.
                If UBound(ul.List) = 0 Then
                    UN = ul.[char](0) + " " + ul.List(0)
                Else
                    Console.WriteLine("请选择一个角色")
                    For i = 0 To UBound(ul.List)
                        Console.WriteLine((i + 1).ToString() + ":" + ul.List(i))
                    Next
                    ' Only one character is read, so roles beyond the ninth cannot be chosen. For
                    ' example, typing "2" gives Val 2, which passes the range check and selects
                    ' index 1.
                    Dim Choice As Char = ChrW(Console.Read())
                    If (Int(Val(Choice)) <= 0) Or (Int(Val(Choice)) > UBound(ul.List) + 1) Then
                        MsgBox("输入错误！")
                        End
                    End If
                    Dim UserData As String = getUserDataFromSkinme(ul.Name, ul.Pwd, ul.[char](Val(Choice) - 1))
                    SplitData = UserData.Split(Chr(58))
                    ' The reply is "status:data". The string status is compared with the numbers 0
                    ' and 1. With status 1, the data "a,b" becomes the name "a b".
                    Select Case SplitData(0)
                        Case 0
                            MsgBox("登录失败！" + vbNewLine + SplitData(1))
                            End
                        Case 1
                            SplitData = SplitData(1).Split(Chr(44))
                            UN = SplitData(0) + " " + SplitData(1)
                    End Select
                End If
            Case Else
        End Select
SG:
        SG(UN)
        End
    End Sub
    ''' <summary>
    ''' The Kind byte decides the layout. Kind 1 has an extra path field and launches with OLD=1.
    ''' Kind 2 launches with defaults. Any other value reads the remaining fields but starts
    ''' nothing.
    ''' </summary>
    Sub SG(ByVal UN1 As String)
        Dim JavaOption, GameOption As String
        Dim Kind As Byte, OldPath As String
        Try
            Pos += 1
            FieldLength = ExeBytes(Pos)
            Kind = FieldLength
            If Kind = 1 Then
                Pos += 1
                FieldLength = ExeBytes(Pos)
                ReDim Field(FieldLength - 1)
                For I As Integer = 0 To FieldLength - 1
                    Pos += 1
                    Field(I) = ExeBytes(Pos)
                Next
                OldPath = CO.GetString(Field)
            End If
            Pos += 1
            FieldLength = ExeBytes(Pos)
            ReDim Field(FieldLength - 1)
            For I As Integer = 0 To FieldLength - 1
                Pos += 1
                Field(I) = ExeBytes(Pos)
            Next
            JavaOption = CO.GetString(Field)
            Pos += 1
            ' The game option length is two bytes, low then high. For example, low 44 and high 1
            ' give 256+44 = 300 bytes, indices 0 to 299.
            FieldLength = ExeBytes(Pos)
            Pos += 1
            LengthHigh = ExeBytes(Pos)
            ReDim Field(LengthHigh * 256 + (FieldLength - 1))
            For I As Integer = 0 To LengthHigh * 256 + (FieldLength - 1)
                Pos += 1
                Field(I) = ExeBytes(Pos)
            Next
            ' Every "%UN" in the game arguments is replaced with the logged-in name.
            GameOption = Replace(CO.GetString(Field), "%UN", UN1)
            If Kind = 1 Then
                Start_Game(JavaOption, GameOption, 1, OldPath)
            End If
            If Kind = 2 Then
                Start_Game(JavaOption, GameOption)
            End If
        Catch ex As Exception
            MsgBox("错误，请重新运行LanreTec")
            End
        End Try
    End Sub
    ''' <summary>
    ''' Failures are returned as the exception message instead of being thrown, so callers must
    ''' interpret the text. A 500 error message is shortened.
    ''' </summary>
    Function http_post(ByVal geturl As String, ByVal text() As Byte, Optional ByVal mode As Byte = 0) As String
        Try
            Dim myHttpWebRequest As HttpWebRequest = CType(WebRequest.Create(geturl), HttpWebRequest)
            myHttpWebRequest.Method = "POST"
            myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"
            ' Mode 1 sends HTTP/1.1 with browser-like headers and asks for gzip. Mode 0 sends a
            ' plain HTTP/1.0 request.
            If mode = 1 Then
                myHttpWebRequest.ProtocolVersion = New Version(1, 1)
                myHttpWebRequest.Accept = "*/*"
                myHttpWebRequest.UserAgent = "Mozilla/4.0 (compatible)"
                myHttpWebRequest.Headers("Accept-Encoding") = "gzip, deflate"
            Else
                myHttpWebRequest.ProtocolVersion = New Version(1, 0)
            End If
            myHttpWebRequest.ContentLength = text.Length
            Dim requestStream As System.IO.Stream = myHttpWebRequest.GetRequestStream()
            requestStream.Write(text, 0, text.Length)
            requestStream.Close()
            Dim response As WebResponse = myHttpWebRequest.GetResponse()
            If mode = 1 Then
                ' The body is assumed to be gzip data. It is copied in 100-byte chunks until Read
                ' returns 0.
                Dim gzip As New GZipStream(response.GetResponseStream, CompressionMode.Decompress)
                Dim s1 As New MemoryStream
                Dim data(99) As Byte
                Dim l1 As Integer
                l1 = 0
                Do
                    l1 = gzip.Read(data, 0, 100)
                    If l1 = 0 Then Exit Do
                    s1.Write(data, 0, l1)
                Loop
                Dim Sr As String
                Sr = CO.GetString(s1.ToArray)
                response.Close()
                Return Sr
            Else
                ' One read of at most three bytes is made. Bytes not filled remain zero in B.
                Dim B(2) As Byte
                Dim S As IAsyncResult = response.GetResponseStream.BeginRead(B, 0, 3, Nothing, Nothing)
                response.GetResponseStream.EndRead(S)
                response.Close()
                Return CO.GetString(B)
            End If
        Catch e As System.Net.WebException
            Return Replace(e.Message.ToString, "The remote server returned an error: (500) Internal Server Error.", "500错误")
        Catch e As System.Exception
            Return e.Message
        End Try
    End Function
    Private Sub Start_Game(ByVal JavaCMD As String, ByVal GameCMD As String, Optional ByVal OLD As Byte = 0, Optional ByVal Path As String = "")
        Dim Env As Object
        ' APPDATA is set in this process's environment so that the started java process inherits
        ' it.
        Dim Shell = CreateObject("Wscript.Shell")
        Env = Shell.Environment("Process")
        ' An empty path falls back to the program folder, so OLD=1 without a path behaves like the
        ' default location.
        If Path = "" Then Path = mypath
        If OLD = 1 Then
            Env("APPDATA") = Path
        Else
            Env("APPDATA") = mypath
        End If
        tp = New Process
        With tp.StartInfo
            .FileName = JavaCMD
            .Arguments = GameCMD
            If OLD = 1 Then
                .WorkingDirectory = Path + ".minecraft\bin\"
            Else
                .WorkingDirectory = mypath
            End If
            ' Mono starts no process in a working folder written with backslashes, and parses
            ' Arguments as a POSIX shell does, where a backslash must be doubled to arrive.
            .WorkingDirectory = My.MappedFileSystem.MapPath(.WorkingDirectory)
            If IO.Path.DirectorySeparatorChar = "/"c Then .Arguments = .Arguments.Replace("\", "\\")
        End With
        Try
            ' The process is started without waiting. Main ends right after SG returns, leaving
            ' the game running.
            tp.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Module
