' Downloads a Java runtime installer and runs it without a window. InstallJava picks one of four
' sources, using the X64 pair when the Select matches PROCESSORState.X64 and the older generation
' when OldVersion is set. It queues that source with a fixed destination for FrmDownLoad and
' passes setupjava to the form as a callback. setupjava launches the installer and streams its log
' to the form's worker as progress text. On failure it clears Suc, which is what InstallJava
' returns after Start.
Option Compare Text
Imports System.IO
Namespace LanreTec
Friend Module BaseAuto
    Private Const X64Java7Url As String = "https://javadl.sun.com/webapps/download/AutoDL?BundleId=105369"
    Private Const X86Java7Url As String = "https://javadl.sun.com/webapps/download/AutoDL?BundleId=105367"
    Private Const X64Java8Url As String = "https://javadl.sun.com/webapps/download/AutoDL?BundleId=116030"
    Private Const X86Java8Url As String = "https://javadl.sun.com/webapps/download/AutoDL?BundleId=116028"
    Friend Function InstallJava(Optional ByVal OldVersion As Boolean = False) As Boolean
        Dim q As New Queue(Of String)
        Select Case X
            Case PROCESSORState.X64
                If OldVersion Then
                    q.Enqueue(X64Java7Url)
                Else
                    q.Enqueue(X64Java8Url)
                End If
            Case Else
                If OldVersion Then
                    q.Enqueue(X86Java7Url)
                Else
                    q.Enqueue(X86Java8Url)
                End If
        End Select
        ' Both Java generations are saved under this one file name, which is the path setupjava
        ' runs. The queue holds the source followed by this destination.
        q.Enqueue(".minecraft\temp\java7setup.exe")
        Dim f2 As New FrmDownLoad(q, "java", Nothing, AddressOf setupjava)
        f2.Start()
        Return f2.Suc
    End Function
    Friend Sub setupjava(ByVal Down As FrmDownLoad)
        Down.BackgroundWorker1.ReportProgress("-1", language.langUI(24).Replace("%1", "jre7update80"))
        Dim p As New Process, fl As FileStream = Nothing
        If My.Computer.FileSystem.FileExists(".minecraft\temp\1.log") = True _
            Then My.Computer.FileSystem.DeleteFile(".minecraft\temp\1.log")

        With p.StartInfo
            ' The arguments pass the log path that the loop below tails, and the runas verb asks
            ' for the installer to run elevated.
            .Arguments = "/s /l " & My.MappedFileSystem.MapPath(".minecraft\temp\1.log")
            .CreateNoWindow = True
            .FileName = My.MappedFileSystem.MapPath(".minecraft\temp\java7setup.exe")
            .Verb = "runas"
        End With
        Try
            ' The log is opened before the installer starts. OpenOrCreate makes sure the file
            ' exists, and ReadWrite sharing lets the installer keep writing it while it is read.
            fl = New FileStream(".minecraft\temp\1.log", _
                                FileMode.OpenOrCreate, FileAccess.Read, FileShare.ReadWrite)
            p.Start()
            Do Until p.HasExited
                ' Reads whatever was appended since the last pass: with Length 120 and Position
                ' 100 the buffer spans 0 To 19, which is 20 bytes, decoded and reported with
                ' progress -1.
                If fl.Length > fl.Position Then
                    Dim bin() As Byte
                    ReDim bin(CInt(fl.Length - fl.Position - 1L))
                    fl.Read(bin, 0, bin.Length)
                    Down.BackgroundWorker1.ReportProgress(-1, COO.GetString(bin))
                Else
                    Threading.Thread.Sleep(1)
                End If
            Loop
            fl.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            If fl IsNot Nothing Then fl.Close()
            ' Progress -2 carries the error text to the form, and the Suc = False set next is what
            ' InstallJava returns.
            Down.BackgroundWorker1.ReportProgress(-2, ex.Message)
            Down.Suc = False
        End Try
    End Sub
End Module
End Namespace
