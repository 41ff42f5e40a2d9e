' Extracts an archive into a folder with an external extractor named in RarPath, or with the
' Windows shell when RarPath is empty, returning True or False.
Namespace LanreTec
Module Unzip
    Public Function UnzipBywin(ByVal Sources As String, ByVal FileNameFolder As String) 'ZIP解压
        Dim objShell
        Try
            ' Errors, such as an already existing folder, are ignored.
            MkDir(FileNameFolder)
        Catch ex As Exception
        End Try
        Try
            objShell = CreateObject("Shell.Application", "")
            ' Any failure, including a path the shell cannot open, returns False.
            objShell.Namespace(mypath & FileNameFolder).CopyHere(objShell.Namespace(mypath + Sources).items())
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function UnzipByRar(ByVal Sources As String, ByVal FileNameFolder As String)
        Try
            MkDir(FileNameFolder)
        Catch ex As Exception

        End Try
        If RarPath = "" Then Return UnzipBywin(Sources, FileNameFolder)
        Using p As New Process()
            With p.StartInfo
                ' Takes the text between the first two quotes, so "C:\rar.exe" "%1" gives
                ' C:\rar.exe.
                .FileName = (RarPath.Split(Chr(34)))(1)
                .Arguments = ("x -y " + Chr(34) + mypath + Sources + Chr(34) + " " + Chr(34) + mypath + FileNameFolder + Chr(34))
                .WindowStyle = ProcessWindowStyle.Normal
            End With
            p.Start()
            ' Waits until the extraction ends; an exit code other than 0 is a failure.
            p.WaitForExit()

            Return p.ExitCode = 0
        End Using


    End Function
End Module
End Namespace
