' Fetches a list of notice entries over UDP from the host named by BaseMain.UpdateURL and stores
' them in info, setting InfoInited once a reply has been parsed. init sends a fixed request, waits
' briefly for a reply and retries in rounds; each entry carries a type, a colour, a message and a
' URL.
Option Compare Text
Imports System.Net
Namespace LanreTec
Module InfoBase
    Public Structure _info
        Public type As _type
        Enum _type
            exe
            web
        End Enum
        Public msg As String
        Public url As String
        Public RGB As Color

    End Structure
    Public info() As _info
    Friend InfoInited As Boolean
    Public Sub init()
        Dim SocketHere As New System.Net.Sockets.Socket(Sockets.AddressFamily.InterNetwork, Sockets.SocketType.Dgram, Sockets.ProtocolType.Udp)
        Dim iep As IPEndPoint
        Try
            ' A failed host lookup ends init with info untouched.
            iep = New IPEndPoint(System.Net.IPAddress.Parse(Dns.GetIpByHostName(BaseMain.UpdateURL)), 8)
        Catch ex As Exception
            Exit Sub
        End Try
        Dim buf(10) As Byte
        buf(0) = &H4
        buf(1) = &H69
        buf(2) = &H6E
        buf(3) = &H66
        buf(4) = &H6F
        buf(5) = &H0
        buf(6) = &H4
        buf(7) = &H6D
        buf(8) = &H63
        buf(9) = &H62
        buf(10) = &H6E
        Dim re_len As Long
        Dim ZeroCount As Long = 0
        Dim re_byte(1500) As Byte
        ' Receive throws after 200 ms without data, and the Catch turns that into the next
        ' attempt: each round sends up to 51 requests, each failed round is followed by a
        ' 10-second pause, and after the tenth round init gives up.
        SocketHere.ReceiveTimeout = 200
ReTry:
        For Count = 0 To 50
            SocketHere.SendTo(buf, buf.Length, Sockets.SocketFlags.None, iep)
            Try
                re_len = SocketHere.Receive(re_byte)
                If re_len < 1 Then
                    GoTo ContinueReTry
                End If
                ' Reply layout: byte 0 is the entry count, where 0 ends init without setting
                ' InfoInited; each entry is a type byte, red, green and blue bytes, then message
                ' and URL, each as a length byte followed by that many bytes. E.g. count 2 sizes
                ' info to indices 0..1.
                If re_byte(0) = 0 Then
                    Exit Sub
                End If
                ReDim info(re_byte(0) - 1)
                Dim offset As Long = 1
                For index = 0 To re_byte(0) - 1
                    info(index).type = re_byte(offset)
                    offset += 1
                    info(index).RGB = Color.FromArgb(re_byte(offset), re_byte(offset + 1), re_byte(offset + 2))
                    offset += 3
                    ' offset points at the length byte, so the text starts at offset+1, and offset
                    ' then advances by the length plus one.
                    info(index).msg = BaseMain.CO.GetString(re_byte, offset + 1, re_byte(offset))
                    offset += re_byte(offset)
                    offset += 1
                    info(index).url = BaseMain.CO.GetString(re_byte, offset + 1, re_byte(offset))
                    offset += re_byte(offset)
                    offset += 1
                Next
                InfoInited = True
            Catch EX As Exception
                GoTo ContinueReTry
            End Try
            Exit Sub
ContinueReTry:
        Next
        Threading.Thread.Sleep(10000)
        ZeroCount += 1
        If ZeroCount = 10 Then
            Exit Sub
        End If
        GoTo ReTry
    End Sub
End Module
End Namespace
