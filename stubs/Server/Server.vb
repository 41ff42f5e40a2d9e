' Stand-in for every server LanreTec and LanreTecCMD talk to, on this machine (stubs/start-server.sh
' points their names at it through /etc/hosts): the game's download servers (version list,
' versions, libraries, asset indexes and objects, and the BMCLAPI mirror of them), the Forge site,
' the sign-in services (MineLogin, the legacy Minecraft login, skinme, yggdrasil, BestLogin with
' registration) and the launcher's own update, info, feedback, error report and crash report
' servers. Files come from <data>/www/<host>/<path>; sign-ins are answered from <data>/users.txt
' ("name password profiles twitch-token", profiles comma-separated, "-" for none); update offers
' from <data>/update.txt, info entries from <data>/info.txt, crash advice from
' <data>/diagnosis.txt. Feedback, error reports and crash reports are kept in <data>/received/.
Imports System.Security.Cryptography.X509Certificates

Module Server
    Private Data As String
    Private ReadOnly Users As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly BestLoginUsers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Json As New Web.Script.Serialization.JavaScriptSerializer
    Private ReadOnly Mirror As String(,) = {{"bmclapi2.bangbang93.com/libraries/", "libraries.minecraft.net/"}, {"bmclapi2.bangbang93.com/indexes/", "s3.amazonaws.com/Minecraft.Download/indexes/"},
        {"bmclapi2.bangbang93.com/assets/", "resources.download.minecraft.net/"}, {"bmclapi2.bangbang93.com/maven/", "files.minecraftforge.net/maven/"}}

    Sub Main(Args() As String)
        Data = Path.GetFullPath(If(Args.Length > 0, Args(0), "data"))
        Directory.CreateDirectory(Path.Combine(Data, "received"))
        For Each Line In File.ReadAllLines(Path.Combine(Data, "users.txt"))
            Dim F = Line.Split(" "c)
            If F.Length < 4 Then Continue For
            Users(F(0)) = F
            BestLoginUsers(F(0)) = Sha1(F(1))
        Next
        Dim Cert As New X509Certificate2(Path.Combine(Data, "server.pfx"), "standin")
        For Each Port In {80, 88, 443, 8}
            Dim L As New TcpListener(IPAddress.Any, Port)
            L.Start()
            Start(Sub(P)
                      Do
                          Dim C = L.AcceptTcpClient()
                          If P = 8 Then Start(AddressOf Port8, C) Else Start(Sub(X) Http(X, If(P = 443, Cert, Nothing)), C)
                      Loop
                  End Sub, Port)
        Next
        Dim Udp As New UdpClient(8)
        Console.WriteLine("stand-in server ready")
        Do
            Dim From As IPEndPoint = Nothing
            Dim Answer = Datagram(Udp.Receive(From))
            Udp.Send(Answer, Answer.Length, From)
        Loop
    End Sub

    Private Sub Start(Work As Action(Of Object), Arg As Object)
        Dim T As New Threading.Thread(Sub() Work(Arg)) With {.IsBackground = True}
        T.Start()
    End Sub

    ' ---- HTTP and HTTPS ----
    Private Sub Http(C As TcpClient, Cert As X509Certificate2)
        Try
            Using C
                Dim S As Stream = C.GetStream()
                If Cert IsNot Nothing Then
                    Dim Ssl As New Net.Security.SslStream(S)
                    Ssl.AuthenticateAsServer(Cert)
                    S = Ssl
                End If
                Dim Head = ReadLine(S).Split(" "c)
                If Head.Length < 2 Then Exit Sub
                Dim Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Do
                    Dim H = ReadLine(S)
                    If H = "" Then Exit Do
                    If H.Contains(":") Then Headers(H.Substring(0, H.IndexOf(":"c)).Trim) = H.Substring(H.IndexOf(":"c) + 1).Trim
                Loop
                ' Only a Content-Length body is read here. A chunked body, which HTTP/1.1 servers
                ' accept, is never read in this stub, so Post stays empty.
                Dim Body(If(Headers.ContainsKey("Content-Length"), CInt(Headers("Content-Length")), 0) - 1) As Byte
                Dim Got = 0
                While Got < Body.Length
                    Dim N = S.Read(Body, Got, Body.Length - Got)
                    If N = 0 Then Exit While
                    Got += N
                End While
                ' A request with no Host header throws at this point, and the catch drops the
                ' connection without a reply. An HTTP/1.1 server answers such a request with 400.
                Dim Host = Headers("Host").Split(":"c)(0).ToLower
                Dim Target = Uri.UnescapeDataString(Head(1).Split("?"c)(0))
                Dim Query = Form(If(Head(1).Contains("?"), Head(1).Substring(Head(1).IndexOf("?"c) + 1), ""))
                Dim Post = Encoding.UTF8.GetString(Body)
                Dim Status = 200, Extra = "", Answer() As Byte
                Select Case Host & Target
                    Case "www.minelogin.cc/ml/login.php"
                        Answer = Encoding.UTF8.GetBytes(MineLogin(Form(Post)))
                    Case "login.minecraft.net/"
                        Answer = Gzip(LegacyLogin(Form(Post)))
                        Extra = "Content-Encoding: gzip" & vbCrLf
                    Case "www.skinme.cc/api/login.php"
                        Answer = Encoding.UTF8.GetBytes(Skinme(Query))
                    Case "authserver.mojang.com/authenticate"
                        Answer = Encoding.UTF8.GetBytes(Yggdrasil(Post, Status))
                        Extra = "Content-Type: application/json" & vbCrLf
                    Case Else
                        Dim Name = Host & Target
                        For i = 0 To Mirror.GetUpperBound(0)
                            If Name.StartsWith(Mirror(i, 0)) Then Name = Mirror(i, 1) & Name.Substring(Mirror(i, 0).Length)
                        Next
                        If Name.EndsWith("/") Then Name &= "index.html"
                        Dim Local = Path.Combine(Data, "www", Name)
                        If File.Exists(Local) Then
                            Answer = File.ReadAllBytes(Local)
                        Else
                            Status = 404
                            Answer = Encoding.UTF8.GetBytes("Not Found: " & Host & Target)
                        End If
                End Select
                Console.WriteLine(Status & " " & Head(0) & " " & Host & Head(1))
                Dim Reply = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & If(Status = 200, " OK", If(Status = 403, " Forbidden", " Not Found")) & vbCrLf &
                    "Content-Length: " & Answer.Length & vbCrLf & "Connection: close" & vbCrLf & Extra & vbCrLf)
                S.Write(Reply, 0, Reply.Length)
                If Head(0) <> "HEAD" Then S.Write(Answer, 0, Answer.Length)
                S.Flush()
            End Using
        Catch ex As Exception
            Console.WriteLine("http: " & ex.Message)
        End Try
    End Sub

    Private Function ReadLine(S As Stream) As String
        Dim B As New MemoryStream
        Do
            Dim C = S.ReadByte()
            If C < 0 OrElse C = 10 Then Exit Do
            If C <> 13 Then B.WriteByte(C)
        Loop
        Return Encoding.UTF8.GetString(B.ToArray)
    End Function

    Private Function Form(Text As String) As Dictionary(Of String, String)
        Dim Fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Pair In Text.Split("&"c)
            If Pair.Contains("=") Then Fields(Pair.Split("="c)(0)) = Uri.UnescapeDataString(Pair.Substring(Pair.IndexOf("="c) + 1).Replace("+", " "))
        Next
        Return Fields
    End Function

    Private Function Gzip(Text As String) As Byte()
        Dim M As New MemoryStream
        Using Z As New Compression.GZipStream(M, Compression.CompressionMode.Compress)
            Dim B = Encoding.UTF8.GetBytes(Text)
            Z.Write(B, 0, B.Length)
        End Using
        Return M.ToArray
    End Function

    ' ---- sign-ins ----
    ' The user a request names under NameKey, when its PasswordKey field holds that user's password.
    Private Function Find(Of T)(Request As Dictionary(Of String, T), NameKey As String, PasswordKey As String) As String()
        Dim U As String() = Nothing
        If Request.ContainsKey(NameKey) AndAlso Request.ContainsKey(PasswordKey) AndAlso Users.TryGetValue(CStr(CObj(Request(NameKey))), U) AndAlso U(1) = CStr(CObj(Request(PasswordKey))) Then Return U
        Return Nothing
    End Function

    Private Function Profiles(U As String()) As String()
        Return If(U(2) = "-", New String() {}, U(2).Split(","c))
    End Function

    Private Function Session(U As String()) As String
        Return Md5(U(0) & ":" & U(1) & ":" & Now.Ticks)
    End Function

    ' MineLogin answers a number: 1 bad input, 3 unknown user, 5 wrong hash (MD5 of the password), 100 signed in.
    Private Function MineLogin(F As Dictionary(Of String, String)) As String
        If Not F.ContainsKey("username") OrElse Not F.ContainsKey("hash") OrElse F("username") = "" Then Return "1"
        If Not Users.ContainsKey(F("username")) Then Return "3"
        Return If(F("hash").ToLower = Md5(Users(F("username"))(1)), "100", "5")
    End Function

    ' The legacy login answers six ':'-separated fields (time, "deprecated", profile name, session, profile id, 0) or an error text.
    Private Function LegacyLogin(F As Dictionary(Of String, String)) As String
        If Val(If(F.ContainsKey("version"), F("version"), "")) < 13 Then Return "Old version"
        Dim U = Find(F, "user", "password")
        If U Is Nothing Then Return "Bad login"
        If Profiles(U).Length = 0 Then Return "User not premium"
        Return Now.Ticks & ":deprecated:" & Profiles(U)(0) & ":" & Session(U) & ":" & Md5(Profiles(U)(0)) & ":0"
    End Function

    ' skinme checks the salted hash and answers "0:error", "1:character,session" or "2:id,name;id,name".
    Private Function Skinme(Q As Dictionary(Of String, String)) As String
        Dim U As String() = Nothing
        If Not Q.ContainsKey("user") OrElse Not Users.TryGetValue(Q("user"), U) OrElse Not Q.ContainsKey("hash") Then Return "0:unknown user"
        Dim Salt = Sha1(U(0).ToLower)
        If Q("hash").ToLower <> Sha1(Md5(Sha1(U(1)) & U(1)) & Salt) Then Return "0:wrong password"
        Dim Chars = Profiles(U)
        If Chars.Length = 0 Then Return "0:no character"
        If Q.ContainsKey("char") Then Return If(Chars.Contains(Q("char")), "1:" & Q("char") & "," & Session(U), "0:no such character")
        If Chars.Length = 1 Then Return "1:" & Chars(0) & "," & Session(U)
        Return "2:" & String.Join(";", Chars.Select(Function(N) N & "," & N))
    End Function

    Private Function Yggdrasil(Post As String, ByRef Status As Integer) As String
        Dim R = Json.Deserialize(Of Dictionary(Of String, Object))(Post)
        Dim U = Find(R, "username", "password")
        If U Is Nothing Then
            Status = 403
            Return Json.Serialize(New Dictionary(Of String, Object) From {{"error", "ForbiddenOperationException"}, {"errorMessage", "Invalid credentials. Invalid username or password."}})
        End If
        Dim Answer As New Dictionary(Of String, Object) From {{"accessToken", Session(U)},
            {"clientToken", If(R.ContainsKey("clientToken") AndAlso CStr(R("clientToken")) <> "", CStr(R("clientToken")), Guid.NewGuid.ToString("N"))}}
        Dim Available = Profiles(U).Select(Function(N) New Dictionary(Of String, Object) From {{"id", Md5(N)}, {"name", N}}).ToArray
        Answer("availableProfiles") = Available
        If Available.Length > 0 AndAlso R.ContainsKey("agent") Then Answer("selectedProfile") = Available(0)
        If R.ContainsKey("requestUser") AndAlso CBool(R("requestUser")) Then
            Dim Properties As New List(Of Object)
            If U(3) <> "-" Then Properties.Add(New Dictionary(Of String, Object) From {{"name", "twitch_access_token"}, {"value", U(3)}})
            Answer("user") = New Dictionary(Of String, Object) From {{"id", Md5(U(0))}, {"properties", Properties}}
        End If
        Return Json.Serialize(Answer)
    End Function

    ' BestLogin: "bl:l:name:sha1" signs in, "bl:r:name:sha1:email" registers and signs in. One byte answers
    ' (0 signed in, then "token:id" in 65 bytes; 1 exists; 2 wrong password; 3 unknown user).
    Private Function BestLogin(F As String()) As Byte()
        Dim Known As String = Nothing
        Dim Has = BestLoginUsers.TryGetValue(F(2), Known)
        If F(1) = "r" Then
            If Has Then Return {1}
            BestLoginUsers(F(2)) = F(3)
        ElseIf Not Has Then
            Return {3}
        ElseIf Known <> F(3) Then
            Return {2}
        End If
        Return {CByte(0)}.Concat(Encoding.ASCII.GetBytes(Md5(F(2) & F(3) & Now.Ticks) & ":" & Md5(F(2)))).ToArray
    End Function

    ' ---- the launcher's own services, TCP and UDP port 8 ----
    Private Sub Port8(C As TcpClient)
        Try
            Using C
                Dim S = C.GetStream()
                S.ReadTimeout = 10000
                Dim First = S.ReadByte(), B As New MemoryStream
                Do
                    Dim X = S.ReadByte()
                    If X < 0 OrElse (First = 0 AndAlso X = 0) Then Exit Do
                    B.WriteByte(X)
                Loop Until First > 0 AndAlso B.Length = First
                Dim Msg = Encoding.UTF8.GetString(B.ToArray).TrimEnd(ChrW(0))
                Dim Answer() As Byte = {}
                If Msg.StartsWith("bl:") Then
                    Answer = BestLogin(Msg.Split(":"c))
                ElseIf Msg.StartsWith("MCD:") Then
                    Answer = CrashReport(Msg)
                End If
                File.AppendAllText(Path.Combine(Data, "received", Msg.Split(":"c)(0).Replace("bl", "bestlogin") & ".log"), Now.ToString("s") & " " & If(Msg.StartsWith("bl:"), String.Join(":", Msg.Split(":"c).Take(3)), Msg) & vbLf)
                S.Write(Answer, 0, Answer.Length)
            End Using
        Catch ex As Exception
            Console.WriteLine("port 8: " & ex.Message)
        End Try
    End Sub

    ' A crash report "MCD:MCBN:version:lang:error LF LF json": 8 with the reason when it holds no game json,
    ' 6 with the advice of the first diagnosis.txt rule ("text|advice") found in the error, else it is
    ' kept and 7 offers its address.
    Private Function CrashReport(Msg As String) As Byte()
        Dim Report = String.Join(":", Msg.Split(":"c).Skip(4))
        Dim Parts = Report.Split({vbLf & vbLf}, 2, StringSplitOptions.None)
        If Parts.Length < 2 OrElse Parts(1).Trim = "" Then Return Framed(8, "The report holds no version file.")
        For Each Rule In File.ReadAllLines(Path.Combine(Data, "diagnosis.txt"))
            If Rule.Contains("|") AndAlso Parts(0).IndexOf(Rule.Split("|"c)(0), StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return {CByte(6)}.Concat(Encoding.UTF8.GetBytes(Rule.Split("|"c)(1))).Concat({CByte(0)}).ToArray
            End If
        Next
        Dim Name = "reports/" & Md5(Report) & ".txt"
        Directory.CreateDirectory(Path.Combine(Data, "www", "main.raldalia.example", "reports"))
        File.WriteAllText(Path.Combine(Data, "www", "main.raldalia.example", Name), Report)
        Return Framed(7, "http://main.raldalia.example:88/" & Name)
    End Function

    Private Function Framed(Kind As Byte, Text As String) As Byte()
        Dim B = Encoding.UTF8.GetBytes(Text)
        Return {Kind, CByte(B.Length)}.Concat(B).ToArray
    End Function

    Private Function Datagram(Req As Byte()) As Byte()
        Dim Out As New MemoryStream
        If Req.Length > 5 AndAlso Encoding.ASCII.GetString(Req, 1, 4) = "info" Then
            ' Info entries, "type|r,g,b|text|url" (type 0 exe, 1 web): a count, then type, colour and two strings per entry.
            Dim Lines = File.ReadAllLines(Path.Combine(Data, "info.txt")).Where(Function(L) L.Contains("|")).ToArray
            Out.WriteByte(Lines.Length)
            For Each L In Lines
                Dim F = L.Split("|"c)
                Out.WriteByte(CByte(F(0)))
                For Each C In F(1).Split(","c)
                    Out.WriteByte(CByte(C))
                Next
                Put(Out, F(2)) : Put(Out, F(3))
            Next
            Return Out.ToArray
        End If
        ' An update request: head, then the version, language, system and bitness, each length-prefixed.
        ' The answer is every offer of update.txt ("version|type|file type|url|text") above the sender's
        ' version, newest first, or 0 for none.
        Dim Current = New Version(Encoding.UTF8.GetString(Req, 9, Req(8)))
        Dim Offers = File.ReadAllLines(Path.Combine(Data, "update.txt")).Where(Function(L) L.Contains("|")).Select(Function(L) L.Split("|"c)).
            Where(Function(F) New Version(F(0)) > Current).OrderByDescending(Function(F) New Version(F(0))).ToArray
        If Offers.Length = 0 Then Return {0}
        For Each Offer In Offers
            Dim V = New Version(Offer(0))
            For Each Part In {V.Major, V.Minor, V.Build, V.Revision}
                Out.Write(BitConverter.GetBytes(CUShort(Part)), 0, 2)
            Next
            Out.WriteByte(CByte(Offer(1)))
            Put(Out, Offer(4))
            Out.WriteByte(CByte(Offer(2)))
            Put(Out, Offer(3))
        Next
        Return Out.ToArray
    End Function

    Private Sub Put(Out As Stream, Text As String)
        Dim B = Encoding.UTF8.GetBytes(Text)
        Out.WriteByte(B.Length)
        Out.Write(B, 0, B.Length)
    End Sub

    Private Function Md5(Text As String) As String
        Return HexText(Security.Cryptography.MD5.Create().ComputeHash(Encoding.Default.GetBytes(Text)))
    End Function

    Private Function Sha1(Text As String) As String
        Return HexText(Security.Cryptography.SHA1.Create().ComputeHash(Encoding.ASCII.GetBytes(Text)))
    End Function

    Private Function HexText(B As Byte()) As String
        Return BitConverter.ToString(B).Replace("-", "").ToLower
    End Function
End Module
