' A form whose button hides it instead of closing it.
Namespace LanreTec
Public Class SkinmeSelect

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Hide()
    End Sub
End Class
End Namespace
