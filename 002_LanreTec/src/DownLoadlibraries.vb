' Builds a download list for a Minecraft version's jar and its libraries, then fetches whatever is
' missing or damaged. Every overload parses JSON with json_analyse or looks up MC_Info, then calls
' the full overload. That overload queues pairs of entries: a source URL followed by a local
' destination. It first checks existing files by size and by a ClsZip end-of-archive test, and
' deletes any that fail. The list then goes to a caller's form, is reported as missing, or is
' downloaded by its own FrmDownLoad, and natives are unpacked last when asked.
Option Compare Text

Namespace LanreTec
Module DownLoadlibraries
    ''' <summary>
    ''' 下载原版库
    ''' </summary>
    Public Function Downlibraries(ByVal str As String, ByVal Down As FrmDownLoad) As Boolean
        ' Need is True here, so the queued pairs are added to Down's queue and nothing is
        ' downloaded in this call.
        Dim version As BaseMain._MC_info = json_analyse(str, "", True, False)
        Return Downlibraries(version, False, "", True, Down)
    End Function
    ''' <summary>
    '''  下载原版库
    ''' </summary>
    ''' <param name="Index">版本索引号</param>
    Public Function Downlibraries(ByVal Index As Integer, Optional ByVal Native As Boolean = False, Optional ByVal Version As String = "", Optional ByVal Need As Boolean = False, Optional ByVal Down As FrmDownLoad = Nothing) As Boolean
        ' The index must be valid for MC_Info, or the lookup fails before any download work
        ' starts.
        Return Downlibraries(MC_Info(Index), Native, Version, Need, Down)
    End Function


    ''' <summary>
    ''' 下载原版库
    ''' </summary>
    Public Function Downlibraries(ByVal str As String, Optional ByVal Native As Boolean = False, Optional ByVal Version As String = "", Optional ByVal Need As Boolean = False, Optional ByVal Down As FrmDownLoad = Nothing) As Boolean
        Dim info As BaseMain._MC_info = json_analyse(str, "", True, False)
        Return Downlibraries(info, Native, Version, Need, Down)
    End Function
    ''' <summary>
    ''' 下载原版库
    ''' </summary>
    Public Function Downlibraries(ByVal DownInfo As BaseMain._MC_info, Optional ByVal Native As Boolean = False, Optional ByVal Version As String = "", Optional ByVal Need As Boolean = False, Optional ByVal Down1 As FrmDownLoad = Nothing, Optional ByVal CheckOnly As Boolean = False, Optional ByVal OffOnly As Boolean = False) As Boolean
        Dim down As FrmDownLoad
        ' Entries always go in pairs, URL first and then local path, so every Enqueue of a URL
        ' below is followed by its destination.
        Dim listInfo As New Queue(Of String)
        Dim [lib] As BaseMain.Libs
        Dim FilePath As String = ""
        Dim fan As String = ""
        Dim size As Long
        Dim Path As String
        Dim zip As ClsZip
        ' The client jar is queued only when a version name is given and the parsed jar field
        ' exists but is empty.
        If Version <> "" Then
            If DownInfo.jar IsNot Nothing Then
                If DownInfo.jar.Length = 0 Then
                    If My.Computer.FileSystem.FileExists(".minecraft\versions\" & Version & "\" & Version & ".jar") Then
                        Dim zip1 As New ClsZip
                        ' A jar that fails the end-of-archive check is treated as damaged: it is
                        ' deleted and queued again from VersionUrl.
                        If zip1.Unzip(".minecraft\versions\" & Version & "\" & Version & ".jar", ".minecraft\temp", ClsZip.Mode.CheckEnd) = False Then
                            Try
                                My.Computer.FileSystem.DeleteFile(".minecraft\versions\" & Version & "\" & Version & ".jar")
                            Catch ex As Exception
                                MsgBox(ex.Message)
                                Return False
                            End Try

                            listInfo.Enqueue(VersionUrl & Version & "/" & Version & ".jar")

                            listInfo.Enqueue(".minecraft\versions\" & Version & "\" & Version & ".jar")
                        End If
                    Else
                        listInfo.Enqueue(VersionUrl & Version & "/" & Version & ".jar")

                        listInfo.Enqueue(".minecraft\versions\" & Version & "\" & Version & ".jar")
                    End If
                End If

            End If

        End If
        ' A parse error returns False even if the jar pair was already queued, so nothing is
        ' downloaded.
        If DownInfo.Info = BaseMain.MC_info_.err Then
            Return False
        End If
        size = 0
        Path = ""
        For Each [lib] In DownInfo.libraries
            ' Under Option Compare Text, the osname test against OSPlat ignores case.
            If [lib].rules.has Then
                Select Case [lib].rules.action
                    Case False
                        If [lib].rules.osname = OSPlat Then
                            Continue For
                        End If
                    ' Allow rules keep the library only on the matching OS. Disallow rules above
                    ' skip it on the matching OS.
                    Case True
                        If [lib].rules.osname <> OSPlat Then
                            Continue For
                        End If
                End Select
            End If
            ' Newer entries prefer the Windows native download. They fall back to the plain
            ' artifact and are skipped when neither gives a path.
            If [lib].V18 Then
                If [lib].Native.Is Then
                    If [lib].Native.windows = "no" Then
                        Continue For
                    End If
                End If
                If [lib].Native.win18.path Is Nothing Or [lib].Native.win18.path = "" Then
                    If [lib].artifact.path Is Nothing Or [lib].artifact.path = "" Then
                        Continue For
                    End If
                    If BaseMain.BMCLAPI Then
                        FilePath = BaseDownload.GetBMCLAPIUrl([lib].artifact.url)
                    Else
                        FilePath = [lib].artifact.url
                    End If
                    Path = [lib].artifact.path
                    size = [lib].artifact.size
                Else
                    If BaseMain.BMCLAPI Then
                        FilePath = BaseDownload.GetBMCLAPIUrl([lib].Native.win18.url)
                    Else
                        FilePath = [lib].Native.win18.url
                    End If
                    Path = [lib].Native.win18.path
                    size = [lib].Native.win18.size
                End If
            Else
                ' An older entry gives no size, so its file isn't held to the previous entry's.
                size = 0
                ' Older entries build both the URL and the local path from the relative path that
                ' GetPath derives from the library name.
                fan = GetPath([lib].Name)
                FilePath = [lib].Url
                ' An empty Url falls back to Url_Lib. Otherwise a slash is added, so a Url of
                ' "repo" plus "a/b.jar" becomes "repo/a/b.jar".
                If FilePath = "" Then
                    FilePath = BaseDownload.Url_Lib
                ElseIf Right(FilePath, 1) <> "/" Then
                    FilePath = FilePath & "/"
                End If
                ' The match ignores case because of Option Compare Text, and only Forge's own
                ' library takes this branch.
                If InStr([lib].Name, "net.minecraftforge:forge") > 0 Then
                    If BaseMain.BMCLAPI Then
                        FilePath = BaseDownload.BMCL_F
                        FilePath = FilePath & Replace(fan, "\", "/")
                    Else
                        FilePath = FilePath & Replace(fan, "\", "/").Replace(".jar", "-universal.jar")
                    End If
                Else
                    ' Only this exact Forge maven address is redirected to the mirror base.
                    If BaseMain.BMCLAPI AndAlso [lib].Url = "http://files.minecraftforge.net/maven/" Then
                        FilePath = BaseDownload.BMCL_F
                    End If
                    ' The native classifier is added before ".jar", with ${arch} replaced. For
                    ' example, "lib.jar" with "natives-windows-${arch}" and an Err processor state
                    ' becomes "lib-natives-windows-64.jar".
                    If [lib].Native.Is Then
                        If BaseMain.X = BaseMain.PROCESSORState.Err Then
                            fan = fan.Replace(".jar", "-" & [lib].Native.windows.Replace("${arch}", 64) & ".jar")
                        Else
                            fan = fan.Replace(".jar", "-" & [lib].Native.windows.Replace("${arch}", X) & ".jar")
                        End If
                    End If
                End If
                ' The local path uses backslashes, while the URL below uses forward slashes.
                Path = Replace(fan, "/", "\")
                FilePath = FilePath & Replace(fan, "\", "/")
            End If

            ' A path that resolves outside the libraries folder, for example through "..", is
            ' skipped and never downloaded or deleted.
            If Not IsInLibraries(Path) Then
                Continue For
            End If

            ' A native whose Windows classifier is "no" is skipped here for older entries as well.
            If [lib].Native.Is = False Then
            Else
                If [lib].Native.windows = "no" Then
                    Continue For
                End If
            End If
            ' An existing file is kept only if it passes the checks. A known size must match
            ' exactly, and a mismatch jumps straight to deletion. The archive must also pass the
            ' end check.
            If My.Computer.FileSystem.FileExists(".minecraft\libraries\" & Path) Then
                zip = New ClsZip
                If size > 0 Then
                    If My.Computer.FileSystem.GetFileInfo(".minecraft\libraries\" & Path).Length <> size Then
                        ' This jumps into the Else block, so a size mismatch gets the same
                        ' delete-and-redownload handling as a failed archive check.
                        GoTo Print
                    End If
                End If
                If zip.Unzip(".minecraft\libraries\" & Path, ".minecraft\temp", ClsZip.Mode.CheckEnd) Then
                    Continue For
                Else
Print:
                    Try
                        My.Computer.FileSystem.DeleteFile(".minecraft\libraries\" & Path)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        ' If a damaged file can't be deleted, the whole run stops, because the
                        ' download could not replace it.
                        Return False
                    End Try

                End If

            End If

            ' A library that reaches this point with its own Url and clientreq set stops the run,
            ' and message 23 is queued for the main form.
            If [lib].Url <> "" Then
                If [lib].clientreq = True Then
                    MsgQ.Enqueue(New BaseMain.MsgBox_(language.langMsg(23), Frmmain))
                    Return False
                End If

            End If
            ' serverreq being False also stops the run with the same queued message.
            If [lib].serverreq = False Then
                MsgQ.Enqueue(New BaseMain.MsgBox_(language.langMsg(23), Frmmain))


                Return False
            End If




            If BaseMain.BMCLAPI Then

                listInfo.Enqueue(BaseDownload.GetBMCLAPIUrl(FilePath))
            Else

                listInfo.Enqueue(FilePath)
            End If
            listInfo.Enqueue(".minecraft\libraries\" & Path.Replace("/", "\"))

        Next
        ' There are three outcomes when anything is queued. With Need, the pairs move to Down1's
        ' queue and True is returned without unpacking natives. With CheckOnly, False signals that
        ' files are missing. Otherwise, a local FrmDownLoad fetches them.
        If listInfo.Count > 0 Then
            If Need Then
                Do Until listInfo.Count <= 0
                    ' Down1 must be supplied whenever Need is True, since its queue receives every
                    ' pair.
                    Down1.L.Enqueue(listInfo.Dequeue)
                Loop
                Return True
            End If
            If CheckOnly Then
                Return False
            Else
                down = New FrmDownLoad(listInfo, "libraries", Nothing, Nothing)
                down.Start()
                ' An aborted or failed download closes the form and returns False, so natives are
                ' not unpacked from incomplete files.
                If down.IsAbort Then
                    down.Close()
                    Return False
                End If
                If down.Suc = False Then
                    down.Close()
                    Return False
                End If
            End If
        End If
        ' Natives are also unpacked when nothing needed downloading.
        If Native Then
            Return BaseZip.UnzipNatives(DownInfo)
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The relative path is combined with the libraries root and both are normalised with FullPath.
    ''' Then a prefix test with a trailing separator is applied, so a sibling folder such as
    ''' "libraries2" does not match. Any exception counts as outside.
    ''' </summary>
    Private Function IsInLibraries(ByVal relative As String) As Boolean
        Try
            Dim root As String = System.IO.Path.GetFullPath(".minecraft\libraries\")
            Dim full As String = My.MappedFileSystem.FullPath(System.IO.Path.Combine(root, relative.Replace("/", "\")))
            root = My.MappedFileSystem.FullPath(root).TrimEnd("\"c) & "\"
            Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
End Namespace
