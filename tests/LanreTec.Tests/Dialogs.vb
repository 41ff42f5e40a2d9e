Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the dialogs a job opens on the test's thread, in the order they appear: a message box
''' gets the button named by its answer ("" the first), LoginSelect the character of that index,
''' FrmOptiFine and VersionSelect the version of that name,
''' FrmReg that e-mail address, an input box that text, Diagnosis is closed. Returns the message texts and form names seen.
''' </summary>
Friend Module Dialogs
    Friend Function Answering(Work As Action, ParamArray Answers() As String) As List(Of String)
        Dim Seen As New List(Of String), Done As Boolean = False, Handled As New HashSet(Of Form)
        Dim Watch As New Threading.Thread(
            Sub()
                While Not Done
                    Dim Open As Form() = {}
                    Try
                        Open = Application.OpenForms.Cast(Of Form).ToArray
                    Catch ex As InvalidOperationException
                    End Try
                    For Each F As Form In Open
                        If Handled.Contains(F) OrElse Not F.Visible OrElse Not F.Modal OrElse Not F.IsHandleCreated Then Continue For
                        Dim Name As String = F.GetType.Name
                        If Not {"MessageBoxForm", "Diagnosis", "LoginSelect", "FrmReg", "Form", "FrmOptiFine", "VersionSelect"}.Contains(Name) Then Continue For
                        Handled.Add(F)
                        Dim Answer As String = If(Seen.Count < Answers.Length, Answers(Seen.Count), "")
                        Dim Text As String = If(Name = "MessageBoxForm", F.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F), Name)
                        SyncLock Seen
                            Seen.Add(Text)
                        End SyncLock
                        F.BeginInvoke(Sub() Act(F, Name, Answer))
                    Next
                    Threading.Thread.Sleep(100)
                End While
            End Sub)
        Watch.Start()
        Try
            Work()
        Finally
            Done = True
            Watch.Join()
        End Try
        Return Seen
    End Function

    Private Function Control(F As Form, Name As String) As Control
        Return F.GetType.GetProperty(Name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
    End Function

    Private Sub Act(F As Form, Name As String, Answer As String)
        Select Case Name
            Case "MessageBoxForm"
                Dim Buttons As Button() = F.GetType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F)
                Dim Pick As Button = Buttons.FirstOrDefault(Function(B) B IsNot Nothing AndAlso B.Text = Answer)
                If Pick Is Nothing Then Pick = Buttons.First(Function(B) B IsNot Nothing)
                Pick.PerformClick()
            Case "LoginSelect"
                CType(Control(F, "ComboBox1"), ComboBox).SelectedIndex = Val(Answer)
                CType(Control(F, "Button1"), Button).PerformClick()
            Case "FrmOptiFine", "VersionSelect"
                ' A version list: the version named by the answer, then Install.
                Dim List As ListBox = Control(F, "Listbox1")
                List.SelectedIndex = List.Items.IndexOf(Answer)
                CType(Control(F, "Button1"), Button).PerformClick()
            Case "FrmReg"
                Control(F, "TextBox3").Text = Answer
                CType(Control(F, "Button1"), Button).PerformClick()
            Case "Form"
                ' An input box: its text box gets the answer, then OK.
                F.Controls.OfType(Of TextBox).First.Text = Answer
                F.Controls.OfType(Of Button).First(Function(B) B.Text = "OK").PerformClick()
            Case Else
                F.Close()
        End Select
    End Sub
End Module
