' Runs before the main form opens: it checks which process started the program, handles a
' self-update handoff, or launches a game version described on the command line, and finally
' resets shared flags and checks for updates. A launch request is one argument string split on
' "*", and only a known length of 3 to 6 parts is accepted. A version's JSON is read into the
' shared MC_Info list, and its index drives the launcher calls that follow. Every path that does
' not call End reaches StartupDone. Option Compare Text makes the "=" string tests below
' case-insensitive, so "UPDATE" matches "update".
Option Compare Text
Imports System.Threading
Imports System.Diagnostics
Imports LanreTec
Namespace My

    Partial Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Any failure while finding the parent process is swallowed, so startup continues as
            ' if it came from Explorer.
            Try
                Dim Proc As Process = ParentProcess.GetParentProcess()
                ' Explorer or the idle process means a normal launch with no message. Archive
                ' tools cause a warning and exit. Any other parent gets a notice naming it, unless
                ' this run is part of the update handoff.
                Select Case Proc.ProcessName.ToLower
                    Case "explorer", "idle"
                    Case "winrar", "7zfm", "winzip", "haozipc", "360zip"
                        language.lang_init()
                        MsgBox(language.langBase(1).Replace("\n", vbCrLf))
                        End
                    Case Else
                        language.lang_init()
                        If My.Application.CommandLineArgs.Count > 0 Then
                            If My.Application.CommandLineArgs(0) = "update" Or My.Application.CommandLineArgs(0) = "updatesuc" Then
                            Else
                                MsgBox(String.Concat(language.langBase(2), Proc.ProcessName).Replace("\n", vbCrLf))
                            End If
                        Else
                            MsgBox(String.Concat(language.langBase(2), Proc.ProcessName).Replace("\n", vbCrLf))
                        End If
                End Select
            Catch ex As Exception
                If My.Application.CommandLineArgs.Count > 0 Then

                Else
                End If
            End Try

            ' Runs on every path, before any command-line handling.
            Key.Check()

            If My.Application.CommandLineArgs.Count > 0 Then
                If My.Application.CommandLineArgs(0) = "update" Then
                    ' When running from the update folder, switch to the game root so
                    ' ".\LanreTec.exe" is the installed copy. For example,
                    ' "D:\G\.minecraft\temp\MCBN\Update\LanreTec.exe" checks
                    ' "D:\G\LanreTec.exe" and sets the directory to "D:\G".
                    ' Under Mono the main module is the runtime and paths use "/": the path of the
                    ' program itself is taken in the Windows form, and mapped where it is used.
                    Dim Self As String = System.Windows.Forms.Application.ExecutablePath.Replace("/", "\")
                    ' Checks whether an installed copy exists at the path with the update
                    ' subfolder removed, as the example above describes. Only then is the working
                    ' directory moved, so the relative ".\LanreTec.exe" below resolves against it.
                    If My.Computer.FileSystem.FileExists(Self.Replace("\.minecraft\temp\MCBN\Update", "")) Then
                        My.Computer.FileSystem.CurrentDirectory = My.MappedFileSystem.MapPath(Self.Replace("\.minecraft\temp\MCBN\Update\LanreTec.exe", ""))
                    End If
                    ' Deletion is tried up to three times. After the first failure it waits 100 ms
                    ' and kills every other LanreTec process except this one, because they may be
                    ' holding the file. If the third try also fails, it reports the error and
                    ' exits without copying.
                    If My.Computer.FileSystem.FileExists(".\LanreTec.exe") Then
                        Try
                            My.Computer.FileSystem.DeleteFile(".\LanreTec.exe")
                        Catch ex As Exception
                            Thread.Sleep(100)
                            Try
                                '_______升级前清理其他进程
                                For Each otherProc As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("LanreTec")
                                    If otherProc.Id <> System.Diagnostics.Process.GetCurrentProcess.Id Then otherProc.Kill()
                                Next
                                My.Computer.FileSystem.DeleteFile(".\LanreTec.exe")
                            Catch ex1 As Exception
                                Thread.Sleep(100)
                                Try
                                    My.Computer.FileSystem.DeleteFile(".\LanreTec.exe")
                                Catch ex2 As Exception
                                    MsgBox(String.Concat("升级失败！！", vbCrLf, ex2.Message))
                                    End
                                End Try
                            End Try

                        End Try
                    End If
                    ' The running update copy replaces the installed one.
                    My.Computer.FileSystem.CopyFile(My.MappedFileSystem.MapPath(Self), ".\LanreTec.exe")
                    ' Starts the installed copy with "updatesuc" in the game root. End then stops
                    ' this process, so the new copy finishes startup alone.
                    Dim P As New Process
                    With P.StartInfo
                        .WorkingDirectory = My.Computer.FileSystem.CurrentDirectory
                        .Arguments = "updatesuc"
                        .FileName = My.MappedFileSystem.MapPath(".\LanreTec.exe")
                    End With
                    P.Start()
                    End
                End If
                language.lang_init()
                BaseMain.Init()


                ' This is reached only with at least one argument that is not "update", so index 0
                ' exists.
                If My.Application.CommandLineArgs(0) = "updatesuc" Then
                    MsgBox("升级成功！")
                    Try
                        ' Both folders are removed after a successful upgrade. Errors are ignored,
                        ' for example when a folder is already gone.
                        My.Computer.FileSystem.DeleteDirectory(".minecraft\temp\", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch ex As Exception

                    End Try
                    Try
                        My.Computer.FileSystem.DeleteDirectory(".minecraft\update\", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch ex As Exception

                    End Try
                Else
                    ' Command gives the whole argument string, so fields are split on "*" and not
                    ' on argument boundaries. For example, "1.7.10*Steve*abc" gives three parts:
                    ' version, user and MC_pwd.
                    Dim MC_str As String() = Command.Split("*")
                    Dim ID As Long
                    Try
                        ' The version JSON is read from .minecraft\versions\<v>\<v>.json. Its
                        ' result is appended, so ID is the index of the newly added entry.
                        MC_Info.Add(BaseJSON.json_analyse((My.Computer.FileSystem.ReadAllText(".minecraft\versions\" & MC_str(0) & "\" & MC_str(0) & ".json")), ".minecraft\versions\" & MC_str(0) & "\" & MC_str(0) & ".json", True, False))
                        ID = MC_Info.Count - 1
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        GoTo StartupDone
                    End Try
                    Dim MC_user, MC_pwd, pwd As String
                    Dim loginType As Byte
                    Dim Server As String
                    Try
                        MC_user = MC_str(1)
                        MC_pwd = MC_str(2)
                        pwd = ""
                        loginType = 0
                        Server = ""
                        ' Three parts means offline with no server. Four adds a server. Five adds
                        ' loginType and password, as in "1.7.10*Steve*x*2*secret". Six adds a
                        ' server after those. A loginType such as "300" overflows CByte and shows
                        ' message 30, while a non-numeric one gives Val 0, which is offline.
                        Select Case MC_str.Length
                            Case 3
                            Case 4
                                Try
                                    Server = MC_str(3)
                                Catch ex As Exception
                                    MsgBox(language.langMsg(30))
                                    GoTo StartupDone
                                End Try
                            Case 5
                                Try
                                    loginType = CByte(Val(MC_str(3)))
                                    pwd = MC_str(4)
                                Catch ex As Exception
                                    MsgBox(language.langMsg(30))
                                    GoTo StartupDone
                                End Try
                            Case 6
                                Try
                                    loginType = CByte(Val(MC_str(3)))
                                    pwd = MC_str(4)
                                    Server = MC_str(5)
                                Catch ex As Exception
                                    MsgBox(language.langMsg(30))
                                    GoTo StartupDone
                                End Try
                            Case Else
                                MsgBox(language.langMsg(30))
                                GoTo StartupDone
                        End Select
                    Catch ex As Exception
                        GoTo StartupDone
                    End Try
                    Dim returnLogin As New BaseLogin.LoginRT
                    ' A Java check that returns "None" aborts the launch. Otherwise the default
                    ' javaw is stored on this version's entry.
                    Java = BaseMain.CheckJava()
                    Select Case Java.ToString()
                        Case "None"
                            GoTo StartupDone
                        Case Else
                            MC_Info(ID).Java = Java.DefaultJavaw
                    End Select
                    ' These defaults are what an offline launch uses, because loginType 0 jumps
                    ' past the login and its checks. OutInfo must be non-null because the V16
                    ' launch calls Replace on it.
                    With returnLogin
                        .ErrInfo = ""
                        .UN = MC_user
                        .SID = "None"
                        .OutInfo = ""
                    End With
                    ' Natives are unpacked before any login, and a failure aborts the launch.
                    If BaseZip.UnzipNatives(MC_Info(ID)) = False Then
                        GoTo StartupDone
                    End If
                    Select Case loginType
                        Case 0
                            GoTo StartGame
                        Case 1
                            ' Type 1 shows a notice and then logs in exactly as type 2 does.
                            MsgBox(language.langMsg(64))
                            returnLogin = yggdrasil.Login(MC_user, pwd, yggdrasil.yggdrasil_Type.Normal, "", "zh-cn")
                        Case 2
                            returnLogin = yggdrasil.Login(MC_user, pwd, yggdrasil.yggdrasil_Type.Normal, "", "zh-cn")
                        Case 3
                            returnLogin = MCBNLogin.Login(MC_user, pwd)
                        Case 4
                            returnLogin = skinme.Login(MC_user, pwd)
                        Case 5
                            returnLogin = yggdrasil.Login(MC_user, pwd, yggdrasil.yggdrasil_Type.twitch_Onley, "", "zh-cn")
                    End Select
                    ' A failed login with no error text ends silently, and one with error text
                    ' shows it first.
                    If returnLogin.Suc = False Then
                        If returnLogin.ErrInfo = "" Then
                            GoTo StartupDone
                        Else
                            MsgBox(returnLogin.ErrInfo)
                            GoTo StartupDone
                        End If
                    End If
                    ' Login services may leave OutInfo unset, so it is made empty before the
                    ' Replace call further down.
                    If returnLogin.OutInfo = Nothing Then
                        returnLogin.OutInfo = ""
                    End If
StartGame:
                    ' The launcher is chosen by the version kind that json_analyse detected. Only
                    ' Legacy and V16 receive the version name, and only V16 receives OutInfo with
                    ' CR characters removed, plus the server.
                    Select Case MC_Info(ID).Info
                        Case MC_info_.old
                            Old.Launcher(ID, MC_pwd, returnLogin.UN, returnLogin.SID, False)
                        Case MC_info_.err
                            MsgBox(language.langMsg(13))
                        Case MC_info_.Legacy
                            Legacy.Launcher(ID, MC_pwd, returnLogin.UN, MC_str(0), returnLogin.SID, False)
                        Case MC_info_.V16
                            Launcher.Launcher(ID, MC_pwd, returnLogin.UN, MC_str(0), returnLogin.SID, returnLogin.OutInfo.Replace(vbCr, ""), Server, False, False)
                    End Select
                End If
            Else
                ' With no arguments, only language and base initialisation run before the common
                ' tail.
                language.lang_init()
                BaseMain.Init()
            End If
' Every path that does not call End resets these shared flags, then the update check runs.
StartupDone:
            FrmmainInited = False
            InfoInited = False
            UpdateInfo.UpdateChange = False
            '更新检测
            Check_Update(UpdateURL, 8)
        End Sub


        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            ' Settings are saved on every normal shutdown.
            Save_Setting()
        End Sub

        Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ' The error is logged first, then the user chooses. Yes saves settings and exits. No
            ' keeps the program running.
            UpErr(e.Exception.Message, False)
            If MsgBox(String.Concat("出现未预料错误，是否终止程序？", vbCrLf, "Unexpected error occurred.", vbCrLf, "警告！如果继续运行可能出现无法预料的问题！", vbCrLf, "Do you want to continue?", vbCrLf, "错误原因：", vbCrLf, e.Exception.Message, vbCrLf, e.Exception.Source, vbCrLf, e.Exception.TargetSite.ToString), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = vbYes Then
                Save_Setting()
                e.ExitApplication = True
            Else
                e.ExitApplication = False
                Try
                    ' Re-enables the main form so the user can continue. Failure is ignored, for
                    ' example if the form cannot be accessed.
                    Frmmain.Enabled = True
                Catch ex As Exception

                End Try
            End If
        End Sub


    End Class


End Namespace
