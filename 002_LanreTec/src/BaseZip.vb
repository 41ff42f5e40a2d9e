' Extracts the native libraries a game version needs into a fresh, randomly named folder under
' .minecraft\Native, downloading any missing jar first. UnzipNatives filters Info.libraries by the
' current platform and each library's rules, works out the jar's path and download URL, downloads
' it through FrmDownLoad when the file is absent, unpacks it with ClsZip and then deletes that
' library's excluded entries. IsInsideFolder checks each computed path so that only files under
' the libraries or native folder are read or deleted. The caller gets the new folder name back
' through Info.NativePath, and a False result if the folder can't be created, a download is
' aborted or an unzip fails.
Option Compare Text
Namespace LanreTec
Module BaseZip
    ''' <summary>
    ''' 解析Native
    ''' </summary>
    ''' <param name="Info">解析的信息</param>
    Public Function UnzipNatives(ByRef Info As BaseMain._MC_info) As Boolean
        ' BaseMain.X gives the processor architecture; when it reports Err the code falls back to
        ' X64 so the ${arch} placeholder below still gets a value.
        Dim ARCH As BaseMain.PROCESSORState = BaseMain.X
        If ARCH = BaseMain.PROCESSORState.Err Then
            ARCH = BaseMain.PROCESSORState.X64
        End If
        ' Old extraction folders are cleared before each run; errors while deleting or recreating
        ' are ignored, and the per-run folder below is created either way.
        If My.Computer.FileSystem.DirectoryExists(".minecraft\Native") Then
            Try
                My.Computer.FileSystem.DeleteDirectory(".minecraft\Native", Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                My.Computer.FileSystem.CreateDirectory(".minecraft\Native")
            Catch ex As Exception

            End Try
        End If

        ' The per-run folder name is the first 20 hex digits of a GUID with its hyphens removed,
        ' plus a trailing backslash, so later paths can append entry names directly.
        Dim NativeFolder As String = Guid.NewGuid.ToString.Replace("-", "").Remove(20) + "\"
        Try
            My.Computer.FileSystem.CreateDirectory(".minecraft\Native\" & NativeFolder)
        Catch ex As Exception
            BaseMain.MsgQ.Enqueue(New BaseMain.MsgBox_(ex.Message, Nothing))
            Return False
        End Try
        ' Info is ByRef, so the caller receives this folder name, relative to .minecraft\Native.
        Info.NativePath = NativeFolder
        Dim SBD As String
        Dim url As String
        For Each [LIb] As BaseMain.Libs In Info.libraries
            If [LIb].Native.Is = False Then
                Continue For
            End If
            ' A native library is skipped when its classifier for the current platform is missing,
            ' empty or the literal "no"; any other OSPlat value passes this filter.
            Select Case BaseMain.OSPlat
                Case "windows"
                    If [LIb].Native.windows Is Nothing Then
                        Continue For
                    End If
                    If [LIb].Native.windows = "" Then
                        Continue For
                    End If
                    If [LIb].Native.windows = "no" Then
                        Continue For
                    End If
                Case "linux"
                    If [LIb].Native.linux Is Nothing Then
                        Continue For
                    End If
                    If [LIb].Native.linux = "" Then
                        Continue For
                    End If
                    If [LIb].Native.linux = "no" Then
                        Continue For
                    End If
                Case "osx"
                    If [LIb].Native.osx Is Nothing Then
                        Continue For
                    End If
                    If [LIb].Native.osx = "" Then
                        Continue For
                    End If
                    If [LIb].Native.osx = "no" Then
                        Continue For
                    End If
            End Select
            ' Rules with an empty or missing osname impose no restriction. Otherwise action True
            ' keeps the library only on that OS and False drops it on that OS; e.g. osname "osx"
            ' with action False skips it on osx and keeps it on windows.
            If [LIb].rules.has Then
                If [LIb].rules.osname = "" Then

                ElseIf [LIb].rules.osname Is Nothing Then

                Else
                    Select Case [LIb].rules.action
                        Case True
                            If [LIb].rules.osname <> BaseMain.OSPlat Then
                                Continue For
                            End If
                        Case False
                            If [LIb].rules.osname = BaseMain.OSPlat Then
                                Continue For
                            End If
                    End Select
                End If
            End If


            ' V18 libraries carry explicit download entries: the win18 path and URL are preferred,
            ' the artifact's are the fallback, and a library with neither is skipped. Either URL
            ' goes through GetBMCLAPIUrl when BMCLAPI is set.
            If [LIb].V18 Then
                If [LIb].Native.win18.path Is Nothing Or [LIb].Native.win18.path = "" Then
                    If [LIb].artifact.path Is Nothing Or [LIb].artifact.path = "" Then
                        Continue For
                    Else
                        If BaseMain.BMCLAPI Then
                            url = BaseDownload.GetBMCLAPIUrl([LIb].artifact.url)
                        Else
                            url = [LIb].artifact.url
                        End If
                        SBD = [LIb].artifact.path
                    End If
                Else
                    If BaseMain.BMCLAPI Then
                        url = BaseDownload.GetBMCLAPIUrl([LIb].Native.win18.url)
                    Else
                        url = [LIb].Native.win18.url
                    End If
                    SBD = [LIb].Native.win18.path
                End If
                SBD = ".minecraft\libraries\" + SBD

            Else
                ' Other libraries derive path and URL from the library name: ".jar" becomes
                ' "-<classifier>.jar", where the classifier is the windows entry with ${arch}
                ' replaced by ARCH; e.g. "x\y.jar" with "natives-windows" gives
                ' "x\y-natives-windows.jar", placed under .minecraft\libraries.
                SBD = ".minecraft\libraries\" + GetPath([LIb].Name).Replace(".jar", "-" + [LIb].Native.windows.Replace("${arch}", ARCH) + ".jar")
                url = BaseDownload.Url_Lib + GetPath([LIb].Name).Replace(".jar", "-" + [LIb].Native.windows.Replace("${arch}", ARCH) + ".jar")
            End If
            ' Paths taken from library metadata are dropped if they resolve outside
            ' .minecraft\libraries, e.g. through "..\" segments.
            If Not IsInsideFolder(".minecraft\libraries\", SBD) Then
                Continue For
            End If
            ' Only missing jars are downloaded; the queue holds the URL followed by the target
            ' path, and an abort in the download window fails the whole extraction.
            If My.Computer.FileSystem.FileExists(SBD) = False Then
                Dim queue As New Queue(Of String)
                queue.Enqueue(url)
                queue.Enqueue(SBD)
                Dim Windows As New FrmDownLoad(queue, "libraries", Nothing, Nothing)
                Windows.Start()
                If Windows.IsAbort Then
                    Windows.Close()
                    Return False
                End If
                Windows.Close()
            End If

            ' The file downloaded above is unpacked; a jar that can't be unpacked fails the launch.
            Dim Zip As New ClsZip
            Try
                If Not Zip.Unzip(SBD, ".minecraft\Native\" & NativeFolder, ClsZip.Mode.Unzip) Then Return False
            Catch ex As Exception
                Return False
            End Try
            ' Exclude entries use forward slashes and are mapped to backslashes; one ending in a
            ' separator names a directory deleted with its contents, any other names a single
            ' file. Entries resolving outside the native folder are ignored, and delete errors are
            ' swallowed.
            For Each Str1 In [LIb].Native.exclude
                If Not IsInsideFolder(".minecraft\Native\" & NativeFolder, ".minecraft\Native\" & NativeFolder & Str1.Replace("/", "\")) Then
                    Continue For
                End If
                If Right(Str1.Replace("/", "\"), 1) = "\" Then
                    Try
                        If My.Computer.FileSystem.DirectoryExists(".minecraft\Native\" & NativeFolder & Str1.Replace("/", "\")) Then
                            My.Computer.FileSystem.DeleteDirectory(".minecraft\Native\" & NativeFolder & Str1.Replace("/", "\"), Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    Try
                        If My.Computer.FileSystem.FileExists(".minecraft\Native\" & NativeFolder & Str1.Replace("/", "\")) Then
                            My.Computer.FileSystem.DeleteFile(".minecraft\Native\" & NativeFolder & Str1.Replace("/", "\"))
                        End If
                    Catch ex As Exception

                    End Try
                End If

            Next
        Next
        Return True

    End Function

    ''' <summary>
    ''' Resolves both paths and compares a case-insensitive prefix; Root always ends in exactly one
    ''' backslash, so a sibling such as "librariesX" does not match "libraries". Any error while
    ''' resolving counts as outside.
    ''' </summary>
    Private Function IsInsideFolder(ByVal BaseDir As String, ByVal Target As String) As Boolean
        Try
            Dim Root As String = My.MappedFileSystem.FullPath(BaseDir).TrimEnd("\"c) & "\"
            Dim Full As String = My.MappedFileSystem.FullPath(Target)
            Return Full.StartsWith(Root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
End Namespace
