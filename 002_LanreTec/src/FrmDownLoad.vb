' Downloads a queue of files on a background worker while a modal window shows the bytes of the
' current file, its speed and the count of files done. The caller's queue holds entries in pairs:
' a source address, then one or more target paths separated by ";". The worker takes one pair at a
' time, starts a ClsDownload for it, and polls until that download's completion handler sets
' DownSuc back to True. The optional DownBefore and DownAfter callbacks run around each pass, and
' with NeedUnXz each finished file is unpacked by an external Java process before the next one
' starts. Start must follow construction, since it launches the worker and then blocks in
' ShowDialog until the worker completes.
Option Compare Text

Imports System.ComponentModel

Namespace LanreTec
''' <summary>
''' The form is its own download controller. DownSuc is the handshake between the handlers of Down,
''' which set it True when a file or string finishes, and the worker loop, which sets it False when
''' it starts the next file.
''' </summary>
Public Class FrmDownLoad
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 下载列表
    ''' </summary>
    ''' <remarks></remarks>
    Friend L As New Queue(Of String) '格式:地址->目标地址(;分隔多个目标)

    ''' <summary>
    ''' 标记是否上次下载成功
    ''' </summary>
    Friend DownSuc As Boolean

    ''' <summary>
    ''' 下载进度
    ''' </summary>
    Shadows DownPro As Long

    ''' <summary>
    ''' 总量
    ''' </summary>
    Shadows DownMax As Long

    ''' <summary>
    ''' 标记整体是否成功
    ''' </summary>
    ''' <remarks></remarks>
    Public Suc As Boolean
    ''' <summary>
    ''' 标记是否已中断
    ''' </summary>
    Public IsAbort As Boolean

    ''' <summary>
    ''' 下载到的字符串
    ''' </summary>
    Friend DownStr As String

#Region "BMCLAPI 增量更新 | 构造运行"
    Friend Assets As String
    Friend AssetsUrl As String

    ''' <summary>
    ''' 用于记录本地资源
    ''' </summary>
    Private Structure D_D
        Dim Key As String
        Dim Size As String
        Dim Etag As String
    End Structure
#End Region

    ''' <summary>
    ''' Declared WithEvents, so each time the worker assigns a new ClsDownload, the Handles clauses
    ''' below detach from the old instance and attach to the new one.
    ''' </summary>
    Friend WithEvents Down As New ClsDownload()

    ''' <summary>
    ''' 复制目标(用于转移文件)
    ''' </summary>
    Dim P1 As String
    ''' <summary>
    ''' 目标位置
    ''' </summary>
    Dim P2 As String
    ''' <summary>
    ''' 当前文件名
    ''' </summary>
    Public FileName As String

    ''' <summary>
    ''' 上次记录时间
    ''' </summary>
    ''' <remarks></remarks>
    Dim LastTime As Date

    ''' <summary>
    ''' 上次记录进度
    ''' </summary>
    ''' <remarks></remarks>
    Dim LastPro As Long

    ''' <summary>
    ''' 下载速度
    ''' </summary>
    ''' <remarks></remarks>
    Dim Speed As String

    ''' <summary>
    ''' 委托声明(用于下载后调用)
    ''' </summary>
    Delegate Sub DownRun(Down As FrmDownLoad)

    ''' <summary>
    ''' 定义下载完成后事件
    ''' </summary>
    Friend DownAfter As DownRun

    ''' <summary>
    ''' 下载前事件
    ''' </summary>
    Friend DownBefore As DownRun

    ''' <summary>
    ''' When NeedUrl is True, Url is put in front of every source address taken from the queue.
    ''' </summary>
    Friend Url As String = ""
    Friend NeedUrl As Boolean = False
    ''' <summary>
    ''' 需要重新下载
    ''' </summary>
    Friend NeedReDown As Boolean = False

    ''' <summary>
    ''' Cookie reaches DownloadFile only when NeedCookie is True; otherwise an empty cookie string
    ''' is passed.
    ''' </summary>
    Friend Cookie As String
    Friend NeedCookie As Boolean
    Friend NeedUnXz As Boolean

    Friend JSON As String

    ''' <summary>
    ''' Holds the source address of the current file, which Com adds to its cancel message; the
    ''' unpack step also reuses it for the packed path and the Java output.
    ''' </summary>
    Friend t As String

    Public is_hide As Boolean
    Public need_stop As Boolean
    ''' <summary>
    ''' AtF lets callers hand ActFrm over as a delegate instance.
    ''' </summary>
    Public Delegate Sub ActiveFrm() '窗体激活
    Public AtF As New ActiveFrm(AddressOf ActFrm)

    ''' <summary>
    ''' L becomes the caller's queue object itself, so the worker's Dequeue calls empty the caller's
    ''' queue.
    ''' </summary>
    Public Sub New(List As Queue(Of String), Optional Title As String = "libraries", Optional DownBefore As DownRun = Nothing, Optional DownAfter As DownRun = Nothing)
        InitializeComponent()

        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(Frmmain))
        Me.Icon = Frmmain.Icon

        L = List
        IsAbort = False
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.WorkerReportsProgress = True
        Me.DownAfter = DownAfter
        Me.DownBefore = DownBefore

        ' Each file takes two queue entries, so 6 entries give a maximum of 3.
        ProgressBar2.Maximum = L.Count / 2
        Suc = True
        DownSuc = True
        Me.Text = language.langUI(22).Replace("%1", Title)
        If BaseMain.BMCLAPI Then
            Me.Text &= "BMCLAPI已开启"
        End If
        Me.DownAfter = DownAfter
        Init_lang()

        Cookie = ""
        NeedCookie = False
        NeedUnXz = False

        JSON = ""
    End Sub

    Public Sub Start()
        ' The worker starts before the modal dialog blocks, and RunWorkerCompleted ends ShowDialog.
        Me.BackgroundWorker1.RunWorkerAsync()
        '窗体运行
        Try
            ' If ShowDialog throws, the form falls back to a non-modal Show, and
            ' RunWorkerCompleted then hides it instead of setting DialogResult.
            Me.ShowDialog()
        Catch ex As Exception
            Me.Show()
        End Try

    End Sub

    ''' <summary>
    ''' 记录下载大小
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PerChange(e As ClsDownload.DownloadProgressChangedEventArgs) Handles Down.DownloadAllProgressChanged
        ' Only stores the totals; ProgressChanged reads them on the UI thread at the worker's next
        ' report.
        DownMax = e.TotalBytesToReceive
        DownPro = e.BytesReceived
    End Sub

    ''' <summary>
    ''' 下载完成后
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend Sub Com(e As System.ComponentModel.AsyncCompletedEventArgs) Handles Down.DownloadAllCompleted
        ' On cancellation DownSuc stays False, so the worker leaves only through its
        ' CancellationPending check, which the Abort call below makes true.
        If e.Cancelled Then
            Suc = False
            MsgQ.Enqueue(New MsgBox_(e.Error.Message & vbCrLf & t, Me))
            Abort()
            Exit Sub
        End If
        ' P1 is the file just downloaded and P2 holds the remaining targets. For
        ' "a.jar;b.jar;c.jar" the download goes to a.jar, which is then copied, overwriting, to
        ' b.jar and c.jar.
        If P2 <> "" Then
            For Each Target As String In P2.Split(";")
                My.Computer.FileSystem.CopyFile(P1, Target, True)
            Next
        End If
        ' Set last, so the worker starts the next file only after the copies are made.
        DownSuc = True
    End Sub

    Private Sub FrmDownLoad_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' On Windows shutdown End quits instead, since cancelling would block logoff.
        If (e.CloseReason() = CloseReason.WindowsShutDown) Then
            End
        End If
        ' Only a close by the user during the download asks for confirmation. Mono reports the
        ' worker's DialogResult and the callers' Close of the finished form as UserClosing too.
        If e.CloseReason = CloseReason.UserClosing AndAlso BackgroundWorker1.IsBusy Then
            ' Yes lets the close go on while Abort stops the worker at its next check; No cancels
            ' the close.
            If MsgBox(language.langMsg(17), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Abort()
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Same confirmation as closing, but the form stays open; the disabled button and need_stop
        ' record that a stop was requested.
        If MsgBox(language.langMsg(17), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Abort()
            need_stop = True
            Button1.Enabled = False
        End If
    End Sub

    Private Sub FrmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        is_hide = False
        need_stop = False
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        is_hide = True
        ' Hiding does not stop the worker; RunWorkerCompleted still runs when it finishes.
        Hide()
    End Sub
    Public Sub PrintText(ByVal txt As String)
        ' Add returns the new item's index, so selecting it scrolls to the newest line; DoEvents
        ' lets the list repaint during busy UI work.
        ListBox1.SelectedIndex = ListBox1.Items.Add(txt)
        My.Application.DoEvents()
    End Sub
    Public Sub ActFrm()
        Try
            ' A failed activation is ignored.
            Me.Activate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 中断下载
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Abort()
        ' Only flags the stop and requests cancellation. The worker sees it on its next pass
        ' through the polling loop and, because IsAbort is set, skips DownAfter.
        IsAbort = True
        Suc = False
        BackgroundWorker1.CancelAsync()
    End Sub


    Private Sub DownLoadStringCom(e As ClsDownload.DownloadStringCompletedEventArgs) Handles Down.DownloadStringCompleted
        ' On success the text stays in DownStr until the next pass clears it; on failure the run
        ' is aborted. Either way DownSuc is set, so the worker does not wait forever.
        If e.Suc Then
            DownStr = e.Result
        Else
            MsgQ.Enqueue(New MsgBox_(e.ex.Message, Me))
            Abort()
        End If
        DownSuc = True
    End Sub

    ''' <summary>
    ''' 异步 下载进程
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>不要调试</remarks>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
' Restart point: if DownAfter leaves NeedReDown True, the whole pass, DownBefore included, runs
' again on whatever the queue then holds. Clearing the flag first means one request gives one
' extra pass.
NewDowStart:
        '中转后更改
        NeedReDown = False
        Dim i As Long = 0
        DownStr = ""
        ' Still holds the previous target when the loop comes round again, so the unpack block
        ' works on the file that just finished.
        Dim LastDown As String = "" '都没有名字的最后下载的上一个文件
        If DownBefore IsNot Nothing Then
            DownBefore(Me)
        End If
        While True
            ' The loop wakes every 100 ms but starts new work only when DownSuc is True, which it
            ' is at the start and after each completion.
            If DownSuc Then
                LastPro = 0
                LastTime = Now
                Speed = ""
                If NeedUnXz Then
                    ' Empty on the first round, so nothing is unpacked then. After the last file
                    ' this block runs once more before the empty-queue exit, so the last file is
                    ' unpacked too.
                    If LastDown <> "" Then
                        BackgroundWorker1.ReportProgress(-1, language.langUI(25).Replace("%1", "libraries"))
                        Dim A As New Text.StringBuilder
                        Dim Java As String = ""
                        ' Without Java the download is aborted here, so the rest of the queue is
                        ' not downloaded and DownAfter doesn't run.
                        Select Case BaseMain.Java.ToString
                            Case "None"
                                MsgBox(language.langMsg(70))
                                DownJava()
                                Down.AbortDownloadFile()
                                Abort()
                                Exit While
                            Case Else
                                Java = BaseMain.Java.DefaultJavaw
                        End Select
                        ' Java gets two paths: the output jar, which is the target without
                        ' ".pack.xz" (so "x.jar.pack.xz" gives "x.jar"), and the packed file
                        ' itself.
                        A.Append("-cp .\.minecraft\temp\Forge\ main.Main ")

                        Dim Jar As String = Strings.Left(LastDown, Len(LastDown)).Replace(".pack.xz", "")
                        t = Strings.Left(LastDown, Len(LastDown))

                        Dim p As New Process
                        With p.StartInfo
                            .FileName = Java
                            .Arguments = A.ToString & """" & Jar & """ """ & t & """"
                            .CreateNoWindow = True '不显示黑色DOS窗体
                            .RedirectStandardError = True
                            .RedirectStandardOutput = True
                            .UseShellExecute = False
                        End With

                        p.Start()
                        ' Both streams are read while Java runs, so that a full pipe can't stop it.
                        Dim ErrText = p.StandardError.ReadToEndAsync(), OutText = p.StandardOutput.ReadToEndAsync()
                        ' Polls every millisecond for Java to exit.
                        While True
                            Threading.Thread.Sleep(1)
                            If p.HasExited Then
                                t = ErrText.Result
                                ' Any text on standard error, or the signature message on standard
                                ' output, is shown and aborts the run.
                                If t <> "" Then
                                    MsgQ.Enqueue(New MsgBox_(t, Me))
                                    Abort()
                                End If
                                t = OutText.Result
                                If InStr(t, "Unpacking failed, signature missing", CompareMethod.Text) > 0 Then
                                    MsgQ.Enqueue(New MsgBox_(t, Me))
                                    Abort()
                                End If
                                Exit While
                            End If
                            ' The limit is two minutes of processor time used by Java, not
                            ' wall-clock time. Past it the process is killed and a message shown,
                            ' but the run is not aborted.
                            If p.TotalProcessorTime.TotalMilliseconds > 120000 Then
                                MsgQ.Enqueue(New MsgBox_(language.langMsg(25), Me))
                                p.Kill()
                                Exit While
                            End If
                        End While
                        ' The packed file is deleted whether or not unpacking succeeded, and a
                        ' failed delete is ignored.
                        Try
                            My.Computer.FileSystem.DeleteFile(LastDown)
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ' Entries are taken two at a time, so the queue must hold whole pairs.
                If L.Count = 0 Then Exit While
                t = L.Dequeue()
                LastDown = L.Dequeue()
                If LastDown.Split(";").Length = 1 Then
                    P2 = ""
                Else
                    P1 = LastDown.Split(";")(0)
                    ' Mid skips the first target and its ";", leaving only the remaining targets
                    ' in P2.
                    P2 = Mid(LastDown, Len(P1) + 2)
                    LastDown = P1
                End If
                ' Progress value -1 tells ProgressChanged to list the text rather than update the
                ' bars.
                BackgroundWorker1.ReportProgress(-1, language.langUI(22).Replace("%1", LastDown))
                ' i counts files started in this pass and is sent as the progress value.
                i += 1
                DownSuc = False
                Down = New ClsDownload()
                If NeedUrl Then t = Me.Url & t
                If NeedCookie Then
                    Down.DownloadFile(t, LastDown, Cookie)
                Else
                    Down.DownloadFile(t, LastDown, "")
                End If
                FileName = LastDown
            End If
            ' Reported every 100 ms while waiting, so ProgressChanged refreshes the byte bar and
            ' speed from DownPro and DownMax.
            BackgroundWorker1.ReportProgress(i)
            If BackgroundWorker1.CancellationPending Then
                Down.AbortDownloadFile()
                Exit While
            End If
            Threading.Thread.Sleep(100)
        End While

        ' After an abort, DownAfter is skipped and no re-download can follow.
        If IsAbort Then
            BackgroundWorker1.CancelAsync()
            Exit Sub
        End If
        If DownAfter IsNot Nothing Then DownAfter(Me)
        '中转后更改
        If NeedReDown Then GoTo NewDowStart

        BackgroundWorker1.CancelAsync()
    End Sub

    ''' <summary>
    ''' 异步 进步改变
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' -1 adds a line to the list and -2 queues a message box; neither touches the bars.
        If e.ProgressPercentage = -1 Then
            ListBox1.SetSelected(ListBox1.Items.Add(e.UserState), True)
            Exit Sub
        End If
        If e.ProgressPercentage = -2 Then
            MsgQ.Enqueue(New MsgBox_(CStr(e.UserState), Me))
            Exit Sub
        End If
        ProgressBar1.Maximum = DownMax
        Dim T1 As Integer = DownPro
        ' Clamping keeps the value within the bar; any remaining out-of-range error is swallowed.
        If T1 > ProgressBar1.Maximum Then T1 = ProgressBar1.Maximum
        Try
            ProgressBar1.Value = T1
        Catch ex As Exception
        End Try
        Label1.Text = language.langUI(26) & "   " & T1 \ 1024 & "KB / " & DownMax \ 1024 & "KB  " & Speed

        ' Speed is recalculated at most every 500 ms. For example, 1,048,576 new bytes over 0.5 s
        ' give 1024 KB / 0.5 = 2048 KB/s, which is above 900 and so is shown as 2 MB/s.
        If (Now - LastTime).TotalMilliseconds >= 500 Then
            ' A smaller count than last time means a new file has started, so the baseline
            ' restarts at 0 instead of giving a negative speed.
            If LastPro > T1 Then LastPro = 0
            Dim S As Double = (T1 - LastPro) \ 1024 / ((Now - LastTime).TotalMilliseconds / 1000)
            S = Math.Round(S, 4)
            If S > 900 Then
                Speed = Math.Round(S / 1024, 2) & "MB/s"
            Else
                Speed = Math.Round(S, 2) & "KB/s"
            End If
            LastPro = T1
            LastTime = Now
        End If
        If ProgressBar2.Value <> e.ProgressPercentage Then
            ' The maximum is the pairs still queued plus the files started. With 4 entries left
            ' and i = 3 it becomes 2 + 3 = 5, and the label reads "3 / 5".
            ProgressBar2.Maximum = L.Count \ 2 + e.ProgressPercentage
            Try
                ProgressBar2.Value = e.ProgressPercentage
            Catch ex As Exception
            End Try
            Label2.Text = language.langUI(27) & "   " & e.ProgressPercentage & " / " & ProgressBar2.Maximum
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' A dialog ends by its DialogResult, which gives the owner back (Hide leaves it disabled under Mono).
        If Modal Then DialogResult = DialogResult.OK Else Me.Hide()
    End Sub

    ''' <summary>
    ''' Fills the labels and the stop button from the language table.
    ''' </summary>
    Private Sub Init_lang()
        Label1.Text = language.langUI(26)
        Label2.Text = language.langUI(27)
        Button1.Text = language.langUI(33)
    End Sub
End Class
End Namespace
