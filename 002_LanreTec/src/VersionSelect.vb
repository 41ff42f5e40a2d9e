Namespace LanreTec
''' <summary>
''' Dialog listing the same entries as Frmmain.ListBox1 so the user can pick one. The choice is kept
''' in SelectedIndex and SelectedVersion and can also be passed to a callback.
''' </summary>
Friend Class VersionSelect
    Friend FilePath, SelectedVersion As String, SelectedIndex As Long
    Private ButtonRun As _ButtonRun
    Public Sub New(FilePath As String, labeltxt As String, Optional ByVal ButtonRun As _ButtonRun = Nothing)
        InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Frmmain))
        Me.Icon = Frmmain.Icon
        Me.FilePath = FilePath
        ' labeltxt replaces %1 in the caption text, and each literal "\n" becomes a line break.
        Label1.Text = language.langUI(88).Replace("\n", vbNewLine).Replace("%1", labeltxt)
        Button1.Text = language.langUI(90)
        Button2.Text = language.langUI(92)
        Dim resc As Object
        For Each resc In Frmmain.ListBox1.Items
            Listbox1.Items.Add(resc)
        Next
        Me.ButtonRun = ButtonRun
    End Sub

    ''' <summary>
    ''' With nothing selected it shows a message and stays open. Otherwise it records the choice and
    ''' runs the callback before hiding. Hiding rather than closing keeps the fields readable
    ''' afterwards.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If Listbox1.SelectedIndex = -1 Then
                MsgBox(language.langMsg(54))
                Return
            End If
            SelectedIndex = Listbox1.SelectedIndex
            SelectedVersion = Listbox1.SelectedItem
            If ButtonRun IsNot Nothing Then ButtonRun.Invoke(Me)
            Me.Hide()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel hides without touching SelectedIndex or SelectedVersion, so they keep earlier values:
    ''' 0 and Nothing if nothing was ever chosen.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Hide()
    End Sub

    Friend Delegate Sub _ButtonRun(Frm As VersionSelect)

End Class
End Namespace
