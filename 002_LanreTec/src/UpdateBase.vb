Option Compare Text
Imports System.Net
Imports System.Net.Sockets

Namespace LanreTec
Module UpdateBase
    Friend Const UpdateURL1 As String = "update1.launcher.example"
    Friend Const UpdateURL2 As String = "update2.launcher.example"
    Friend Const UpdateURL3 As String = "update3.launcher.example"
    ''' <summary>
    ''' Gates UpErr: while False, only calls passing Up = True send anything.
    ''' </summary>
    Public CanUpErr As Boolean
    ''' <summary>
    ''' Holds the thread that Check_Update starts running CUp.
    ''' </summary>
    Public CU As Threading.Thread
    ''' <summary>
    ''' Fixed header written at the start of every update request datagram.
    ''' </summary>
    Private headBytes() As Byte = {2, 117, 115, 4, 109, 99, 98, 110}

    ''' <summary>
    ''' Packs url and port into a BaseMain.UrlPort, starts CUp on a new thread with it as the
    ''' argument, and returns at once.
    ''' </summary>
    Sub Check_Update(url As String, Port As UShort)
        Dim tmp As BaseMain.UrlPort
        tmp.Url = url
        tmp.Port = Port
        CU = New Threading.Thread(AddressOf CUp)
        CU.Start(tmp)
    End Sub

    ''' <summary>
    ''' Results reach the caller only through BaseMain.UpdateInfo. Suc starts at 99, becomes 100
    ''' once a reply is understood, and 255 if parsing fails. UpdateChange is set to True whenever a
    ''' new state has been published.
    ''' </summary>
    Sub CUp(UP As BaseMain.UrlPort)
        Dim IP2 As IPEndPoint, IP3 As IPEndPoint, IP4 As IPEndPoint
        BaseMain.UpdateInfo.Suc = 99
        Dim client As Socket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        Dim is_abort, has_IP2, has_IP3, has_IP4, has_sent As Boolean, msg() As Byte
        Dim out As New IO.MemoryStream
        has_IP2 = False : has_IP3 = False : has_IP4 = False
        out.Write(UpdateBase.headBytes, 0, UpdateBase.headBytes.Length)
        Dim tmpv As Long = BaseMain.CO.GetByteCount(My.Application.Info.Version.ToString)
        out.WriteByte(tmpv)
        out.Write(BaseMain.CO.GetBytes(My.Application.Info.Version.ToString), 0, tmpv)
        tmpv = BaseMain.CO.GetByteCount(language.lang)
        out.WriteByte(tmpv)
        out.Write(BaseMain.CO.GetBytes(language.lang), 0, tmpv)
        Dim WinVer As String = BaseMain.GetWinVer()
        tmpv = BaseMain.CO.GetByteCount(WinVer)
        out.WriteByte(tmpv)
        out.Write(BaseMain.CO.GetBytes(WinVer), 0, tmpv)
        tmpv = BaseMain.CO.GetByteCount(BaseMain.X.ToString)
        out.WriteByte(tmpv)
        out.Write(BaseMain.CO.GetBytes(BaseMain.X.ToString), 0, tmpv)
        msg = out.ToArray
        out.Close()
        'Send Update Requeue

        Dim tsta, tstb, tstc, tstd As Threading.Thread
        ' These locals are shared by the four lambdas below. is_abort stops the senders, has_sent
        ' lets the receiver start reading, and has_IP2/3/4 mark that a host could not be resolved.
        is_abort = False : has_sent = False
        IP4 = Nothing : IP3 = Nothing : IP2 = Nothing
        ' Sender for the first host. If resolution fails or gives an empty string, it sets its
        ' flag and ends without sending. Otherwise it sends the same datagram every 200 ms until
        ' is_abort is set. All three senders share one socket, and sending binds it locally, which
        ' the receiver's Receive depends on.
        tsta = New Threading.Thread(Sub()
                                        Try
                                            Dim TIP As String
                                            TIP = Dns.GetIpByHostName(UpdateURL1)
                                            If TIP = "" Then
                                                has_IP2 = True
                                                Exit Sub
                                            End If
                                            IP2 = New IPEndPoint(IPAddress.Parse(TIP), 8)
                                        Catch ex As Exception
                                            has_IP2 = True
                                            Exit Sub
                                        End Try
                                        While (is_abort = False)
                                            client.SendTo(msg, msg.Length, SocketFlags.None, IP2)
                                            has_sent = True
                                            Threading.Thread.Sleep(200)
                                        End While
                                    End Sub)
        ' Sender for the second host, same pattern as above, sharing the socket and flags.
        tstb = New Threading.Thread(Sub()
                                        Try
                                            Dim TIP As String
                                            TIP = Dns.GetIpByHostName(UpdateURL2)
                                            If TIP = "" Then
                                                has_IP3 = True
                                                Exit Sub
                                            End If
                                            IP3 = New IPEndPoint(IPAddress.Parse(TIP), 8)
                                        Catch ex As Exception
                                            has_IP3 = True
                                            Exit Sub
                                        End Try
                                        While (is_abort = False)
                                            client.SendTo(msg, msg.Length, SocketFlags.None, IP3)
                                            has_sent = True
                                            Threading.Thread.Sleep(200)
                                        End While
                                    End Sub)
        ' Sender for the third host, same pattern as above.
        tstc = New Threading.Thread(Sub()
                                        Try
                                            Dim TIP As String
                                            TIP = Dns.GetIpByHostName(UpdateURL3)
                                            If TIP = "" Then
                                                has_IP4 = True
                                                Exit Sub
                                            End If
                                            IP4 = New IPEndPoint(IPAddress.Parse(TIP), 8)
                                        Catch ex As Exception
                                            has_IP4 = True
                                            Exit Sub
                                        End Try
                                        While (is_abort = False)
                                            client.SendTo(msg, msg.Length, SocketFlags.None, IP4)
                                            has_sent = True
                                            Threading.Thread.Sleep(200)
                                        End While
                                    End Sub)
        ' Receiver. It polls every 1 ms for up to 2.5 s until some sender has sent, then makes a
        ' single Receive with a 2.5 s timeout. If all three hosts fail to resolve, "no update" is
        ' published, but the loop keeps waiting until the 2.5 s mark.
        tstd = New Threading.Thread(Sub()
                                        Dim tmp As Long, bs(1500) As Byte
                                        Dim T As Date = Now
                                        client.ReceiveTimeout = 2500
                                        Try
                                            Do
                                                If has_sent Then
                                                    tmp = client.Receive(bs)
                                                    ' Trims bs to the received byte count, so bs.Length
                                                    ' marks the end of the reply during parsing.
                                                    ReDim Preserve bs(tmp - 1)
                                                    Exit Try
                                                End If
                                                Threading.Thread.Sleep(1)
                                                If has_IP2 And has_IP3 And has_IP4 Then
                                                    BaseMain.UpdateInfo.Suc = 99
                                                    BaseMain.UpdateInfo.NeedUpdate = False
                                                    BaseMain.UpdateInfo.UpdateChange = True
                                                End If
                                            Loop Until (Now - T).TotalMilliseconds > 2500
                                            ' Reached only if nothing was sent within 2.5 s. It is
                                            ' routed into the same fallback as a receive timeout.
                                            Throw New Exception
                                        Catch ex As Exception
                                            ' Fallback first publishes "no update" with Suc 99 so
                                            ' the caller gets a state at once, then waits up to 10
                                            ' s more. A late reply is still parsed and overwrites
                                            ' that state. A second failure stops the senders and
                                            ' ends the thread.
                                            BaseMain.UpdateInfo.Suc = 99
                                            BaseMain.UpdateInfo.NeedUpdate = False
                                            BaseMain.UpdateInfo.UpdateChange = True
                                            Try
                                                client.ReceiveTimeout = 10000
                                                Try
                                                    tmp = client.Receive(bs)
                                                    ReDim Preserve bs(tmp - 1)
                                                Catch exa As Exception
                                                    is_abort = True : Exit Sub
                                                End Try
                                            Catch exb As Exception
                                                is_abort = True : Exit Sub
                                            End Try
                                        End Try
                                        ' Every path past this point stops the senders.
                                        is_abort = True
                                        ' A reply starting with byte 0 means no update: Suc 100
                                        ' with NeedUpdate False.
                                        If bs(0) = 0 Then
                                            BaseMain.UpdateInfo.NeedUpdate = False
                                            BaseMain.UpdateInfo.Suc = 100
                                            BaseMain.UpdateInfo.UpdateChange = True
                                            Exit Sub
                                        End If
                                        ' o is where the offer being read starts.
                                        Dim a As Long = -1, o As Long = 0
                                        ' Each pass of the loop adds one record to UpdateInfo,
                                        ' growing the array by one element.
                                        ReDim BaseMain.UpdateInfo.UpdateInfo(0)
                                        Do
                                            a += 1
                                            ReDim Preserve BaseMain.UpdateInfo.UpdateInfo(a)
                                            Try
                                                With BaseMain.UpdateInfo.UpdateInfo(a)
                                                    .NewVersion = bs(o) + bs(o + 1) * 256 & "." & bs(o + 2) + bs(o + 3) * 256 & "." & bs(o + 4) + bs(o + 5) * 256 & "." & bs(o + 6) + bs(o + 7) * 256
                                                    .VersionType = bs(o + 8)
                                                    .Message = BaseMain.CO.GetString(bs, o + 10, bs(o + 9))
                                                    tmp = o + bs(o + 9) + 10
                                                    .FileType = bs(tmp)
                                                    tmp += 1
                                                    .FileUrl = BaseMain.CO.GetString(bs, tmp + 1, bs(tmp))
                                                    tmp += bs(tmp) + 1
                                                    ' Parsing stops only when a record ends exactly at
                                                    ' the end of the reply. Any read past the end throws
                                                    ' and is caught below, giving Suc 255 with the
                                                    ' exception stored in ex.
                                                    If bs.Length = tmp Then Exit Do
                                                    o = tmp
                                                End With
                                            Catch ex As Exception
                                                BaseMain.UpdateInfo.Suc = 255
                                                BaseMain.UpdateInfo.ex = ex
                                                Exit Sub
                                            End Try
                                        Loop
                                        BaseMain.UpdateInfo.Suc = 100
                                        BaseMain.UpdateInfo.NeedUpdate = True
                                        BaseMain.UpdateInfo.UpdateChange = True
                                    End Sub)
        ' CUp returns right after starting these threads and InfoBase.init. The update result
        ' arrives later through UpdateInfo.
        tstd.Start()
        tsta.Start()
        tstb.Start()
        tstc.Start()
        Dim uic As New Threading.Thread(AddressOf InfoBase.init)
        uic.Start()
        CMsg()
    End Sub
    Sub CMsg()
    End Sub
    ''' <summary>
    ''' Sends one text message synchronously over TCP to BaseMain.UpdateURL on port 8. A new GUID is
    ''' stored first if the saved one is "nothing" or empty. Any failure is shown in a message box.
    ''' </summary>
    Sub UpMsg(Msg As String)
        Dim TCP As New TcpClient, MsgBytes() As Byte
        Try
            If BaseMain.SaveInfo.GUID.ToLower = "nothing" Then BaseMain.SaveInfo.GUID = Guid.NewGuid.ToString
            If BaseMain.SaveInfo.GUID.ToLower = "" Then BaseMain.SaveInfo.GUID = Guid.NewGuid.ToString
            Dim mst As New IO.MemoryStream
            MsgBytes = BaseMain.CO.GetBytes("LMSG:MCBN:GUID:" & BaseMain.SaveInfo.GUID & ":" & BaseMain.SaveInfo.MsgID & ":" & My.Application.Info.Version.ToString & ":" & language.lang & ":" & Msg)
            ' Frame is one length byte (byte count + 1, or 0 when the payload is 255 bytes or
            ' more), the payload, then a trailing 0. A 20-byte payload becomes 21, the 20 bytes,
            ' then 0.
            If MsgBytes.Length < 255 Then
                mst.WriteByte(MsgBytes.Length + 1)
            Else
                mst.WriteByte(0)
            End If
            mst.Write(MsgBytes, 0, MsgBytes.Length)
            mst.WriteByte(0)
            MsgBytes = mst.ToArray
            mst.Close()
            TCP.SendTimeout = BaseMain.TimeOut
            TCP.ReceiveTimeout = BaseMain.TimeOut
            TCP.Client.ReceiveTimeout = BaseMain.TimeOut
            TCP.Client.SendTimeout = BaseMain.TimeOut
            TCP.Connect(BaseMain.UpdateURL, 8)
            TCP.GetStream.WriteTimeout = BaseMain.TimeOut
            TCP.GetStream.ReadTimeout = BaseMain.TimeOut
            TCP.GetStream.Write(MsgBytes, 0, MsgBytes.Length)
            ' MsgID advances and is saved only after the write succeeds, so a failed send leaves
            ' it unchanged.
            BaseMain.SaveInfo.MsgID += 1
            BaseMain.Save_Setting()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Try
                ' Errors while closing are swallowed, so cleanup never raises a second message.
                If TCP.Connected Then TCP.Client.Disconnect(True)
                TCP.Close()
            Catch ex As Exception

            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Fire-and-forget on its own thread, and does nothing unless CanUpErr or Up is True. It waits
    ''' up to BaseMain.TimeOut for the connection and silently gives up if that passes. The frame is
    ''' a single 0 byte followed by the payload, and every error is swallowed.
    ''' </summary>
    Sub UpErr(Msg As String, Optional ByVal Up As Boolean = False)
        Dim th As New Threading.Thread(Sub()
                                           If CanUpErr = False AndAlso Up = False Then Exit Sub
                                           Dim TCP2 As New TcpClient
                                           Dim bytel() As Byte = BaseMain.CO.GetBytes("UPERR:MCBN:" & My.Application.Info.Version.ToString & ":" & language.lang & ":" & Msg)
                                           Try
                                               Dim ar As IAsyncResult = TCP2.BeginConnect(BaseMain.UpdateURL, 8, Nothing, Nothing)
                                               Dim wh As Threading.WaitHandle = ar.AsyncWaitHandle
                                               If wh.WaitOne(BaseMain.TimeOut, False) Then
                                                   TCP2.EndConnect(ar)
                                               Else
                                                   wh.Close()
                                                   Exit Sub
                                               End If
                                               TCP2.SendTimeout = BaseMain.TimeOut
                                               TCP2.GetStream.WriteByte(0)
                                               TCP2.GetStream.WriteTimeout = BaseMain.TimeOut
                                               TCP2.GetStream.Write(bytel, 0, bytel.Length)
                                           Catch ex As Exception
                                           Finally
                                               Try
                                                   If TCP2.Connected Then TCP2.Client.Disconnect(False)
                                                   TCP2.Client.Close()
                                               Catch ex As Exception

                                               End Try
                                           End Try
                                       End Sub)
        th.Start()
    End Sub
End Module
End Namespace
