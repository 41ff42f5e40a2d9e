Option Compare Text
Imports System.Threading

Namespace LanreTec
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

#Region "Baidu"
    ''' <summary>
    ''' Intercepts navigations in the embedded share-site browser. Ordinary page browsing passes
    ''' through untouched. Only direct file links under the d.pcs path are cancelled and downloaded
    ''' through FrmDownLoad, with the browser's own cookie attached.
    ''' </summary>
    Private Sub WebBaiduPan_Navigating(ByVal sender As System.Windows.Forms.WebBrowser, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebBaiduPan.Navigating
        If InStr(e.Url.ToString, "http") = 0 Then Exit Sub
        If InStr(e.Url.ToString, "baidu") = 0 Then Exit Sub
        If InStr(e.Url.ToString, "pan.baidu") > 0 Then Exit Sub
        Threading.Thread.Sleep(500)
        If InStr(e.Url.ToString, "http://d.pcs.baidu.com/file/") > 0 Then
            ' The Integer 1 converts to True, which stops the browser from starting its own
            ' download of the file.
            e.Cancel = 1
            '删除原来的，建立新目录 ./.minecraft/temp/baidupan
            Dim B As New Queue(Of String)
            ' The queue is read by FrmDownLoad as the source URL followed by the destination path,
            ' the same order the update downloads in Button8_Click use.
            B.Enqueue(e.Url.ToString)
            B.Enqueue(".\.minecraft\temp\baidupan\AutoName")
            ' Any earlier download folder is removed first, so the new file is the only thing in
            ' it. If the delete fails, the message is shown and the download is abandoned, while
            ' the navigation stays cancelled.
            If My.Computer.FileSystem.DirectoryExists(".\.minecraft\temp\baidupan") Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(".\.minecraft\temp\baidupan", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                    Exit Sub
                End Try
            End If
            My.Computer.FileSystem.CreateDirectory(".\.minecraft\temp\baidupan")
            '下载，使用指定文件名
            Dim dl As New FrmDownLoad(B, "baidupan", Nothing, AddressOf BaiduPan.DownBaiduPanAfter)
            Try
                ' If the cookie for this URL cannot be read, the Catch reports it and exits
                ' without starting the download.
                dl.Cookie = GetCookie.GetCookieInternal(e.Url, True)
                dl.NeedCookie = True
            Catch
                MsgBox("无法解析正确的百度cookie，请将浏览器及操作系统信息反馈于作者，谢谢", vbCritical)
                Exit Sub
            End Try

            dl.Start()
            ' Suc and FileName are read straight after Start returns, so this check depends on
            ' Start finishing the transfer before it comes back.
            If dl.Suc Then
                '边检文件名
                If InStr(My.Computer.FileSystem.GetFileInfo(dl.FileName).Name, "addon") > 0 Then
                    AddonBase.Reload()
                End If
                Scan_MC()
            End If
        End If
    End Sub
#End Region
#Region "OptiFine方法"

    ''' <summary>
    ''' Handles only URLs ending in ".jar". Because Option Compare Text applies to "=", ".JAR" also
    ''' matches. Non-jar navigations fall through and load normally.
    ''' </summary>
    Private Sub WebOptiFine_Navigating(ByVal sender As System.Windows.Forms.WebBrowser, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebOptiFine.Navigating
        If Strings.Right(e.Url.ToString, 4) = ".jar" Then
            ' This check is also case-insensitive. A jar link that does not contain the name is
            ' refused with a message and cancelled.
            If InStr(e.Url.ToString, "OptiFine") > 0 Then
                Dim Url As String
                ' For a redirect-service link, zh-CN users get the real file URL rebuilt locally.
                ' Other languages let the browser follow the link itself, and the handler leaves
                ' before any download starts.
                If InStr(e.Url.ToString, "adf.ly") > 0 Then
                    If language.lang = "zh-CN" Then
                        e.Cancel = True
                        Url = "http://" & Mid(e.Url.ToString, InStrRev(e.Url.ToString, "optifine.net", , CompareMethod.Text), e.Url.ToString.Length)
                    Else
                        e.Cancel = False
                        Exit Sub
                    End If
                Else
                    e.Cancel = True
                    Url = e.Url.ToString
                End If
                ' Url is set on both branches that reach this line: the rebuilt link or the
                ' original direct link.
                OptiFine.DownOptiFine(New Uri(Url))
            Else
                MsgBox(language.langUI(19))
                e.Cancel = True
            End If

        End If
    End Sub
#End Region


#Region "ModsList"
    Private Sub ModsMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModsMain.Click
        WebMod.Stop()
        ' Stop is called first, so a page that is still loading does not race the new address.
        WebMod.Url = New Uri("http://www.mcbbs.net/thread-368190-1-1.html")
    End Sub

    Private Sub ModsR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModsR.Click
        WebMod.Stop()
        WebMod.Refresh()
    End Sub

    Private Sub ModsS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModsS.Click
        WebMod.Stop()
    End Sub

    Private Sub ModsB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModsB.Click
        If WebMod.CanGoBack Then
            WebMod.GoBack()
        End If
    End Sub

    Private Sub ModsF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModsF.Click
        If WebMod.CanGoForward Then
            WebMod.GoForward()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Polls the shared DownLoadState array on the UI thread, because the status-strip controls
    ''' cannot be updated from worker threads. The timer is turned off during the tick and turned
    ''' back on at every exit, so ticks never overlap. Only slot 1 is acted on; slots 2 and 3 do
    ''' nothing.
    ''' </summary>
    Private Sub DownLoadTimer_Tick(sender As Object, e As EventArgs) Handles DownLoadTimer.Tick
        DownLoadTimer.Enabled = 0 '不是线程安全的控件
        For a = 1 To 3
            Select Case a
                Case 1
                    '进度显示，不可使用LBN
                    Select Case DownLoadState(a).State
                        Case DownLoadProcessState.Sleep
                        Case Else
                            ToolStripStatusLabel1.Text = DownLoadState(a).Text
                            With ToolStripProgressBar1
                                ' The maximum is set from Total, and Value is clamped to it,
                                ' because a ToolStripProgressBar throws when Value exceeds
                                ' Maximum. For example, Total 100 and Value 120 store and show
                                ' 100.
                                .Maximum = DownLoadState(a).Total
                                If DownLoadState(a).Value > .Maximum Then DownLoadState(a).Value = .Maximum
                                .Value = DownLoadState(a).Value
                                '下面置前
                                If DownLoadState(a).Visabled <> .Visible Then
                                    .Visible = DownLoadState(a).Visabled
                                    Scan_MC()
                                    If Not .Visible Then '销毁
                                        DownLoadState(a).State = DownLoadProcessState.Sleep
                                    End If
                                End If
                            End With
                    End Select
                    With DownLoadState(a)
                        ' In VB, a Nothing string compares equal to "", so both this line and the
                        ' next are true for an empty Name. Either way it means there is no pending
                        ' completion to run.
                        If .Name = Nothing Then DownLoadTimer.Enabled = 1 : Exit Sub
                        If .Name = "" Then DownLoadTimer.Enabled = 1 : Exit Sub
                        ' Dispatches on the lower-cased name of the control stored in the slot.
                        ' For "button4", it passes Tag to DownStrOK and restores Button4 from Val.
                        ' It then clears Name so the completion runs only once.
                        Select Case .obj.Name.Tolower
                            Case "button4"

                                DownStrOK(.Tag)
                                Button4.Enabled = .Val
                                .Name = ""
                        End Select
                    End With
                Case 2
                Case 3

            End Select
        Next
        DownLoadTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows one queued message per tick. The timer is off while Show runs, so another tick cannot
    ''' begin a second display before this one returns.
    ''' </summary>
    Private Sub TimerMsg_Tick(sender As System.Windows.Forms.Timer, e As System.EventArgs) Handles TimerMsg.Tick
        If MsgQ.Count = 0 Then Exit Sub
        sender.Enabled = False
        MsgQ.Dequeue.Show()
        sender.Enabled = True
    End Sub

    Friend Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click '重装MC
        ' The button is disabled for the whole reinstall to block repeat clicks. It is re-enabled
        ' after the rescan whether or not Download succeeded.
        Button2.Enabled = False
        ' TreeView1.Tag supplies the version string. The view switches to the first tab only when
        ' Download returns True.
        If DownloadMC.Download(TreeView1.Tag.ToString, False) Then TabControl1.SelectTab(0)
        Scan_MC()
        Button2.Enabled = True
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 0 clears the JVM arguments and index 1 fills a fixed preset; other indexes leave
        ' the text alone. Either assignment raises TextBox4_TextChanged, which stores the value in
        ' SaveInfo.
        Select Case ComboBox1.SelectedIndex
            Case 0
                TextBox4.Text = ""
            Case 1
                TextBox4.Text = "-Dfml.ignoreInvalidMinecraftCertificates=true -Dfml.ignorePatchDiscrepancies=true"
        End Select
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        SaveInfo.JVM_Arguments = TextBox4.Text
    End Sub


    Private Sub ListBox1_SelectedIndexChanged(sender As System.Windows.Forms.ListBox, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex > -1 Then
            SelectedIndex = ListBox1.SelectedIndex
            Button1.Enabled = True
            ' SelVersion is the item text with the langMsg(8) marker removed, so a marked entry
            ' maps back to the plain version folder name. When nothing is selected, SelVersion
            ' keeps its previous value.
            SelVersion = CStr(ListBox1.SelectedItem).Replace(langMsg(8), "")
        Else
            SelectedIndex = ListBox1.SelectedIndex
            Button1.Enabled = False
        End If

    End Sub


    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Here "\n" markers are removed, whereas LabUpdate_Click turns them into line breaks.
        MsgBox(langMsg(26).Replace("\n", ""))
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        CanUpErr = CheckBox4.Checked
    End Sub


    ''' <summary>
    ''' Waits for the CU worker to flag a result in UpdateInfo and aborts that thread if it is still
    ''' running. Status 99 shows the grey langUI(69) notice and keeps the timer running. Status 100
    ''' stops the timer and lists the versions. Status 255 stops the timer and queues the error for
    ''' TimerMsg.
    ''' </summary>
    Private Sub TimerUpdateGet_Tick(sender As Object, e As System.EventArgs) Handles TimerUpdateGet.Tick
        If Not UpdateInfo.UpdateChange Then Exit Sub
        If CU.IsAlive Then
            CU.Abort()
        End If
        Select Case UpdateInfo.Suc
            Case 99
                LabUpdate.Text = langUI(69)
                ' The label is right-aligned 5 pixels from TabPage1's edge. This happens after the
                ' text is set, so the width already reflects the new text.
                LabUpdate.Location = New Point(TabPage1.Width - LabUpdate.Width - 5, LabUpdate.Location.Y)
                LabUpdate.ForeColor = Color.DimGray
                LabUpdate.Visible = 1
            Case 100
                TimerUpdateGet.Enabled = False
                If UpdateInfo.NeedUpdate Then
                    ' Entries are added in array order, so a ListBox2 index equals an
                    ' UpdateInfo.UpdateInfo index. ListBox2_SelectedIndexChanged and Button8_Click
                    ' rely on this.
                    For a = 0 To UBound(UpdateInfo.UpdateInfo)
                        ListBox2.Items.Add(UpdateInfo.UpdateInfo(a).NewVersion)
                        ' Types at or above 推荐版本 colour the label red, and lower types colour it
                        ' black. Only the first entry appends the notice to the window title. The
                        ' label ends with the colour of the last entry.
                        If UpdateInfo.UpdateInfo(a).VersionType >= VersionType.推荐版本 Then
                            LabUpdate.Text = langUI(49) 'Alpha.发现新版本"
                            If a = 0 Then Text = Text & " " & LabUpdate.Text
                            LabUpdate.Location = New Point(TabPage1.Width - LabUpdate.Width - 5, LabUpdate.Location.Y)
                            LabUpdate.ForeColor = Color.Red
                            LabUpdate.Visible = True
                        Else
                            LabUpdate.Text = langUI(49) '发现新版本"
                            If a = 0 Then Text = Text & " " & LabUpdate.Text
                            LabUpdate.Location = New Point(TabPage1.Width - LabUpdate.Width - 5, LabUpdate.Location.Y)
                            LabUpdate.ForeColor = Color.Black
                            LabUpdate.Visible = True

                        End If
                    Next
                    Label11.Text = langUI(30)
                End If
            Case 255
                TimerUpdateGet.Enabled = False
                MsgQ.Enqueue(New MsgBox_("获取升级信息数据错误！" & vbCrLf & "请将此数据发送给作者！" & UpdateInfo.ex.ToString, Nothing))
        End Select
    End Sub

    Private Sub LabUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabUpdate.Click
        ' Comparing against langUI(69) tells apart the status-99 notice, which offers the forum
        ' page, from a found-update notice, which opens the update tab.
        If LabUpdate.Text = langUI(69) Then
            If MsgBox(langMsg(53).Replace("\n", vbCrLf), vbYesNo) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start(BBS_Url)
            End If
        Else
            TabControl1.SelectTab(2)
        End If
    End Sub

    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        If ListBox2.SelectedIndex > -1 Then
            Button8.Visible = True
            With UpdateInfo.UpdateInfo(ListBox2.SelectedIndex)
                ' %1 is replaced by the version, %2 by the type names from EnumToString, and %3 by
                ' the message. "\n" becomes CRLF in both the template and the message.
                Label11.Text = langUI(31).Replace("\n", vbCrLf).Replace("%1", .NewVersion).Replace("%2", EnumToString(.VersionType)).Replace("%3", .Message.Replace("\n", vbCrLf))
            End With
        Else
            Button8.Visible = False
            Label11.Text = langUI(30) '未选择版本
        End If
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' The selected index is used directly. Button8 is visible only while
        ' ListBox2_SelectedIndexChanged sees an index above -1.
        Select Case UpdateInfo.UpdateInfo(ListBox2.SelectedIndex).FileType
            Case FileType.htm
                System.Diagnostics.Process.Start(UpdateInfo.UpdateInfo(ListBox2.SelectedIndex).FileUrl)
            Case FileType.Exe
                Dim B As New Queue(Of String)
                B.Enqueue(UpdateInfo.UpdateInfo(ListBox2.SelectedIndex).FileUrl)
                B.Enqueue(".minecraft\temp\MCBN\Update\LanreTec.exe")
                Dim Dl As New FrmDownLoad(B, "libraries", Nothing, Nothing)
                Dl.Start()
                If Dl.Suc Then
                    Dim mc As New Process
                    With mc.StartInfo
                        .WorkingDirectory = My.Computer.FileSystem.CurrentDirectory
                        .Arguments = "update"
                        ' MapPath resolves the relative path against the current directory. The
                        ' downloaded program is started with the argument "update", and this
                        ' process is then killed at once.
                        .FileName = My.MappedFileSystem.MapPath(".\.minecraft\temp\MCBN\Update\LanreTec.exe")
                    End With
                    mc.Start()
                    Process.GetCurrentProcess.Kill()
                End If
            Case FileType.Zip
                Dim B As New Queue(Of String)
                B.Enqueue(UpdateInfo.UpdateInfo(ListBox2.SelectedIndex).FileUrl)
                B.Enqueue(".minecraft\temp\MCBN\Update.zip")
                Dim Dl As New FrmDownLoad(B, "libraries", Nothing, Nothing)
                Dl.Start()
                If Dl.Suc Then
                    Dim Zip As New ClsZip
                    ' The archive is unpacked into the Update folder, and the launch expects
                    ' LanreTec.exe inside it. If Unzip returns False, langMsg(31) is shown and
                    ' nothing is started.
                    If Zip.Unzip(".minecraft\temp\MCBN\Update.zip", ".minecraft\temp\MCBN\Update\", ClsZip.Mode.Unzip) Then
                        Dim mc As New Process
                        With mc.StartInfo
                            .WorkingDirectory = My.Computer.FileSystem.CurrentDirectory
                            .Arguments = "update"
                            .FileName = My.MappedFileSystem.MapPath(".\.minecraft\temp\MCBN\Update\LanreTec.exe")
                        End With
                        mc.Start()
                        Process.GetCurrentProcess.Kill()
                    Else
                        MsgBox(langMsg(31))
                    End If
                End If
        End Select
    End Sub

    Private Sub Button9_Click(sender As System.Windows.Forms.Button, ByVal e As System.EventArgs) Handles Button9.Click
        Try
            ' Option Compare Text makes this match any casing, such as "administrator". Both this
            ' name and an empty name refocus the box and are rejected.
            If TextBox6.Text = "Administrator" Then
                TextBox6.Text = ""
                TextBox6.Focus()
                MsgBox(langMsg(65), vbCritical)
                Exit Sub
            End If
            If TextBox6.Text.Length = 0 Then
                TextBox6.Focus()
                MsgBox(langMsg(65), vbCritical)
                Exit Sub
            End If
            ' Up to 256 characters are accepted; 257 or more are refused.
            If TextBox5.Text.Length > 256 Then
                MsgBox("请勿在此反馈超过256个字符")
                Exit Sub
            End If
            Dim parent As New System.Text.RegularExpressions.Regex("SB|傻逼|sb|Sb|sB|作死|你爷爷的|你大爷的|你妈|你爹|我操|杀死你|fuck|cao|你爹|坑爹|妈的|卧槽|你妹")
            If parent.IsMatch(TextBox5.Text) Then
                Do
                    MsgBox("你才是：" & parent.Match(TextBox5.Text).Value & "你全家都" & parent.Match(TextBox5.Text).Value)
                Loop
            End If
            ' Sends "name:message" through UpMsg, then disables the button. TextBox5_TextChanged
            ' can enable it again once the text changes.
            UpMsg(TextBox6.Text & ":" & TextBox5.Text)
            MsgBox(langMsg(35))
            TimerLMsg.Enabled = 1
            sender.Enabled = 0
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub 删除此版本ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M0.Click
        If MsgBox(langMsg(33).Replace("%1", SelVersion), vbQuestion + vbYesNo) = MsgBoxResult.Yes Then
            Try
                ' The whole version folder goes to the Recycle Bin, and the list is rescanned. Any
                ' failure, including a missing folder, is shown as a message.
                My.Computer.FileSystem.DeleteDirectory(".minecraft\versions\" & SelVersion & "\", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
                Scan_MC()
                GC.Collect()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub 进入ModsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M1.Click
        Try
            ' A missing mods folder is created. The root options.txt is copied in only when the
            ' version has none of its own. Errors in this setup are ignored, and the open below is
            ' still attempted.
            If My.Computer.FileSystem.DirectoryExists(".minecraft\versions\" & SelVersion & "\mods") Then
            Else
                My.Computer.FileSystem.CreateDirectory(".minecraft\versions\" & SelVersion & "\mods")
                If My.Computer.FileSystem.FileExists(".minecraft\versions\" & SelVersion & "\options.txt") Then
                Else
                    If My.Computer.FileSystem.FileExists(".minecraft\options.txt") Then
                        My.Computer.FileSystem.CopyFile(".minecraft\options.txt", ".minecraft\versions\" & SelVersion & "\options.txt")
                    End If
                End If
                MsgBox(langMsg(62).Replace("\n", ""))
            End If
        Catch ex As Exception
        End Try
        Try
            System.Diagnostics.Process.Start(".minecraft\versions\" & SelVersion & "\mods")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub TextBox3_KeyPress(sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        ' Character code 13 is Enter, so pressing Enter in TextBox3 runs the same handler as
        ' clicking Button1.
        If Asc(e.KeyChar) = 13 Then
            Button1_Click(sender, e)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        TabControl1.SelectedIndex = 0
    End Sub

    Private Sub TextBox5_TextChanged(sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        If TextBox5.Text = "" Then
            Button9.Enabled = False
        Else
            Button9.Enabled = True
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("mailto:feedback@launcher.example")
    End Sub
    Private Sub Button10_Click(sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
    End Sub

    Private Sub 获取资源文件ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles M2.Click
        Try
            ' The version's JSON is parsed only on first use, and the entry in MC_Info is replaced
            ' by the parsed result. A read or parse failure shows langMsg(32) and stops here.
            If MC_Info(ListBox1.SelectedIndex).Info = MC_info_.Notanalyse Then
                MC_Info(ListBox1.SelectedIndex) = json_analyse(My.Computer.FileSystem.ReadAllText(MC_Info(ListBox1.SelectedIndex).JSONPath), MC_Info(ListBox1.SelectedIndex).JSONPath, True, False)
            End If
        Catch
            MsgBox(langMsg(32))
            Exit Sub
        End Try

        ' The queue starts empty, and resources.AssetDownBefore is passed as the before-callback.
        Dim DL As New FrmDownLoad(New Queue(Of String), "Assets", AddressOf resources.AssetDownBefore, Nothing)

        Dim url, version As String
        ' Versions flagged IsV18UpdateInfo take the index URL and id from their assetIndex. Others
        ' build the URL as indexesUrl & Assets & ".json"; for example, Assets "legacy" gives
        ' indexesUrl & "legacy.json".
        If MC_Info(ListBox1.SelectedIndex).IsV18UpdateInfo Then
            url = MC_Info(ListBox1.SelectedIndex).assetIndex.url
            version = MC_Info(ListBox1.SelectedIndex).assetIndex.id
        Else
            url = indexesUrl & MC_Info(ListBox1.SelectedIndex).Assets & ".json"
            version = MC_Info(ListBox1.SelectedIndex).Assets
        End If
        DL.Assets = version
        DL.AssetsUrl = url
        ' AskKeepIndex runs before Start, so its outcome is in place before the download begins.
        resources.AskKeepIndex(version)
        DL.Start()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Process.Start(BBS_Url)
    End Sub

    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        Select Case ListBox3.SelectedIndex
            ' TextBox3 and its label are hidden for no selection (-1) and for the first entry, and
            ' shown for any other entry.
            Case -1, 0
                TextBox3.Visible = False
                Label8.Visible = False
            Case Else
                TextBox3.Visible = True
                Label8.Visible = True
        End Select
    End Sub

    Private Sub OptiFineMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptiFineMain.Click
        WebOptiFine.Url = New Uri("http://optifine.net/downloads.php")
    End Sub

    Private Sub OptiFineR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptiFineR.Click
        WebOptiFine.Stop()
        WebOptiFine.Refresh()
    End Sub

    Private Sub OptiFineS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptiFineS.Click
        WebOptiFine.Stop()
    End Sub

    Private Sub OptiFineB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptiFineB.Click
        If WebOptiFine.CanGoBack Then
            WebOptiFine.GoBack()
        End If
    End Sub

    Private Sub OptiFineF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptiFineF.Click
        If WebOptiFine.CanGoForward Then
            WebOptiFine.GoForward()
        End If
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Process.Start("http://pan.baidu.com/share/home?uk=1000000000")
    End Sub

    Private Sub 刷新列表ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles M3.Click
        Scan_MC()
    End Sub

    Private Sub WebMod_DocumentCompleted(ByVal sender As System.Windows.Forms.WebBrowser, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebMod.DocumentCompleted
        ' Every link and form is set to target "_self", so pages open inside this control instead
        ' of a new window.
        For Each item In sender.Document.Links
            item.SetAttribute("target", "_self")
        Next
        For Each item In sender.Document.Forms
            item.SetAttribute("target", "_self")
        Next
    End Sub

    Private Sub WebMods_Navigating(sender As Object, e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles WebMod.Navigating
        ' The last three characters are lower-cased. Any URL ending in zip or jar, in any case, is
        ' cancelled and handed to ModInstall.InstallMod.
        Dim Source As String = Strings.Right(e.Url.ToString, 3).ToLower
        If Source = "zip" OrElse Source = "jar" Then
            e.Cancel = True
            ModInstall.InstallMod(e.Url.ToString)
        End If
    End Sub


    ''' <summary>
    ''' Builds a "+"-joined list of the member names whose bits are set in Value. Each member's
    ''' numeric value is ANDed with Value, and a nonzero result adds the name. A zero-valued member
    ''' is added only when Value itself is 0. For example, with A=1, B=2, C=4, Value 3 gives "A+B",
    ''' and Value 0 with None=0 gives "None".
    ''' </summary>
    Public Function EnumToString(ByRef Value As [Enum]) As Object
        ' Returns a string containing the values from Value, delimited by +.
        Dim sbOutput As New System.Text.StringBuilder
        For Each item As String In [Enum].GetNames(Value.GetType())
            If [Enum].Parse(Value.GetType(), Value.ToString()) And Val([Enum].Format(Value.GetType(), [Enum].Parse(Value.GetType(), item), "d")) Then
                sbOutput.Append(item).Append("+")
            Else
                If [Enum].Parse(Value.GetType(), Value.ToString()) = 0 AndAlso Val([Enum].Format(Value.GetType(), [Enum].Parse(Value.GetType(), item), "d")) = 0 Then
                    sbOutput.Append(item).Append("+")
                End If
            End If
        Next
        ' Trim off the last +.
        If sbOutput.Length > 0 Then sbOutput.Remove(sbOutput.Length - 1, 1)
        Return sbOutput.ToString
    End Function

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' The per-version menu items are hidden when no version is selected. M3 is never toggled,
        ' so refresh stays available either way.
        If ListBox1.SelectedIndex = -1 Then
            M0.Visible = False
            M1.Visible = False
            M2.Visible = False
            M4.Visible = False
            M6.Visible = False
            M7.Visible = False
        Else
            M0.Visible = True
            M1.Visible = True
            M2.Visible = True
            M4.Visible = True
            M6.Visible = True
            M7.Visible = True
        End If
    End Sub
End Class
End Namespace
