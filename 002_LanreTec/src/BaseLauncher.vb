' Starts the game's Java process after tidying the logs of earlier runs, then decides from how the
' process behaves whether the launch worked. Start_Game rotates the Forge client logs, deletes
' crash reports and latest logs, and sets APPDATA in this process's environment before starting
' Java with a working folder under .minecraft. It then waits according to the kind of Java
' executable, and uses processor time and private memory to tell a running game from a stalled
' one. A running game makes the launcher save settings and end itself, while a failure's error
' text goes to a Diagnosis with the version's JSON. GetVersionIndex fills a version's empty fields
' from the version it inherits from, using AddLib to join their library arrays.
Option Compare Text
Imports System.IO

Namespace LanreTec
Module BaseLauncher
    ''' <summary>
    ''' Holds the game process started by Start_Game and shared across its waits, kills and stream
    ''' reads.
    ''' </summary>
    Private tP As Process

    '     启动Java
    '    其中的参数说明
    '    JAVACMD ：执行文件，在这个程序中应该是java路径
    '    GameCMD ：启动命令，空格分隔
    '    如果是在非debug模式下
    '    则会在启动后直接关闭
    Function Start_Game(ByVal JavaCMD As String, ByVal GameCMD As String, ByRef index As Long, Optional ByVal MaxWindow As Boolean = False, Optional ByVal OLD As Byte = 0, Optional ByVal Path As String = "") As Boolean
        ' These run before the process exists, so no log or crash report they remove or rotate
        ' comes from this launch.
        RefreshForgeLogs()
        DelCrashLogs()
        DelLogs()
        Dim Diag As Diagnosis, t As Object, ERR As String
        ' Variables set on the WScript.Shell "Process" environment change this process's own
        ' environment, which the child started below inherits.
        t = CreateObject("Wscript.Shell").Environment("Process")
        If Path = "" Then Path = mypath
        ' Only OLD = 1 points APPDATA at the given Path, and any other value uses mypath.
        If OLD = 1 Then
            t("APPDATA") = Path
        Else
            t("APPDATA") = mypath
        End If
        tP = New Process
        With tP.StartInfo
            .FileName = JavaCMD
            .RedirectStandardError = True
            .Arguments = GameCMD
            If OLD = 1 Then
                ' The folder is plain concatenation, so Path "C:\G\" gives
                ' "C:\G\.\.minecraft\bin\".
                .WorkingDirectory = Path & ".\.minecraft\bin\"
            ElseIf LauncherPath = "\" Then
                .WorkingDirectory = ".\.minecraft\"
            Else
                .WorkingDirectory = ".\.minecraft" & LauncherPath
            End If
            .UseShellExecute = False
            ' Appended after GameCMD, so "-fullscreen" always comes last and is escaped with the
            ' rest below.
            If MaxWindow Then .Arguments &= " -fullscreen"
            ' Mono starts no process in a working folder written with backslashes, and parses
            ' Arguments as a POSIX shell does, where a backslash must be doubled to arrive.
            .WorkingDirectory = My.MappedFileSystem.MapPath(.WorkingDirectory)
            If IO.Path.DirectorySeparatorChar = "/"c Then .Arguments = .Arguments.Replace("\", "\\")
        End With
        Try
            tP.Start()
            ' "javaw.exe" does not contain "java.exe", so only console Java blocks until the game
            ' exits. Its error stream is read meanwhile, so that a full pipe doesn't stop the game.
            If InStr(JavaCMD, "java.exe", CompareMethod.Text) > 0 Then
                ERR = tP.StandardError.ReadToEnd
                tP.WaitForExit()
            ElseIf IO.Path.DirectorySeparatorChar = "/"c Then
                ' Mono doesn't wait for input idle; a game that can't start has ended by then.
                tP.WaitForExit(5000)
            Else
                ' Returns once the game's window is waiting for input, or after 10 seconds.
                tP.WaitForInputIdle(10000)
            End If
            ' A process that ended during the wait failed to run, so its remaining error output is
            ' appended for diagnosis.
            If tP.HasExited Then
                ERR &= tP.StandardError.ReadToEnd
            Else
                ' More than 5000 ms of processor time counts as a running game; killing the
                ' current process never returns, so nothing after it runs.
                If tP.TotalProcessorTime.TotalMilliseconds > 5000 Then
                    Save_Setting()
                    Process.GetCurrentProcess.Kill()
                End If
                ' 41943040 bytes is 40 × 1024 × 1024, so a game using less than 40 MiB of private
                ' memory counts as stalled and is ended.
                If tP.PrivateMemorySize64 < 41943040 Then
                    Try
                        tP.Kill()
                    Catch ex As Exception

                    End Try
                    ' Read once the game is ended, as its error stream ends only then.
                    ERR = tP.StandardError.ReadToEnd
                    ' With no error text there is nothing to diagnose, so message 22 is shown;
                    ' otherwise control falls through to the Diagnosis.
                    If ERR = "" Then
                        MsgBox(langMsg(22))
                        Return False
                    End If
                Else
                    ' A game using 40 MiB or more counts as running, and the launcher saves
                    ' settings and ends itself as above.
                    Save_Setting()
                    Process.GetCurrentProcess.Kill()
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Covers a failed start, such as a JavaCMD that does not exist, as well as errors from
            ' the waits and reads.
            MsgBox(ex.Message)
            Return False
        End Try
        ' Every return path gives False.
        ' An old-style version has no version file to send.
        Diag = New Diagnosis(If(MC_Info(index).JSONPath = "", "", My.Computer.FileSystem.ReadAllText(MC_Info(index).JSONPath)), ERR)
        Return False
    End Function
    ''' <summary>
    ''' These paths are relative to the current folder and ignore LauncherPath, and each file has
    ''' its own Try so that one failure does not skip the other.
    ''' </summary>
    Sub DelLogs()
        Try
            If My.Computer.FileSystem.FileExists(".minecraft\logs\latest.log") Then My.Computer.FileSystem.DeleteFile(".minecraft\logs\latest.log")
        Catch ex As Exception

        End Try
        Try
            If My.Computer.FileSystem.FileExists(".minecraft\logs\fml-client-latest.log") Then My.Computer.FileSystem.DeleteFile(".minecraft\logs\fml-client-latest.log")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rotates 0 to 1 and 1 to 2, dropping the old 2, and only when a 0 log exists.
    ''' </summary>
    Sub RefreshForgeLogs()
        If My.Computer.FileSystem.FileExists(".minecraft\ForgeModLoader-client-0.log") Then
            ' The old 2 must go first, because renaming onto an existing file fails and would
            ' leave the 1 log in place.
            If My.Computer.FileSystem.FileExists(".minecraft\ForgeModLoader-client-2.log") Then
                Try
                    My.Computer.FileSystem.DeleteFile(".minecraft\ForgeModLoader-client-2.log")
                Catch ex As Exception

                End Try
            End If
            If My.Computer.FileSystem.FileExists(".minecraft\ForgeModLoader-client-1.log") Then
                Try
                    My.Computer.FileSystem.RenameFile(".minecraft\ForgeModLoader-client-1.log", "ForgeModLoader-client-2.log")
                Catch ex As Exception

                End Try
            End If
            Try
                My.Computer.FileSystem.RenameFile(".minecraft\ForgeModLoader-client-0.log", "ForgeModLoader-client-1.log")
            Catch ex As Exception

            End Try
        End If
    End Sub

    Sub DelCrashLogs()
        Try
            ' Each file has its own Try, so a locked report is left in place and the rest are
            ' still deleted.
            If Not My.Computer.FileSystem.DirectoryExists(".\.minecraft" & LauncherPath & "crash-reports\") Then Exit Sub
            For Each foundFile As String In My.Computer.FileSystem.GetFiles(".\.minecraft" & LauncherPath & "crash-reports\")
                Try
                    My.Computer.FileSystem.DeleteFile(foundFile)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the parent by name in MC_Info. An unknown parent is read from its versions folder,
    ''' downloaded first unless NoDown is set, and appended to MC_Info. A known parent is parsed
    ''' again from its JSONPath. If loading fails, the version is marked with an error and left
    ''' unchanged.
    ''' </summary>
    Sub GetVersionIndex(ByRef MCInfo As _MC_info, Optional ByVal NoDown As Boolean = False)
        If MCInfo.inheritsFrom IsNot Nothing AndAlso MCInfo.inheritsFrom <> "" Then
            Dim i As Integer = -1, j As String
            For e As Integer = 0 To MC_Info.Count - 1
                If MC_Info(e).Name = MCInfo.inheritsFrom Then
                    i = e
                    Exit For
                End If
            Next
            If i = -1 Then
                Try
                    j = ".\.minecraft\versions\" & MCInfo.inheritsFrom & "\" & MCInfo.inheritsFrom & ".json"
                    If Not My.Computer.FileSystem.FileExists(j) AndAlso Not NoDown Then
                        SelVersion = MCInfo.inheritsFrom
                        DownloadMC.Download("http://s3.amazonaws.com/Minecraft.Download/versions/" & MCInfo.inheritsFrom & "/" & MCInfo.inheritsFrom & ".json", False)
                    End If
                    MC_Info.Add(json_analyse(My.Computer.FileSystem.ReadAllText(j), j, True, False))
                    i = MC_Info.Count - 1
                Catch ex As Exception
                    MCInfo.Info = MC_info_.err
                End Try
            Else
                MC_Info(i) = json_analyse(My.Computer.FileSystem.ReadAllText(MC_Info(i).JSONPath), MC_Info(i).JSONPath, True, False)
            End If
            If i <> -1 Then
                With MCInfo
                    If .ID = "" Then .ID = MC_Info(i).ID
                    If .type = "" Then .type = MC_Info(i).type
                    If .processArguments = "" Then .processArguments = MC_Info(i).processArguments
                    If .minecraftArguments = "" Then .minecraftArguments = MC_Info(i).minecraftArguments
                    If .minimumLauncherVersion = "" Then .minimumLauncherVersion = MC_Info(i).minimumLauncherVersion
                    ' "legacy" counts as unset, and Virtual is cleared once the parent supplies
                    ' other assets.
                    If .Assets = "legacy" Then
                        .Assets = MC_Info(i).Assets
                        If .Assets <> "legacy" Then
                            .Virtual = Virtual.False
                        End If
                    End If
                    If .mainClass = "" Then .mainClass = MC_Info(i).mainClass
                    If .jar = "" Then .jar = MC_Info(i).jar

                    ' When neither version names a jar, the parent's name is used.
                    If .jar = "" Then .jar = .inheritsFrom

                    ' The child's libraries come before the parent's.
                    .libraries = AddLib(.libraries, MC_Info(i).libraries)
                    .inheritsIndex = i
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' The array length is the sum of both lengths. For example, lengths 3 and 2 give UBound 2 + 1
    ''' + 1 = 4, which is 5 slots. An empty array has a UBound of -1 and adds nothing. Both
    ''' arguments must be arrays, because UBound is taken of each.
    ''' </summary>
    Function AddLib(ByVal Lib1 As Libs(), ByVal Lib2 As Libs()) As Libs()
        Dim w As Integer = -1, MCLlibs(UBound(Lib1) + UBound(Lib2) + 1) As Libs, o As Libs, u As Libs
        For Each o In Lib1
            w += 1
            MCLlibs(w) = o.Clone
        Next
        For Each u In Lib2
            w += 1
            MCLlibs(w) = u.Clone
        Next
        Return MCLlibs
    End Function
End Module
End Namespace
