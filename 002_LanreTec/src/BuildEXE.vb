Option Compare Text

Namespace LanreTec
Module BuildEXE
    ''' <summary>
    ''' Joins version, user name, memory and game arguments with "*" and passes the result to
    ''' CreateShortcut, naming the shortcut "minecraft " plus the version. The user's Yes/No answer
    ''' to langMsg(29) becomes CreateShortcut's Boolean argument. The version's own Args are used;
    ''' TextBox4 is the fallback only when they are empty.
    ''' </summary>
    Public Sub BuildPWD(Index As Integer, UN As String, Version As String, Mem As String)
        Dim GameArgs As String
        If MC_Info(Index).Args = "" Then
            GameArgs = Frmmain.TextBox4.Text
        Else
            GameArgs = MC_Info(Index).Args
        End If
        If MsgBox(langMsg(29), vbYesNo) = vbYes Then
            CreateShortcut(Version & "*" & UN & "*" & Mem & "*" & GameArgs, "minecraft " & Version, True)
        Else
            CreateShortcut(Version & "*" & UN & "*" & Mem & "*" & GameArgs, "minecraft " & Version, False)
        End If
    End Sub

    ''' <summary>
    ''' Works like the first overload but puts LoginType and PWD between Mem and GameArgs, which
    ''' gives six "*"-separated fields; the Byte LoginType is written as its decimal digits, for
    ''' example "2".
    ''' </summary>
    Public Sub BuildPWD(Index As Integer, UN As String, Version As String, Mem As String, LoginType As Byte, PWD As String)
        Dim GameArgs As String
        If MC_Info(Index).Args = "" Then
            GameArgs = Frmmain.TextBox4.Text
        Else
            GameArgs = MC_Info(Index).Args
        End If
        If MsgBox(langMsg(29), vbYesNo) = vbYes Then
            CreateShortcut(Version & "*" & UN & "*" & Mem & "*" & LoginType & "*" & PWD & "*" & GameArgs, "minecraft " & Version, True)
        Else
            CreateShortcut(Version & "*" & UN & "*" & Mem & "*" & LoginType & "*" & PWD & "*" & GameArgs, "minecraft " & Version, False)
        End If
    End Sub
End Module
End Namespace
