Option Compare Text
Imports System.IO
Namespace LanreTec
Module BaiduPan
    ''' <summary>
    ''' 下载百度云完成后执行的操作
    ''' </summary>
    Friend Sub DownBaiduPanAfter(ByVal Down As FrmDownLoad)

        With Down
            Dim ClsUnzip As New ClsZip
            ' Option Compare Text makes InStr case-insensitive here, and only the file's name
            ' (without its folder) is tested, so any name containing either fragment is treated as
            ' a launcher update package.
            If InStr(My.Computer.FileSystem.GetFileInfo(.FileName).Name, "启动器") > 0 Or InStr(My.Computer.FileSystem.GetFileInfo(.FileName).Name, "lanretec") > 0 Then
                ' The package is extracted relative to the current directory, and the launched
                ' path below points into the same Update folder, so LanreTec.exe must sit at the
                ' archive's root.
                If ClsUnzip.Unzip(.FileName, ".minecraft\temp\MCBN\Update\", ClsZip.Mode.Unzip) = True Then
                    Dim Process As New Process
                    With Process.StartInfo
                        .WorkingDirectory = My.Computer.FileSystem.CurrentDirectory
                        .Arguments = "update"
                        .FileName = My.MappedFileSystem.MapPath(".\.minecraft\temp\MCBN\Update\LanreTec.exe")
                    End With
                    ' The extracted executable starts with the "update" argument and the running
                    ' process is killed at once, so the CancelAsync below is reached only when
                    ' extraction fails.
                    Process.Start()
                    Process.GetCurrentProcess.Kill()
                Else
                    MsgQ.Enqueue(New MsgBox_(language.langMsg(31), Down))
                End If
                ' Asks the worker to stop; this only sets its cancellation flag.
                .BackgroundWorker1.CancelAsync()
            ElseIf InStr(My.Computer.FileSystem.GetFileInfo(.FileName).Name, "addon") > 0 Then
                ' The target folder is created first so extraction has somewhere to write.
                If My.Computer.FileSystem.DirectoryExists(".\Addon\Update\") = False Then
                    My.Computer.FileSystem.CreateDirectory(".\Addon\Update\")
                End If
                ' Only this branch catches exceptions: an error during extraction becomes a queued
                ' message owned by the download form instead of propagating.
                Try
                    ' A percentage of -1 carries only a status text, with %1 replaced by the
                    ' downloaded file name.
                    .BackgroundWorker1.ReportProgress(-1, language.langUI(25).Replace("%1", .FileName))
                    If ClsUnzip.Unzip(.FileName, ".\Addon\Update\", ClsZip.Mode.Unzip) Then
                        MsgQ.Enqueue(New MsgBox_(.FileName & language.langMsg(57), Down))
                    Else
                        MsgQ.Enqueue(New MsgBox_(language.langMsg(24).Replace("%1", .FileName), Down))
                    End If
                Catch ex As Exception
                    MsgQ.Enqueue(New MsgBox_(ex.Message, Down))
                End Try
                .BackgroundWorker1.CancelAsync()
            Else
                ' Any other file is handled only when it ends in ".zip", in any letter case;
                ' otherwise nothing happens and the worker is not cancelled here.
                If Right(.FileName, 4).ToLower = ".zip" Then
                    .BackgroundWorker1.ReportProgress(-1, language.langUI(25).Replace("%1", .FileName))
                    ' General packages unpack straight into .minecraft, overwriting files of the
                    ' same path.
                    If ClsUnzip.Unzip(.FileName, ".\.minecraft\", ClsZip.Mode.Unzip) Then
                        MsgQ.Enqueue(New MsgBox_(.FileName & language.langMsg(57), Down))
                    Else
                        MsgQ.Enqueue(New MsgBox_(language.langMsg(24).Replace("%1", .FileName), Down))
                    End If
                End If
            End If
        End With

    End Sub

End Module
End Namespace
