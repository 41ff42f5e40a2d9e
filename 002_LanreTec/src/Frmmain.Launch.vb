' Runs the launcher's main form logic: validating input and starting a selected game version,
' fetching and showing the online version list, and reacting to tab changes. Button1_Click works
' through a fixed sequence: re-analysis of the version JSON, library download, asset index and
' resource processing, Java selection, login, then the launcher chosen by the entry's Info kind.
' Refresh_List starts an async string download. The completion handler stores the result in
' DownLoadState(1), and DownStrOK later builds TreeView1 from it. TreeView1_AfterSelect looks up
' the clicked version in the GameListArr saved there. Option Compare Text makes every = and Select
' Case string comparison here case-insensitive.
Option Compare Text

Namespace LanreTec
Partial Friend Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every early exit jumps to label 165, which restores the window title and re-enables the
    ''' form, so new exit paths must also use GoTo 165 rather than Exit Sub once Enabled is False.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim IsFirstTime As Boolean
        Dim Info As BaseLogin.LoginRT
        ' BMCLAPI is cleared while a library download fails, so its value on entry is kept here
        ' and put back on every path out of the download step.
        Dim SaveBMCLAPI As Boolean = BMCLAPI : IsFirstTime = False
        ClearMemory() '释放内存
        Dim OldPath As String
        ' Despite its name, OldPath holds the form's title, which is replaced by a progress
        ' caption during launch and restored at 165.
        OldPath = Text
        '检查输入
        If TextBox1.Text = "" Then MsgBox(langMsg(28)) : Exit Sub
        Try
            ' Val reads leading digits and yields 0 for text like "abc", so both non-numeric and
            ' zero memory values are rejected here; "1024MB" passes as 1024.
            If Val(TextBox2.Text) = 0 Then MsgBox(langMsg(46)) : Exit Sub
        Catch ex As Exception
            MsgBox(langMsg(46)) : Exit Sub
        End Try

        Text = langUI(9)
        Enabled = False
        Dim SaveMCPath As String
        ' Args is captured before the entry may be replaced by re-analysis below, so the user's
        ' arguments survive and are written back further down.
        Dim SaveMCArgs As String = MC_Info(ListBox1.SelectedIndex).Args

        '检查游戏
        Try
            ' Entries flagged Notanalyse are parsed again from their JSON file and the whole
            ' MC_Info slot is replaced; a read or parse failure aborts the launch.
            If MC_Info(ListBox1.SelectedIndex).Info = MC_info_.Notanalyse Then
                'json有更新，重新分析
                MC_Info(ListBox1.SelectedIndex) = BaseJSON.json_analyse(My.Computer.FileSystem.ReadAllText(MC_Info(ListBox1.SelectedIndex).JSONPath), MC_Info(ListBox1.SelectedIndex).JSONPath, True, False) '重新分析
            End If
        Catch ex As Exception
            MsgBox(langMsg(32)) : GoTo 165
        End Try

        If MC_Info(ListBox1.SelectedIndex).Info = MC_info_.err Then
            MsgBox(langMsg(13)) : GoTo 165
        End If

        '下载库
        If MC_Info(ListBox1.SelectedIndex).Info = MC_info_.old Then
            BMCLAPI = SaveBMCLAPI
        Else
1:
            ' OrElse skips the second download when the first fails. On a first failure the
            ' download subsystem is reset, IsFirstTime is set and control jumps back to label 1
            ' for exactly one retry; a second failure shows a message and aborts.
            If Not Downlibraries(ListBox1.SelectedIndex, True, SelVersion, False, Nothing) OrElse Not DownLoadlibraries.Downlibraries(MC_Info(ListBox1.SelectedIndex), False, SelVersion, False, Nothing, True, IsFirstTime) Then
                '失败，退出
                BMCLAPI = False
                If IsFirstTime Then
                    MsgBox(langMsg(72).Replace("\n", vbCrLf)) : BMCLAPI = SaveBMCLAPI : GoTo 165
                Else
                    BaseDownload.Init()
                    IsFirstTime = True
                    GoTo 1
                End If
            End If
            BMCLAPI = SaveBMCLAPI
        End If
        '强制更改源
        If BMCLAPI Then
            BMCL()
        End If

        ' Path is saved after the library step and written back after the resource step, so those
        ' steps cannot leave a changed path on the entry.
        SaveMCPath = MC_Info(ListBox1.SelectedIndex).Path

        '切换版本加载资源
        If MC_Info(ListBox1.SelectedIndex).Info <> BaseMain.MC_info_.old Then
            Dim rt As String
            ' The asset index is downloaded only when missing; aborting the download dialog aborts
            ' the launch.
            If Not My.Computer.FileSystem.FileExists(".minecraft\assets\indexes\" & MC_Info(ListBox1.SelectedIndex).Assets & ".json") Then
                Dim q As New Queue(Of String)
                q.Enqueue(indexesUrl & MC_Info(ListBox1.SelectedIndex).Assets & ".json")
                q.Enqueue(".minecraft\assets\indexes\" & MC_Info(ListBox1.SelectedIndex).Assets & ".json")
                With New FrmDownLoad(q, "MineCraft", Nothing, Nothing)
                    .Start() : If .IsAbort Then .Close() : GoTo 165
                    .Close()
                End With
            End If
            If MC_Info(ListBox1.SelectedIndex).Virtual = BaseMain.Virtual.NotExist Then
                Text = langUI(56)
                My.Application.DoEvents()
                ' ProcessResFile returns a queue whose first item is compared as text with "True"
                ' or "False"; any other result leaves Virtual as NotExist, so processing runs
                ' again on the next launch.
                rt = resources.ProcessResFile(MC_Info(ListBox1.SelectedIndex).Assets, My.Computer.FileSystem.ReadAllText(".minecraft\assets\indexes\" & MC_Info(ListBox1.SelectedIndex).Assets & ".json"), True).Dequeue
                If rt = CStr(True) Then
                    MC_Info(ListBox1.SelectedIndex).Virtual = BaseMain.Virtual.True
                ElseIf rt = CStr(False) Then
                    MC_Info(ListBox1.SelectedIndex).Virtual = BaseMain.Virtual.False
                End If
                Text = langUI(9)
            End If

            '检查语言
            Try
                ' For the legacy asset set with a Chinese UI language, the user is warned when the
                ' matching lang file is absent and may cancel. Any exception in this check is
                ' swallowed and launch continues.
                If MC_Info(ListBox1.SelectedIndex).Assets = "legacy" Then
                    Select Case lang
                        Case "zh-CN", "zh-TW"
                            If Not My.Computer.FileSystem.FileExists(".minecraft\assets\virtual\legacy\lang\" & Replace(lang, "-", "_") & ".lang") Then
                                If MsgBox(langMsg(47).Replace("\n", vbCrLf), vbYesNo + vbCritical) = vbNo Then GoTo 165
                            End If
                    End Select
                End If
            Catch ex As Exception

            End Try


        End If

        '复制路径
        MC_Info(ListBox1.SelectedIndex).Path = SaveMCPath
        MC_Info(ListBox1.SelectedIndex).Args = SaveMCArgs

        'java
        Select Case ComboBox2.SelectedIndex
            ' No selection or the first entry means auto-detect: Java is re-detected on every
            ' launch and its default javaw path is used.
            Case -1, 0
                Java = CheckJava() : JavaInit()
                MC_Info(ListBox1.SelectedIndex).Java = Java.DefaultJavaw
            Case Else
                MC_Info(ListBox1.SelectedIndex).Java = JavaList(ComboBox2.SelectedIndex).ToString
        End Select

        ' An empty Java path starts the Java download instead of launching; "BadFile" offers the
        ' manual download page and aborts either way.
        If MC_Info(ListBox1.SelectedIndex).Java = "" Then DownJava() : GoTo 165
        If MC_Info(ListBox1.SelectedIndex).Java = "BadFile" Then
            If MsgBox(langMsg(69), vbInformation + vbYesNo) = vbYes Then
                Process.Start("http://www.java.com/zh_CN/download/manual.jsp")
            End If
            GoTo 165
        End If
        If CheckBox3.Checked Then
            ' String.Replace is ordinal and ignores Option Compare, so a path spelled with
            ' different case, such as "Javaw.exe", is left unchanged.
            MC_Info(ListBox1.SelectedIndex).Java = MC_Info(ListBox1.SelectedIndex).Java.Replace("javaw.exe", "java.exe")
        End If

        '登录
        Info.ErrInfo = ""
        Info.UN = TextBox1.Text
        Info.SID = "-"
        Info.OutInfo = ""
        Try
            Select Case ListBox3.SelectedIndex
                Case -1, 0
                Case 1
                    ' Index 1 shows an extra notice first, then logs in exactly as index 2 does.
                    MsgBox(langMsg(64), vbInformation)
                    Info = yggdrasil.Login(TextBox1.Text, TextBox3.Text, yggdrasil.yggdrasil_Type.Normal, "", "zh-cn")
                Case 2
                    Info = yggdrasil.Login(TextBox1.Text, TextBox3.Text, yggdrasil.yggdrasil_Type.Normal, "", "zh-cn")
                Case 3
                    Info = MCBNLogin.Login(TextBox1.Text, TextBox3.Text)
                Case 4
                    Info = skinme.Login(TextBox1.Text, TextBox3.Text)
                Case 5
                    Info = yggdrasil.Login(TextBox1.Text, TextBox3.Text, yggdrasil.yggdrasil_Type.twitch_Onley, "", "zh-cn")
            End Select
        Catch ex As Exception
            MsgBox(ex.Message) : GoTo 165   '检查登陆错误
        End Try
        ' For any online mode a failed login aborts. A message is shown only when ErrInfo is a
        ' non-empty string; Nothing or "" aborts silently.
        If ListBox3.SelectedIndex > 0 Then
            If Info.Suc = False Then
                If Info.ErrInfo = Nothing Then
                    GoTo 165
                Else
                    If Info.ErrInfo.Length > 0 Then
                        MsgBox(Info.ErrInfo)
                    End If
                End If
                GoTo 165
            End If
        End If


        ' The saved-password variant passes the login index and password only for online modes.
        If CheckBox1.Checked Then
            If ListBox3.SelectedIndex < 1 Then
                BuildEXE.BuildPWD(ListBox1.SelectedIndex, TextBox1.Text, SelVersion, TextBox2.Text)
            Else
                BuildEXE.BuildPWD(ListBox1.SelectedIndex, TextBox1.Text, SelVersion, TextBox2.Text, ListBox3.SelectedIndex, TextBox3.Text)
            End If
        End If

        SaveInfo.Memory = Val(TextBox2.Text)

        ' Login results may leave fields as Nothing, so each falls back to the offline value
        ' before being passed to a launcher.
        If Info.UN Is Nothing Then Info.UN = TextBox1.Text
        If Info.SID Is Nothing Then Info.SID = "-"
        If Info.OutInfo Is Nothing Then Info.OutInfo = ""

        Select Case MC_Info(ListBox1.SelectedIndex).Info
            Case MC_info_.old
                Old.Launcher(ListBox1.SelectedIndex, TextBox2.Text, Info.UN, Info.SID, CheckBox7.Checked)
            Case MC_info_.err
                MsgBox(langMsg(13))
            Case MC_info_.Legacy
                Legacy.Launcher(ListBox1.SelectedIndex, TextBox2.Text, Info.UN, SelVersion, Info.SID, CheckBox7.Checked)
            Case MC_info_.V16
                ' Carriage returns are stripped from OutInfo, and the last argument is True only
                ' for login index 3, the MCBNLogin branch.
                Launcher.Launcher(ListBox1.SelectedIndex, TextBox2.Text, Info.UN, SelVersion, Info.SID, Info.OutInfo.Replace(vbCr, ""), MC_Info(ListBox1.SelectedIndex).Args, CheckBox7.Checked, IIf(ListBox3.SelectedIndex = 3, True, False))
        End Select

165:
        Text = OldPath
        Enabled = True
    End Sub

    Private Sub Refresh_List()
        ' Button4 stays disabled until the completion handler hands it back, so it also signals
        ' that no list refresh is running.
        Button4.Enabled = False '禁用刷新按钮
        With DownLoadState(1)
            .Visabled = True
            .State = BaseMain.DownLoadProcessState.Str
            .Text = langUI(16) & "0%"
        End With
        ' The result arrives through DownStr_DownloadStringCompleted; progress is reported through
        ' DownStr_Processing.
        DownStr.DownloadStringAsync(NewOfficalUrl & "version_manifest.json")
    End Sub
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Refresh_List()
    End Sub

    ''' <summary>
    ''' Only mirrors the overall byte counts and percentage into the shared progress entry
    ''' DownLoadState(1).
    ''' </summary>
    Private Sub DownStr_Processing(e As ClsDownload.DownloadProgressChangedEventArgs) Handles DownStr.DownloadAllProgressChanged
        With DownLoadState(1)
            .Total = e.TotalBytesToReceive
            .Value = e.BytesReceived
            .Visabled = True
            .Text = langUI(16) & e.ProgressPercentage & "%"
        End With
    End Sub

    Private Sub DownStr_DownloadStringCompleted(e As ClsDownload.DownloadStringCompletedEventArgs) Handles DownStr.DownloadStringCompleted
        ' A successful download with data stores the text in Tag and sets obj, Name and Val to
        ' Button4, "Enabled" and True, then exits. Empty data or a failure falls through and
        ' stores "err" with the same Button4 values.
        If e.Suc Then
            If e.Result = "" Then
                ' Errors are queued on MsgQ rather than shown with MsgBox directly.
                MsgQ.Enqueue(New MsgBox_("No Data!", Nothing))
            Else
                With DownLoadState(1)
                    .Tag = e.Result
                    .Visabled = False
                    .Text = langUI(15)
                    .obj = Button4
                    .Name = "Enabled"
                    .Val = True
                End With
                Exit Sub
            End If
        Else
            If e.ex Is Nothing Then
            Else
                MsgQ.Enqueue(New MsgBox_(e.ex.Message, Nothing))
            End If
        End If
        With DownLoadState(1)
            .Tag = "err"
            .Visabled = False
            .Text = langUI(15)
            .obj = Button4
            .Name = "Enabled"
            .Val = True
        End With
    End Sub

    Private Sub DownStrOK(Str As String)
        ' "err" is the failure marker set by the completion handler; nothing is rebuilt then and
        ' the old tree stays.
        If Str = "err" Then Exit Sub
        JSONStr = Str

        TreeView1.Nodes.Clear()
        ' The root order is relied on below: 0 latest, 1 release, 2 snapshot, 3 old_beta, 4
        ' old_alpha.
        TreeView1.Nodes.Add(langUI(10)) : TreeView1.Nodes.Add(langUI(14))
        TreeView1.Nodes.Add(langUI(11)) : TreeView1.Nodes.Add(langUI(12)) : TreeView1.Nodes.Add(langUI(13))
        '分析字符串
        For i = 0 To q.Strings.Length - 1
            Select Case q.Strings(i).ToLower
                Case "latest"
                    For ii = 0 To q.Values(i).Objects.Strings.Length - 1
                        With q.Values(i).Objects
                            Select Case .Strings(ii)
                                Case "snapshot" '快照版
                                    ' Children under the latest root read "label:id", which
                                    ' TreeView1_AfterSelect splits on the colon.
                                    TreeView1.Nodes(0).Nodes.Add(langUI(11) & ":" & .Values(ii).Strings)
                                Case "release"
                                    TreeView1.Nodes(0).Nodes.Add(langUI(14) & ":" & .Values(ii).Strings)
                                Case Else
                                    MsgQ.Enqueue(New MsgBox_("无法识别的信息，请更新启动器！" & vbCrLf & .Values(ii).Strings, Nothing))
                            End Select
                        End With
                    Next
                Case "versions"
                    ' The versions array is kept in GameListArr so TreeView1_AfterSelect can look
                    ' entries up by id.
                    GameListArr = q.Values(i).Arrays
                    For ii = 0 To q.Values(i).Arrays.Values.Length - 1
                        ' Each entry has its own Try, so one malformed version adds a queued
                        ' message and the rest are still listed.
                        Try
                            With q.Values(i).Arrays
                                Select Case .Values(ii).Objects.GetValue("type", CompareMethod.Text).Strings
                                    Case "snapshot"
                                        TreeView1.Nodes(2).Nodes.Add(.Values(ii).Objects.GetValue("id", CompareMethod.Text).Strings)
                                    Case "release"
                                        TreeView1.Nodes(1).Nodes.Add(.Values(ii).Objects.GetValue("id", CompareMethod.Text).Strings)
                                    Case "old_beta"
                                        TreeView1.Nodes(3).Nodes.Add(.Values(ii).Objects.GetValue("id", CompareMethod.Text).Strings)
                                    Case "old_alpha"
                                        TreeView1.Nodes(4).Nodes.Add(.Values(ii).Objects.GetValue("id", CompareMethod.Text).Strings)
                                    Case Else
                                        MsgQ.Enqueue(New MsgBox_("无法识别的信息，请更新启动器！" & vbCrLf & q.Values(i).Arrays.Values(ii).Objects.ToString, Nothing))
                                End Select
                            End With
                        Catch ex As Exception
                            MsgQ.Enqueue(New MsgBox_(ex.Message & vbCrLf & q.Values(i).Arrays.Values(ii).Objects.ToString, Nothing))
                        End Try
                    Next
                ' Unknown top-level keys are reported through MsgQ but do not stop the parse.
                Case Else
                    MsgQ.Enqueue(New MsgBox_("无法识别的信息，请更新启动器！" & vbCrLf & q.Strings(i), Nothing))
            End Select
        Next
    End Sub

    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim Main As String = e.Node.FullPath
        ' A path with no colon is a plain root node, so nothing is selectable and Button2 is
        ' disabled.
        If Main.Split(":").Length = 1 Then Button2.Enabled = False : Exit Sub
        Dim q As JSON.JSONObject, ver, id As String
        Select Case Main.Split(":")(0)
            Case langUI(10)
                ' Under the latest root the path must have three colon parts. For "A:B:C" with A
                ' equal to langUI(10), id becomes "B" and ver becomes "C"; any other root takes id
                ' from part 0 and ver from part 1.
                If Main.Split(":").Length = 2 Then Exit Sub
                id = Main.Split(":")(1) : ver = Main.Split(":")(2)
            Case Else
                id = Main.Split(":")(0)
                ver = Main.Split(":")(1)
        End Select
        ' Finds the manifest entry whose id equals the version text, compared case-insensitively;
        ' SelVersion then feeds the launch and BuildPWD calls.
        q = GameListArr.GetObject("id", ver, CompareMethod.Text)
        SelVersion = ver
        LabINFO.Text = langUI(18).Replace("%1", ver).Replace("%2", q.GetValue("time", CompareMethod.Text).Strings).Replace("%3", q.GetValue("releaseTime", CompareMethod.Text).Strings).Replace("%4", id)
        TreeView1.Tag = q.GetValue("url", CompareMethod.Text).Strings
        Button2.Enabled = True
    End Sub

    Private Sub LabINFO_Changed(sender As System.Object, e As System.EventArgs) Handles LabINFO.TextChanged
        ' Setting Text here raises TextChanged again, but the second pass finds no "\n", the text
        ' stays the same, and the recursion stops.
        LabINFO.Text = LabINFO.Text.Replace("\n", vbCrLf)
    End Sub


    ''' <summary>
    ''' Both tab controls share this handler, so it always switches on TabControl1 first and reads
    ''' TabControl3 only when the outer tab is 1.
    ''' </summary>
    Private Sub TabControl_Selected(sender As System.Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected, TabControl3.Selected
        Select Case TabControl1.SelectedIndex
            Case 0
                ' Leaving for the main tab points every created browser at a blank page, then
                ' forces a collection and ClearMemory.
                If WebBaiduPan IsNot Nothing Then WebBaiduPan.Url = New Uri("about:black")
                If WebOptiFine IsNot Nothing Then WebOptiFine.Url = New Uri("about:black")
                If WebMod IsNot Nothing Then WebMod.Url = New Uri("about:black")
                If ForgeInstaller1.Inited Then
                    ForgeInstaller1.WebBrowser1.Url = New Uri("about:black")
                End If
                GC.Collect() '回收内部
                ClearMemory() '释放内存
                Try
                    ' SelectedIndex is restored into ListBox1, falling back to 0; if both fail the
                    ' selection is left as it is.
                    ListBox1.SelectedIndex = SelectedIndex
                Catch ex As Exception
                    Try
                        ListBox1.SelectedIndex = 0
                    Catch ex2 As Exception

                    End Try
                End Try
                RaiseEvent Nomal()
            Case 1
                Select Case TabControl3.SelectedIndex
                    Case 0
                        ' The list loads automatically only when the tree is empty and no refresh
                        ' is running, since Refresh_List disables Button4.
                        If TreeView1.Nodes.Count = 0 And Button4.Enabled = True Then
                            '游戏列表为空，加载列表
                            Refresh_List()
                        End If
                        RaiseEvent Nomal()
                    Case 1
                        If ForgeInstaller1.Inited = False Then ForgeInstaller1.Init()
                        RaiseEvent Max()
                    Case 2
                        ' Each browser is created and given toolbar images on first visit only;
                        ' later visits just navigate it again.
                        If WebOptiFine Is Nothing Then
                            WebOptiFine = New WebBrowser
                            WebOptiFine.Parent = TabPage8
                            WebOptiFine.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                            WebOptiFine.Size = New Size(582, 261)
                            WebOptiFine.Location = New Point(0, 25)
                            WebOptiFine.ScriptErrorsSuppressed = True
                            OptiFineMain.Image = My.Resources.page
                            OptiFineB.Image = My.Resources.BACK
                            OptiFineF.Image = My.Resources.FORWARD
                            OptiFineR.Image = My.Resources.Refresh
                            OptiFineS.Image = My.Resources.IMG_stop
                        End If
                        WebOptiFine.Url = New Uri("http://optifine.net/downloads.php")
                        RaiseEvent Max()
                    Case 3
                        If WebMod Is Nothing Then
                            WebMod = New WebBrowser
                            WebMod.Parent = TabPage9
                            WebMod.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                            WebMod.Size = New Size(582, 261)
                            WebMod.Location = New Point(0, 25)
                            WebMod.ScriptErrorsSuppressed = True
                            ModsMain.Image = My.Resources.page
                            ModsB.Image = My.Resources.BACK
                            ModsF.Image = My.Resources.FORWARD
                            ModsR.Image = My.Resources.Refresh
                            ModsS.Image = My.Resources.IMG_stop
                        End If
                        WebMod.Url = New Uri("http://www.mcbbs.net/thread-368190-1-1.html")
                        RaiseEvent Max()
                    Case 4
                        If WebBaiduPan Is Nothing Then
                            WebBaiduPan = New WebBrowser
                            WebBaiduPan.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                            WebBaiduPan.Size = New Size(582, 286)
                            WebBaiduPan.Location = New Point(0, 0)
                            WebBaiduPan.Parent = TabPage10
                            WebBaiduPan.ScriptErrorsSuppressed = True
                        End If
                        WebBaiduPan.Url = New Uri("http://" & UpdateURL & ":88/Support/LanreTec/baidupan.htm")
                        RaiseEvent Max()
                    Case Else
                        ' Extra inner tabs choose the Max event when their Tag reads "max" in any
                        ' case, and Nomal otherwise, including when the Tag is missing.
                        If TabControl3.SelectedTab.Tag Is Nothing Then
                            RaiseEvent Nomal()
                            Exit Sub
                        ElseIf TabControl3.SelectedTab.Tag.ToLower = "max" Then
                            RaiseEvent Max()
                        Else
                            RaiseEvent Nomal()
                        End If
                End Select
            Case 3
                ' Copies the user name from the launch tab into this tab's field each time it is
                ' opened.
                TextBox6.Text = TextBox1.Text
                RaiseEvent Nomal()
            Case 4
                If WebHelp Is Nothing Then
                    WebHelp = New WebBrowser
                    WebHelp.Parent = TabPage5
                    WebHelp.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    WebHelp.Size = New Size(586, 322)
                    WebHelp.Location = New Point(0, 0)
                    WebHelp.Margin = New Padding(0)
                    WebHelp.ScriptErrorsSuppressed = True
                End If
                WebHelp.Url = New Uri("http://www.mcbbs.net/thread-207431-1-1.html")
                RaiseEvent Max()
            Case 5
                RaiseEvent Nomal() : FreshAddons()
            Case Else
                RaiseEvent Nomal()
        End Select
    End Sub

End Class
End Namespace
