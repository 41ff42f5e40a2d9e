Option Compare Text

Imports System.Text

Namespace LanreTec
Module Launcher
    Public Sub Launcher(Index As Integer, Mem As String, UN As String, Version As String, Optional SID As String = "-", Optional Info As String = "", Optional Args As String = "", Optional MaxWindow As Boolean = False, Optional BestLogin As Boolean = False)
        Dim st As New StringBuilder '新建JAVA启动参数
        ' Argument priority is the explicit Args parameter, then the version's Args, then the
        ' TextBox4 text.
        If Args = "" Then Args = MC_Info(Index).Args
        If Args = "" Then Args = Frmmain.TextBox4.Text  '获取启动参数
        ' Mem is taken as megabytes, so "1024" becomes -Xmx1024m. The trailing -cp opens the
        ' classpath that the following steps fill, with ";" after each entry.
        st.Append("-Xmx" & Mem & "m -XX:+UseConcMarkSweepGC -XX:+CMSIncrementalMode -XX:-UseAdaptiveSizePolicy " & Args.Trim & " -Djava.library.path=.\Native\" & MC_Info(Index).NativePath & " -cp ") 'JAVA参数//分配内存//分配本地库目录

        ' This block needs at least one library entry. If the auth jar is missing, it is queued as
        ' URL then destination and fetched with FrmDownLoad, and a failed download cancels the
        ' launch.
        If BestLogin AndAlso Not MC_Info(Index).libraries(0).Name = "com.raldalia:auth:1.0" Then
            If My.Computer.FileSystem.FileExists(".\.minecraft\libraries\com\raldalia\auth\1.0\auth-1.0.jar") = False Then
                Dim bl As New Queue(Of String)
                bl.Enqueue("http://" & UpdateURL & ":88/com/raldalia/auth/1.0/auth-1.0.jar")
                bl.Enqueue(".minecraft\libraries\com\raldalia\auth\1.0\auth-1.0.jar")
                Dim D As New FrmDownLoad(bl, "bestlogin", Nothing, Nothing)
                D.Start()
                If D.Suc = False Then Exit Sub
            End If
            ' Classpath entries are relative to .minecraft, while the file checks above spell out
            ' .\.minecraft from the launcher's folder.
            st.Append(".\libraries\com\raldalia\auth\1.0\auth-1.0.jar" & ";")
        End If

        ' Native entries are skipped. A rule with action False drops the library on the matching
        ' OS, and action True keeps it only there. V18 entries use artifact.path, falling back to
        ' Native.win18.path; older entries derive their path from Name.
        For Each tmp In MC_Info(Index).libraries
            If tmp.Native.Is = False Then
                If tmp.rules.has Then
                    Select Case tmp.rules.action
                        Case False
                            If tmp.rules.osname = OSPlat Then Continue For
                        Case True
                            If Not tmp.rules.osname = OSPlat Then Continue For
                    End Select
                End If
                If tmp.V18 Then
                    If tmp.artifact.path Is Nothing Or tmp.artifact.path = "" Then
                        st.Append(".\libraries\" & tmp.Native.win18.path).Append(";")
                    Else
                        st.Append(".\libraries\" & tmp.artifact.path).Append(";")
                    End If
                Else
                    st.Append(".\libraries\" & BaseJSON.GetPath(tmp.Name)).Append(";")
                End If
            End If
        Next

        ' A Nothing jar adds no game jar. A named jar must exist, or langMsg(67) is shown with %1
        ' replaced and the launch stops. An empty name uses the Version's own jar.
        If MC_Info(Index).jar IsNot Nothing Then
            If MC_Info(Index).jar <> "" Then
                If My.Computer.FileSystem.FileExists(".\.minecraft\versions\" & MC_Info(Index).jar & "\" & MC_Info(Index).jar & ".jar") Then
                    st.Append(".\versions\").Append(MC_Info(Index).jar).Append("\").Append(MC_Info(Index).jar).Append(".jar")
                Else
                    MsgBox(langMsg(67).Replace("%1", MC_Info(Index).jar))
                    Exit Sub
                End If
            Else
                st.Append(".\versions\").Append(Version).Append("\").Append(Version).Append(".jar") 'minecraft.jar
            End If
        End If
        st.Append(" ")
        st.Append(MC_Info(Index).mainClass)
        st.Append(" ")
        st.Append(MC_Info(Index).minecraftArguments)
        Dim var() As String
        ' Info lines are "key:value", and values may hold colons, so parts after the first are
        ' rejoined: "${x}:a:b" gives key "${x}" and value "a:b". Each key is replaced throughout
        ' the command, JVM options included.
        If Info <> "" Then
            For Each tmp As String In Info.Split(vbLf)
                var = tmp.Split(":"c)
                If var.Length > 2 Then
                    For i = 2 To UBound(var)
                        var(1) = var(1) & ":" & var(i)
                    Next
                End If
                st.Replace(var(0), var(1))
            Next
        End If
        ' Strips every "$" so that "${auth_player_name}" becomes "{auth_player_name}" for the
        ' fixed replacements below.
        st.Replace("$", "")

        ' The game runs from the version folder when that folder has mods or VerSplit is on;
        ' otherwise it runs from the root.
        If My.Computer.FileSystem.DirectoryExists(".\.minecraft\versions\" & Version & "\mods") Then
            LauncherPath = "\versions\" & Version & "\"
        Else
            LauncherPath = "\"
        End If
        If SaveInfo.VerSplit Then
            LauncherPath = "\versions\" & Version & "\"
        End If
        st.Replace("{auth_player_name}", UN).Replace("{auth_session}", SID).Replace("{game_directory}", ".").Replace("{version_name}", MC_Info(Index).ID).Replace("{user_properties}", "{}").Replace("{assets_index_name}", MC_Info(Index).Assets).Replace("{user_type}", "legacy").Replace("{auth_uuid}", SaveInfo.GUID.ToLower).Replace("{version_type}", MC_Info(Index).type)
        Select Case MC_Info(Index).Virtual
            Case Virtual.True
                st.Replace("{assets_root}", ".\assets\virtual\" & MC_Info(Index).Assets).Replace("{game_assets}", ".\assets\virtual\" & MC_Info(Index).Assets)
            Case Else
                st.Replace("{assets_root}", ".\assets").Replace("{game_assets}", ".\assets")
        End Select
        ' From a version folder, every ".\" becomes ".\..\..\", so ".\libraries\a.jar" still
        ' reaches .minecraft\libraries. The native path is also rewritten this way; "." alone is
        ' not.
        If Not LauncherPath = "\" Then st.Replace(".\", ".\..\..\")
        ' Mode 0 and an empty path are passed here, unlike Old.Launcher.
        Call Start_Game(MC_Info(Index).Java, st.ToString, Index, MaxWindow, 0, "")
    End Sub
End Module
End Namespace
