Namespace LanreTec
Partial Public Class LoginSelect
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Without a selection, langMsg(36) is shown and the form stays open. Hiding keeps the form
        ' and its ComboBox selection available.
        If ComboBox1.SelectedIndex = -1 Then MsgBox(language.langMsg(36)) : Exit Sub
        Me.Hide()
    End Sub
End Class
End Namespace
