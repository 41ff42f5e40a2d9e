' Gathers a failure report from the passed error text plus local crash and loader logs, offers to
' send it to a remote diagnosis service over TCP, and then shows the combined text in a copyable
' box. The constructor drives everything: it reads the files, decides from the text whether to
' stop early, runs one request/response exchange, and finally shows the form modally. The option
' that follows makes string comparisons case-insensitive, which includes the empty-string test on
' ErrInfo.
Option Compare Text
Imports System.Net.Sockets
Namespace LanreTec
Public Class Diagnosis
    Dim JSONStr As String
    ''' <summary>
    ''' Untyped field holding the error text as the caller passed it, before any log contents are
    ''' appended.
    ''' </summary>
    Dim SavedErrInfo
    Sub New(ByVal JSONStr As String, ByVal ErrInfo As String)

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.JSONStr = JSONStr
        Me.SavedErrInfo = ErrInfo
        ' Borrows the main window's icon, so Frmmain must already exist.
        Me.Icon = Frmmain.Icon
        Init_lang()
        Dim Log As String = ""
        Try
            ' Each file in the crash-reports folder replaces Log rather than adding to it, so at
            ' most one report survives: the last one GetFiles returns. The three log files below
            ' are then appended in a fixed order.
            If My.Computer.FileSystem.DirectoryExists(".\.minecraft" & LauncherPath & "crash-reports\") Then
                For Each line In My.Computer.FileSystem.GetFiles(".\.minecraft" & LauncherPath & "crash-reports\")
                    Log = My.Computer.FileSystem.ReadAllText(line, System.Text.Encoding.Default)
                Next
            End If
            If My.Computer.FileSystem.FileExists(".minecraft\ForgeModLoader-client-0.log") Then
                Log += My.Computer.FileSystem.ReadAllText(".minecraft\ForgeModLoader-client-0.log", System.Text.Encoding.Default)
            End If
            If My.Computer.FileSystem.FileExists(".minecraft\logs\latest.log") Then
                Log += My.Computer.FileSystem.ReadAllText(".minecraft\logs\latest.log", System.Text.Encoding.Default)
            End If
            If My.Computer.FileSystem.FileExists(".minecraft\logs\fml-client-latest.log") Then
                Log += My.Computer.FileSystem.ReadAllText(".minecraft\logs\fml-client-latest.log", System.Text.Encoding.Default)
            End If
        Catch ex As Exception
            ' Any read failure discards everything gathered so far and leaves only this marker,
            ' which also keeps ErrInfo non-empty.
            Log = "Can't Open Forge Log"
        End Try
        ErrInfo &= Log
        ' Reached only when the caller gave no text and no log was found; the main form's
        ' CheckBox3 is ticked before closing.
        If ErrInfo = "" Then
            MsgBox(language.langMsg(45))
            Frmmain.CheckBox3.Checked = True
            Me.Close()
            Exit Sub
        End If
        ' A known message for this case skips the upload entirely.
        If InStr(ErrInfo, "Pixel format not accelerated", CompareMethod.Text) > 0 Then
            MsgBox(language.langMsg(37))
            Me.Close()
            Exit Sub
        End If
        If MsgBox(language.langMsg(41).Replace("\n", vbNewLine), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.Show()
            ListBox1.Visible = True
            ' The form is disabled while the exchange runs; the DoEvents calls keep the progress
            ' list repainting without letting the user interact.
            Me.Enabled = False
            ListBox1.Items.Add(language.langUI(67))
            Dim tcp As New TcpClient
            tcp.ReceiveTimeout = TimeOut
            tcp.SendTimeout = TimeOut
            Try
                ' Connects to port 8 on the update host; a failed connect ends the dialog without
                ' showing the text.
                tcp.Connect(UpdateURL, 8)
                My.Application.DoEvents()
            Catch ex As Exception
                MsgBox(ex.Message)
                Me.Enabled = True : Me.Close()
                Exit Sub
            End Try
            Try

                Dim bytes() As Byte
                ListBox1.Items.Add(language.langUI(68))
                ' The message is framed as a zero byte, then the encoded payload
                ' "MCD:MCBN:version:language:errortext" followed by two line feeds and the JSON
                ' string, then a closing zero byte. The server answers with one code byte.
                tcp.GetStream.WriteByte(0)
                My.Application.DoEvents()
                bytes = CO.GetBytes("MCD:MCBN:" & My.Application.Info.Version.ToString & ":" & language.lang & ":" & ErrInfo & vbLf & vbLf & JSONStr)
                tcp.GetStream.Write(bytes, 0, bytes.Length)
                My.Application.DoEvents()
                tcp.GetStream.WriteByte(0)
                My.Application.DoEvents()
                Dim code As Integer = tcp.GetStream.ReadByte
                ' The upload is over: enabled again, as a disabled form ignores Close under Mono.
                Me.Enabled = True
                Select Case code
                    Case 6 '文本信息
                        ' Collects bytes until a zero terminator or the end of the stream
                        ' (ReadByte returns -1), so a server that closes without sending 0 still
                        ' yields a message.
                        Dim hw As New IO.MemoryStream
                        While True
                            code = tcp.GetStream.ReadByte
                            My.Application.DoEvents()
                            If code = 0 OrElse code = -1 Then Exit While
                            hw.WriteByte(CByte(code))
                        End While
                        MsgBox(CO.GetString(hw.ToArray))
                        Me.Close()
                        Exit Sub
                    Case 7 '连接至URL下载
                        Try
                            ' One length byte precedes the text, capping it at 255 bytes; for a
                            ' length of 12, the array is resized to 12 elements and ReadBytes asks
                            ' for 12.
                            code = tcp.GetStream.ReadByte
                            My.Application.DoEvents()
                            ReDim bytes(0 To code - 1)
                            bytes = New IO.BinaryReader(tcp.GetStream).ReadBytes(bytes.Length)
                            My.Application.DoEvents()
                            If MsgBox(CO.GetString(bytes), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                Dim target As Uri = Nothing
                                ' The offered text is opened in a browser only if it parses as an
                                ' absolute http or https address; anything else is dropped after
                                ' the prompt.
                                If Uri.TryCreate(CO.GetString(bytes), UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                                    Process.Start(target.AbsoluteUri)
                                End If
                            End If
                            Me.Close()
                            Exit Sub
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Me.Close()
                            Exit Sub
                        End Try
                    Case 8 '提示错误信息
                        Try
                            code = tcp.GetStream.ReadByte
                            My.Application.DoEvents()
                            ReDim bytes(0 To code - 1)
                            bytes = New IO.BinaryReader(tcp.GetStream).ReadBytes(bytes.Length)
                            My.Application.DoEvents()
                            MsgBox(CO.GetString(bytes))
                            Me.Close()
                            Exit Sub
                        Catch ex As Exception
                            MsgBox(ex.Message)
                            Me.Close()
                            Exit Sub
                        End Try
                    Case Else
                        ' Unknown codes, like exceptions during the exchange, fall through to
                        ' showing the report text below instead of closing.
                        MsgBox(language.langMsg(42) & vbNewLine & "Debug Code:" & code)
                End Select
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        ' Also reached when the user declines sending.
        TextBox1.Text = ErrInfo
        ListBox1.Visible = False
        TextBox1.Visible = True
        Button3.Visible = True
        ' Moves the close button to the bottom right beside the copy button, anchored so it
        ' follows resizing.
        Button1.Location = New System.Drawing.Point(528, 341)
        Button1.Size = New System.Drawing.Size(75, 23)
        Button1.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        Try
            ' Form.ShowDialog throws when the form is already visible, which is the case after the
            ' earlier Show call in the sending path; the fallback then shows it modelessly.
            Me.ShowDialog()
        Catch ex As Exception
            Me.Show()
        End Try
        Me.Enabled = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Init_lang()
        Button1.Text = language.langUI(36)
        Button3.Text = language.langUI(95)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Copies the complete combined report, logs included.
        Clipboard.SetText(TextBox1.Text)
    End Sub
End Class
End Namespace
