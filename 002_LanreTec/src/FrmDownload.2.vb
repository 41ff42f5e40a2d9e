Namespace LanreTec
Public Class FrmDownload
    Public is_hide As Boolean
    Public need_stop As Boolean
    Public Delegate Sub ActiveFrm() '窗体激活
    Public AtF As New ActiveFrm(AddressOf ActFrm)
    ''' <summary>
    ''' Closing only hides the form so the same instance can be shown again; on Windows shutdown End
    ''' quits instead, since cancelling would block logoff.
    ''' </summary>
    Private Sub FrmDownload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing
        If (e.CloseReason() = CloseReason.WindowsShutDown) Then
            End
        End If
        is_hide = True
        Hide()
        e.Cancel = True
    End Sub

    Private Sub FrmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        is_hide = False
        need_stop = False
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        is_hide = True
        Hide()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        need_stop = True
        Button1.Enabled = False
        PrintText(lang48)
    End Sub
    Public Sub PrintText(ByVal txt As String)
        ' Selecting the added index scrolls to the newest line; DoEvents lets the list repaint
        ' during long work on the UI thread.
        ListBox1.SelectedIndex = ListBox1.Items.Add(txt)
        My.Application.DoEvents()
    End Sub
    Public Sub ActFrm()
        Try
            Me.Activate()
        Catch
        End Try
    End Sub
End Class
End Namespace
