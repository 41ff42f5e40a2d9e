Option Compare Text
Imports System.Security.Cryptography
Imports System.IO
Imports System.Net
Imports System.Text
Namespace LanreTec
Module mbl
    ''' <summary>
    ''' Values line up with the status bytes that Login reads back, though Login compares against
    ''' literal numbers instead of these members.
    ''' </summary>
    Enum _State As Byte
        suc = 0
        exist = 1
        pwderr = 2
        notexist = 3
        notAct = 50
        reloading = 100
        Closing = 200
        [error] = 255
    End Enum
    ''' <summary>
    ''' These captions start in Chinese and switch to English on a Login call whose language starts
    ''' with "en"; nothing in this module switches them back.
    ''' </summary>
    Friend lang1 As String = "BestLogin注册"
    Friend lang2 As String = "用户名"
    Friend lang3 As String = "密码"
    '------------------------------------------------------------------------
    Friend Function Login(ByVal UserName As String, ByVal Password As String, Optional ByVal Reg As Boolean = False, Optional ByVal Email As String = "") As BaseLogin.LoginRT
        ' Sends one length-prefixed request over TCP, reads one status byte, and turns that byte
        ' into a BaseLogin.LoginRT, either by setting ErrInfo, by running the registration form,
        ' or by reading the token reply.
        Dim TCC As New System.Net.Sockets.TcpClient
        Dim RT As New BaseLogin.LoginRT
        Dim sendstr As String
        ' Option Compare Text makes this match case-insensitive, so "EN" also selects English.
        If Mid(language.lang, 1, 2) = "en" Then
            lang1 = "BsetLogin Register"
            lang2 = "UserName"
            lang3 = "Password"
        End If
        RT.Suc = False
        ' Fields are joined with colons. With Reg set, the SHA1 of the password is followed by the
        ' email.
        If Reg Then
            sendstr = "bl:r:" & UserName & ":" & Hash.getSHA1Hash(Password) & ":" & Email
        Else
            sendstr = "bl:l:" & UserName & ":" & Hash.getSHA1Hash(Password)
        End If

        Dim MmS As New MemoryStream
        ' The length prefix is a single byte. A byte count above 255 overflows the conversion
        ' here, outside both Try blocks, so the exception reaches the caller.
        MmS.WriteByte(CO.GetByteCount(sendstr))
        MmS.Write(CO.GetBytes(sendstr), 0, CO.GetByteCount(sendstr))
        Dim SendB() As Byte = MmS.ToArray
        MmS.Close()
        Try
            ' If connecting fails, execution continues. The read below then throws, and the
            ' handler at its end overwrites ErrInfo with that message.
            TCC.Connect("auth.launcher.example", 8)
            TCC.GetStream.Write(SendB, 0, SendB.Length)
        Catch ex As Exception
            RT.ErrInfo = ex.Message
        End Try

        Try
            Dim a As Integer
            ' ReadByte returns -1 when the stream has ended; otherwise the value is the status
            ' code.
            a = TCC.GetStream.ReadByte
            If a = -1 Then
                RT.ErrInfo = "网络通信错误"
                Return RT
            End If
            If a = 200 Then
                RT.ErrInfo = "服务器正在重新启动，请5分钟后重试"
                Return RT
            End If
            If a = 255 Then
                RT.ErrInfo = "未知莫名错误，郁闷中，请稍后"
                Return RT
            End If
            If a = 3 Then
                ' The form receives RT and the credentials. Whatever RT it holds after closing
                ' becomes the result.
                Dim FrmReg As New FrmReg(RT, UserName, Password)
                Try
                    FrmReg.ShowDialog()
                Catch ex As Exception
                    ' If the modal display throws, Show returns at once, so RT is read before any
                    ' user input.
                    FrmReg.Show()
                End Try
                RT = FrmReg.RT
                FrmReg.Close()
                Return RT
            End If
            If a = 50 Then
                RT.ErrInfo = "请升级启动器或登陆插件并激活账户"
                Return RT
            End If
            If a = 2 Then
                RT.ErrInfo = "密码错了！！"
                Return RT
            End If
            If a = 100 Then
                RT.ErrInfo = "服务器正在重载，过几秒再试试"
                Return RT
            End If
            If a = 0 Then
                ' New Byte(64) allocates 65 bytes, and a single Read may return fewer than the
                ' server sent.
                SendB = New Byte(64) {}
                Dim Got As Integer = TCC.GetStream.Read(SendB, 0, SendB.Length)
                Dim s As String = CO.GetString(SendB, 0, Got)
                ' A reply of "abc:123" gives SID "abc" and UID "123". A reply with no colon throws
                ' on sp(1) and is caught below.
                Dim sp() As String = s.Split(":")
                RT.UN = UserName
                RT.UID = sp(1)
                RT.SID = sp(0)
                RT.OutInfo = "${auth_access_token}:" & sp(0) & vbCrLf & "${auth_uuid}:" & sp(1) & vbCrLf & "${auth_player_name}:" & UserName
                RT.Suc = True
                Return RT
            End If
        Catch ex As Exception
            RT.ErrInfo = ex.Message
        End Try


        


        ' Any status byte not handled above ends here with Suc False and ErrInfo unset.
        Return RT
    End Function
End Module


Module skinme
    ''' <summary>
    ''' Fetches the user's character list. One character signs in directly. Several open
    ''' LoginSelect, and a second request is then made for the chosen character.
    ''' </summary>
    Public Function Login(ByVal user As String, ByVal password As String) As BaseLogin.LoginRT
        Dim RT As New BaseLogin.LoginRT
        RT.Suc = False
        Dim slist As UserList = GetUserListFromSkinme(user, password)
        If slist.IsErr Then Return RT
        ' A list that is empty, for example from an unrecognised reply, skips this branch and
        ' reaches the picker with no items, which then returns unsuccessfully.
        If slist.[char].Length = 1 Then
            RT.UN = slist.[char](0)
            RT.SID = slist.List(0)
            RT.Suc = True
            Return RT
        End If
        With LoginSelect
            .ComboBox1.Items.Clear()
            ' The combo shows List entries, and its index picks the char entry at the same
            ' position, so both arrays must stay aligned.
            For i As Integer = 0 To UBound(slist.List)
                .ComboBox1.Items.Add(slist.List(i))
            Next
            Try
                LoginSelect.ShowDialog()
            Catch ex As Exception
                LoginSelect.Show()
            End Try

        End With
        ' Closed without a character chosen: no sign-in.
        If LoginSelect.ComboBox1.SelectedIndex < 0 Then Return RT

        ' slist.Pwd already holds the hash, so it is sent without hashing again.
        Dim userdata As String = getUserDataFromSkinme(slist.Name, slist.Pwd, slist.[char](LoginSelect.ComboBox1.SelectedIndex))
        Dim sp() As String = userdata.Split(":")
        ' The string is compared with numeric cases, so "1" matches Case 1.
        Select Case sp(0)
            Case 0
                RT.ErrInfo = language.langNet(1) & vbCrLf & sp(1)
            Case 1
                sp = sp(1).Split(",")
                RT.UN = sp(0)
                RT.SID = sp(1)
                RT.Suc = True
        End Select

        Return RT
    End Function
    Private Function GetPasswordHash(ByVal Username As String, ByVal password As String) As String
        ' The result is SHA1(MD5(SHA1(pw) & pw) & salt), with every hex step lowercased. The salt
        ' is the SHA1 of the lowercased username.
        Dim salt As String = Hash.getSHA1Hash(Username.ToLower).ToLower
        GetPasswordHash = Hash.getSHA1Hash(Hash.getMd5Hash(Hash.getSHA1Hash(password).ToLower() & password).ToLower() & salt).ToLower()
    End Function
    Private Structure UserList
        Dim Name, Pwd As String
        ''' <summary>
        ''' List holds the second comma field of each entry and char holds the first, index-aligned.
        ''' </summary>
        Dim List() As String
        Dim [char]() As String
        Dim IsErr As Boolean
    End Structure
    Private Function GetUserListFromSkinme(ByVal user As String, ByVal password As String) As UserList
        Dim sList As UserList
        sList.IsErr = False
        ' ReDim to -1 leaves empty arrays rather than Nothing, so Length checks work when no case
        ' matches.
        ReDim sList.List(-1)
        ReDim sList.[char](-1)
        password = GetPasswordHash(user, password)
        sList.Name = user
        sList.Pwd = password
        Dim userdata As String = getUserDataFromSkinme(user, password)
        Dim sp() As String = userdata.Split(":")
        Select Case sp(0)
            Case "0"
                MsgBox(language.langNet(1) & vbCrLf & sp(1))
                sList.IsErr = True
            Case "1"
                ReDim sList.List(0)
                ReDim sList.[char](0)
                sList.[char](0) = sp(1).Split(",")(0)
                sList.List(0) = sp(1).Split(",")(1)
                Exit Select
            ' For "2:a,1;b,2", char becomes {a,b} and List becomes {1,2}.
            Case "2"
                sp = sp(1).Split(";")
                ReDim sList.List(UBound(sp))
                ReDim sList.[char](UBound(sp))
                For i As Integer = 0 To UBound(sp)
                    Dim spp() As String = sp(i).Split(",")
                    sList.List(i) = spp(1)
                    sList.[char](i) = spp(0)
                Next
        End Select
        Return sList
    End Function

    Private Function getUserDataFromSkinme(ByVal user As String, ByVal pwd As String, Optional ByVal c As String = "none") As String
        Dim w As WebClient = New WebClient
        ' "none" marks the first request; any other value adds the char parameter.
        If c = "none" Then
            Return w.DownloadString("https://www.skinme.cc/api/login.php?user=" & Uri.EscapeDataString(user) & "&hash=" & Uri.EscapeDataString(pwd))
        Else
            Return w.DownloadString("https://www.skinme.cc/api/login.php?user=" & Uri.EscapeDataString(user) & "&hash=" & Uri.EscapeDataString(pwd) & "&char=" & Uri.EscapeDataString(c))
        End If
    End Function


End Module
End Namespace
