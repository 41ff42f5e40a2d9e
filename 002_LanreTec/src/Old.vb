Option Compare Text

Namespace LanreTec
Module Old
    Public Sub Launcher(Index As Integer, Mem As String, UN As String, Optional SID As String = "", Optional MaxWindow As Boolean = False)
        Dim st As String
        ' The classpath is four fixed jars, Java2D acceleration is switched off, and the quoted
        ' .\natives folder is used for native libraries. The user name comes right after the main
        ' class.
        st = "-Xmx" & Mem & "m -Dsun.java2d.noddraw=true -Dsun.java2d.pmoffscreen=false -Dsun.java2d.d3d=false -Dsun.java2d.opengl=false -cp jinput.jar;lwjgl.jar;lwjgl_util.jar;minecraft.jar -Djava.library.path=" & ChrW(34) & ".\natives" & ChrW(34) & " net.minecraft.client.Minecraft " & UN '获取JAVA运行参数
        ' SID is appended only when non-empty.
        If Not SID = "" Then
            st = st & " " & SID
        End If
        ' Mode 1 and the version's Path go to Start_Game, unlike the 0 and "" that the other
        ' launchers pass.
        Call Start_Game(MC_Info(Index).Java, st, Index, MaxWindow, 1, MC_Info(Index).Path)
    End Sub
End Module
End Namespace
