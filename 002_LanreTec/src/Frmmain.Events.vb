Option Compare Text
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Collections.Generic
Imports LanreTec.BaseMain
Imports Microsoft.Win32

Namespace LanreTec
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Public Delegate Sub MaxEventHandler()
    Public Delegate Sub NomalEventHandler()
#Region "检查更新"
    ''' <summary>
    ''' Serializes TimerInfoChange_Tick and LabelInfo_Click, so the rotating label is not advanced
    ''' while a click is reading the entry at LabelInfo.Tag and pausing the timer.
    ''' </summary>
    Friend InfoLock As New Object
#End Region

    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ListBox5 As LanreTec.TransparentListBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LabAddonInfo As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button

#Region "事件"
    ''' <summary>
    ''' The loop end is read once, so only the commands queued when the tick starts are drained, and
    ''' later ones wait for the next tick. Each command is lowercased before matching. An unknown
    ''' command is dequeued and dropped, and an exception from one command does not stop the rest.
    ''' </summary>
    Private Sub TimerAddon_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAddon.Tick
        If Addon_CMD.Count > 0 Then
            For i As Integer = 1 To Addon_CMD.Count
                Try
                    Select Case Addon_CMD.Dequeue.ToLower()
                        Case "scan_mc".ToLower()
                            Scan_MC()
                    End Select
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub
    Private Sub 进入此版本文件夹ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles M6.Click
        Try
            ' Starting a folder path opens it in the shell. Any failure, such as a missing folder,
            ' is shown as a message.
            Process.Start(".minecraft\versions\" & SelVersion & "\")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        ' After freeing memory, the free physical memory is shown in MB. The memory box is then
        ' raised to 10 less than that figure whenever it is lower. Example: with 3000 MB free and
        ' 1024 typed, Val reads "3000MB" as 3000, and the box becomes 2990.
        Memory.ClearAllMemory()
        Label6.Text = Int(My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024) & "MB"
        If Val(TextBox2.Text) < Val(Label6.Text) - 10 Then
            TextBox2.Text = Val(Label6.Text) - 10
        End If
    End Sub
    Private Sub 懒人包设定ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles M4.Click
        ' The template is written only when the file is missing. The launcher version replaces %1,
        ' and the file is saved as UTF-8, matching what the template asks for.
        If My.Computer.FileSystem.FileExists(".\.minecraft\versions\" & SelVersion & "\MCBN.ini") = False Then
            My.Computer.FileSystem.WriteAllText(".\.minecraft\versions\" & SelVersion & "\MCBN.ini", ("#LanreTec懒人包设定：" & vbCrLf &
                "#创建文档启动器版本：%1" & vbCrLf &
                "#请使用UTF-8格式存储此文件" & vbCrLf &
                "#使用说明：" & vbCrLf &
                "#    args:[java命令行]" & vbCrLf &
                "#本文件中的定义将替代启动器中的显示内容" & vbCrLf &
                "args:").Replace("%1", My.Application.Info.Version.ToString()), False, Encoding.UTF8)

        End If
        Dim editor As New Process
        editor.StartInfo.Arguments = My.MappedFileSystem.MapPath(".\.minecraft\versions\" & SelVersion & "\MCBN.ini")
        editor.StartInfo.FileName = "notepad.exe"
        editor.Start()
        ' Blocks this handler until Notepad closes. Scan_MC then rescans, so the edited args take
        ' effect in the list.
        editor.WaitForExit()
        Scan_MC()
    End Sub
    Private Sub 重命名版本ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles M5.Click
        Dim newName As String
        ' Asks again until the name is empty or unchanged (both cancel) or names no existing
        ' version folder.
        Do
            newName = InputBox(language.langMsg(55), , SelVersion)
            If newName = "" Then Exit Sub
            If newName = SelVersion Then Exit Sub
            If My.Computer.FileSystem.DirectoryExists(".minecraft\versions\" & newName & "\") Then
                MsgBox(language.langMsg(56))
            Else
                Exit Do
            End If
        Loop
        Try
            ' The json is moved into the new folder first, and then the jar. A missing jar is
            ' skipped silently, while other jar errors are shown and the rename continues. The
            ' rest of the old folder is moved last.
            My.Computer.FileSystem.MoveFile(".minecraft\versions\" & SelVersion & "\" & SelVersion & ".json", ".minecraft\versions\" & newName & "\" & newName & ".json")
            Try
                My.Computer.FileSystem.MoveFile(".minecraft\versions\" & SelVersion & "\" & SelVersion & ".jar", ".minecraft\versions\" & newName & "\" & newName & ".jar")
            Catch ex As IO.FileNotFoundException
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            My.Computer.FileSystem.MoveDirectory(".minecraft\versions\" & SelVersion & "\", ".minecraft\versions\" & newName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' Runs whether or not the moves failed, so the list shows what is actually on disk.
        Scan_MC()
    End Sub
#End Region

#Region "Addons"
    Private Sub Button17_Click(ByVal sender As System.Windows.Forms.Button, ByVal e As System.EventArgs) Handles Button17.Click
        ' With nothing selected, the button disables itself instead of acting.
        If ListBox5.SelectedIndex = -1 Then '-1代表没有选中任何项目
            sender.Enabled = False
            Exit Sub
        End If

        With Addons.DLL(ListBox5.SelectedIndex)
            Try
                ' Looks up the method named by the addon's sub on its class, then invokes it on
                ' the addon's object with no arguments. A missing method shows langMsg(2).
                .m = .Cls.GetMethod(.sub)
                If .m Is Nothing Then
                    MsgBox(language.langMsg(2))
                Else
                    .m.Invoke(.obj, Nothing)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End With
    End Sub
    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        Dim Index As Integer = ListBox5.SelectedIndex
        If Index > -1 Then
            With Addons.DLL(Index)
                ' Fills placeholders %1 to %6 from the addon's fields and turns literal "\n"
                ' sequences into line breaks.
                LabAddonInfo.Text = language.langUI(87).Replace("%1", .Name).Replace("%2", .Author).Replace("%3", .Description).Replace("%4", .FileVersion).Replace("%5", .Version).Replace("%6", .Key).Replace("\n", vbCrLf)
            End With
            Button16.Enabled = True
            ' Any selection allows delete (Button16), but Button17 works only when the addon names
            ' a method to run.
            If Addons.DLL(Index).sub = "" Then
                Button17.Enabled = False
            Else
                Button17.Enabled = True
            End If
        Else
            Button16.Enabled = False
            Button17.Enabled = False
        End If
    End Sub
#End Region

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Windows.Forms.CheckBox, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        ' The notice appears only when the box is switched from off to on. VerSplit follows the
        ' box in both directions.
        If SaveInfo.VerSplit = False AndAlso sender.Checked Then
            MsgBox(language.langMsg(63).Replace("\n", vbCrLf))
        End If
        SaveInfo.VerSplit = sender.Checked
    End Sub
    Sub FreshAddons()
        ListBox5.Items.Clear()
        ' Rebuilds the list from Addons.DLL by index. The info label is then reset to langUI(17),
        ' since the rebuild clears the selection.
        For i As Integer = 0 To Addons.Count
            ListBox5.Items.Add(Addons.DLL(i).Name)
        Next
        LabAddonInfo.Text = language.langUI(17).Replace("\n", vbCrLf)
    End Sub
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        If ListBox5.SelectedIndex = -1 Then '-1代表没有选中任何项目
            sender.Enabled = False
            Exit Sub
        End If
        ' The confirmation quotes the addon name and the current info text.
        If MsgBox(language.langMsg(33).Replace("%1", "" & Chr(34) & ListBox5.SelectedItem & Chr(34) & vbCrLf & LabAddonInfo.Text), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            With Addons.DLL(ListBox5.SelectedIndex)
                Try
                    ' The file is deleted permanently, not sent to the recycle bin. A delete
                    ' failure is shown, but the unload and reload below still run.
                    My.Computer.FileSystem.DeleteFile(.Path, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                ' Only addons of version 2 or later are asked to unload. Errors from Unload are
                ' ignored.
                If .Version >= 2 Then
                    Try
                        .m = .Cls.GetMethod("Unload")
                        If .m Is Nothing Then
                            GoTo ReloadAddons
                        Else
                            .m.Invoke(.obj, Nothing)
                        End If
                    Catch ex As Exception

                    End Try
                End If
' Reached both when there is no Unload method and after Unload has run.
ReloadAddons:
                Reload()
                FreshAddons()

            End With
        End If
    End Sub

#Region "设置"
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Memory.ClearMemory()
    End Sub
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Windows.Forms.ComboBox, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Changes are ignored while JavaIniting is set, that is, while the Java list is being
        ' filled.
        If JavaIniting Then Exit Sub
        Dim Index As Integer = sender.SelectedIndex
        If Index = -1 Then
            Exit Sub
        ElseIf Index = 0 Then
            Java = CheckJava()
            JavaInit()
            Exit Sub
        ElseIf Index = ComboBox2.Items.Count - 1 Then
            If MsgBox(language.langMsg(69), MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start("http://www.java.com/zh_CN/download/manual.jsp")
            End If
            ' Setting index 0 here raises this handler again, which runs the index 0 branch and
            ' re-detects Java.
            sender.SelectedIndex = 0
            Exit Sub
        End If

        ' A "BadFile" entry offers the manual download page and then rebuilds the list.
        If JavaList(sender.SelectedIndex).ToString = "BadFile" Then
            If MsgBox(language.langMsg(69), MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Process.Start("http://www.java.com/zh_CN/download/manual.jsp")
            End If
            JavaInit()
            Exit Sub
        End If
        ' A 32-bit Java caps the memory box at 1200 MB. Any other Java calls Mem() instead.
        If JavaList(sender.SelectedIndex).GetX = PROCESSORState.X86 Then
            '添加X86检查
            If Val(TextBox2.Text) > 1200 Then
                TextBox2.Text = 1200
            End If
        Else
            Mem()
        End If
    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal Sender As System.Windows.Forms.CheckBox, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' CGCB is set while this handler unchecks the box itself, so the nested call returns at
        ' once.
        If CGCB Then Exit Sub
        ' Unchecking restores the default sources. Checking asks first; Yes applies BMCL(), and No
        ' restores the defaults and unchecks the box.
        If Sender.Checked = False Then
            BaseDownload.Init()
            BMCLAPI = False
            Exit Sub
        End If
        If MsgBox(language.LangBMCLAPI.Replace("\n", vbCrLf), MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            BMCL()
            BMCLAPI = True
        Else
            BaseDownload.Init()
            BMCLAPI = False
            CGCB = True
            Sender.Checked = False
            CGCB = False
        End If
    End Sub
#Region "意见反馈"
    Private Sub TimerLMsg_Tick(ByVal sender As System.Windows.Forms.Timer, ByVal e As System.EventArgs) Handles TimerLMsg.Tick
        ' One-shot timer: Button9 comes back once the interval has passed.
        sender.Enabled = False
        Button9.Enabled = True
    End Sub
    Private Sub Label19_MouseClick(ByVal sender As System.Windows.Forms.Label, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label19.MouseClick
        ' The menu opens at the click point in screen coordinates, that is, the label's screen
        ' origin plus the click offset.
        ContextMenuStrip2.Show(New Point(Label19.PointToScreen(Point.Empty).X + e.Location.X, Label19.PointToScreen(Point.Empty).Y + e.Location.Y))
    End Sub
    Private Sub 中文简体ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 中文简体ToolStripMenuItem.Click
        zh_CN.init()
        language.ReloadLang()
    End Sub

    Private Sub 中文繁体ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 中文繁体ToolStripMenuItem.Click
        ' zh_TW converts the Simplified texts, as lang_init has it.
        zh_CN.init()
        zh_TW.init()
        language.ReloadLang()
    End Sub

    Private Sub EnglishToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnglishToolStripMenuItem.Click
        en_US.init()
        language.ReloadLang()
    End Sub

    Private Sub M7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M7.Click
        ' Downloads the json and jar again for the version selected in ListBox1. Success means the
        ' download was not aborted.
        If DownloadMC.Download(True, False) Then
            MsgBox(language.langMsg(44))
        Else
            MsgBox(language.langMsg(61).Replace("\n", vbCrLf))
        End If
    End Sub
#End Region

#Region "检查更新"
    Private Sub TimerInfoChange_Tick(ByVal sender As System.Windows.Forms.Timer, ByVal e As System.EventArgs) Handles TimerInfoChange.Tick
        SyncLock InfoLock
            ' The timer is off during the update and restarted at the end.
            sender.Enabled = False
            ' Tag advances to the next entry and wraps past UBound to 0. Example: with 3 entries,
            ' Tag 2 becomes 3, which exceeds 2, so it becomes 0.
            sender.Tag += 1
            If sender.Tag > UBound(info) Then
                sender.Tag = 0
            End If
            With info(sender.Tag)
                LabelInfo.Text = .msg
                ' Right-aligns the label 10 pixels from the right edge of the status strip.
                LabelInfo.Location = New Point(StatusStrip1.Width - LabelInfo.Width - 10, LabelInfo.Location.Y)
                LabelInfo.Tag = sender.Tag
                LabelInfo.ForeColor = .RGB
                ' Web entries are underlined and exe entries set back to regular. Other types keep
                ' the current font.
                If .type = _info._type.web Then
                    LabelInfo.Font = New Font(LabelInfo.Font, FontStyle.Underline)
                End If
                If .type = _info._type.exe Then
                    LabelInfo.Font = New Font(LabelInfo.Font, FontStyle.Regular)
                End If
                LabelInfo.Cursor = Cursors.Hand
                sender.Enabled = True
            End With
        End SyncLock
    End Sub
    Private Sub LabelInfo_Click(ByVal sender As System.Windows.Forms.Label, ByVal e As System.EventArgs) Handles LabelInfo.Click
        SyncLock InfoLock
            ' Rotation pauses while the click is handled and resumes afterwards.
            TimerInfoChange.Enabled = False
            With info(sender.Tag)
                Select Case .type
                    Case _info._type.exe
                        Dim downloadQueue As New Queue(Of String)
                        Dim InfoDown As FrmDownLoad
                        ' The queue pairs the source url with a temp target. The file is run only
                        ' when the download succeeded.
                        downloadQueue.Enqueue(.url)
                        downloadQueue.Enqueue(".\.minecraft\temp\info.exe")
                        InfoDown = New FrmDownLoad(downloadQueue, .msg, Nothing, Nothing)
                        InfoDown.Start()
                        If InfoDown.Suc Then
                            Process.Start(My.MappedFileSystem.MapPath(".\.minecraft\temp\info.exe"))
                        End If
                    Case _info._type.web
                        Process.Start(.url)
                    Case Else
                        MsgBox("发生了一些奇葩的事情，啦啦啦，总之就是不知道为毛点不了啦哈哈哈")
                End Select
            End With
            TimerInfoChange.Enabled = True
        End SyncLock
    End Sub
    Private Sub TimerInfoOK_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerInfoOK.Tick
        ' Polls until the info list is ready, then stops polling.
        If InfoInited = False Then
            Exit Sub
        End If
        sender.Enabled = False
        Randomize()
        ' Picks a random start. The tick called below increments first, so the entry shown is the
        ' next one. Example: 4 entries and Rnd 0.5 give Int(0.5 * 5) = 2, so entry 3 is shown.
        TimerInfoChange.Tag = Int(Rnd() * (info.Length + 1))
        TimerInfoChange.Enabled = True
        ' Called at once so a message appears without waiting for the first interval.
        TimerInfoChange_Tick(TimerInfoChange, Nothing)
    End Sub
#End Region

#End Region
End Class
End Namespace
