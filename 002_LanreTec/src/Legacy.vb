Option Compare Text

Namespace LanreTec
Module Legacy
    ''' <summary>
    ''' Older layout: paths have no ".\" prefix, libraries are not filtered by rules, and
    ''' LauncherPath is not adjusted. After the main class, the user name and SID follow as plain
    ''' positional arguments, with SID defaulting to "None".
    ''' </summary>
    Public Sub Launcher(Index As Integer, Mem As String, UN As String, Version As String, Optional SID As String = "None", Optional MaxWindow As Boolean = False)
        Dim st As New Text.StringBuilder
        st.Append("-Xmx" & Mem & "m -Djava.library.path=Native\" & MC_Info(Index).NativePath & " -cp ")
        For Each tmp In MC_Info(Index).libraries
            ' Natives are unpacked, not put on the class path (as Launcher.Launcher has it).
            If tmp.Native.Is Then Continue For
            st.Append("libraries\" & BaseJSON.GetPath(tmp.Name)).Append(";")
        Next
        st.Append("versions\").Append(Version).Append("\").Append(Version).Append(".jar")
        st.Append(" ")
        st.Append(MC_Info(Index).mainClass)
        st.Append(" ")
        st.Append(UN).Append(" ").Append(SID)
        Call Start_Game(MC_Info(Index).Java, st.ToString, Index, MaxWindow, 0, "")
    End Sub
End Module
End Namespace
