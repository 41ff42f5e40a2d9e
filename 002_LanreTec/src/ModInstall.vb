' Installs a mod in two steps. The first step downloads the file into a freshly emptied temp mods
' folder and opens VersionSelect with it. VersionSelect then calls back the second overload, which
' moves the file into the chosen version's mods folder.
Option Compare Text

Namespace LanreTec
Module ModInstall
    ''' <summary>
    ''' 安装Mod
    ''' </summary>
    ''' <param name="url">下载链接</param>
    Friend Sub InstallMod(ByVal url As String)
        Try
            Dim down As FrmDownLoad
            Dim listInfo As New Queue(Of String)
            listInfo.Enqueue(url)
            ' The local file is named after the last part of the URL, found by GetFileNameByUrl.
            listInfo.Enqueue(".\.minecraft\temp\mods\" & GetFileNameByUrl(url))
            ' The temp folder is cleared so that no leftover from an earlier install is picked up.
            If My.Computer.FileSystem.DirectoryExists(".\.minecraft\temp\mods\") Then
                My.Computer.FileSystem.DeleteDirectory(".\.minecraft\temp\mods\", FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            My.Computer.FileSystem.CreateDirectory(".\.minecraft\temp\mods\")
            down = New FrmDownLoad(listInfo, GetFileNameByUrl(url), Nothing, Nothing)
            down.Start()
            If down.Suc Then
                ' AddressOf resolves to the overload taking a VersionSelect, which moves the file
                ' once a version is chosen.
                Dim Frm As New VersionSelect(down.FileName, "mod", AddressOf InstallMod)
                Try
                    ' If showing the dialog modally throws, the form is shown without blocking
                    ' instead.
                    Frm.ShowDialog()
                Catch ex As Exception
                    Frm.Show()
                End Try
                Frm.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 移动Mod文件
    ''' </summary>
    Friend Sub InstallMod(ByVal Frm As VersionSelect)
        Try
            With Frm
                If Not My.Computer.FileSystem.DirectoryExists(".minecraft\versions\" & .SelectedVersion & "\mods\") Then
                    My.Computer.FileSystem.CreateDirectory(".minecraft\versions\" & .SelectedVersion & "\mods\")
                End If
                ' Overwrite is True, so a mod file of the same name in that version is replaced.
                My.Computer.FileSystem.MoveFile(Frm.FilePath, ".minecraft\versions\" & .SelectedVersion & "\mods\" & My.Computer.FileSystem.GetFileInfo(Frm.FilePath).Name, True)
            End With

            MsgBox("安装成功！")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


End Module
End Namespace
