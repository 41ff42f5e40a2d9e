Option Compare Text

Namespace LanreTec
Partial Friend Class FrmReg
    Inherits System.Windows.Forms.Form '窗体继承
    ''' <summary>
    ''' Carries the outcome back to the caller. A successful registration replaces it, and
    ''' cancelling sets its ErrInfo.
    ''' </summary>
    Friend RT As BaseLogin.LoginRT
    ''' <summary>
    ''' Prefills the name and password boxes so the user does not retype them. The caller reads the
    ''' result from the RT field once the form hides.
    ''' </summary>
    Sub New(ByRef RT As BaseLogin.LoginRT, Name As String, Pwd As String) '注册的时候可以填入之前写的用户名和密码
        InitializeComponent()
        Me.RT = RT
        TextBox1.Text = Name
        TextBox2.Text = Pwd
    End Sub

    Private Sub FrmReg_Load(sender As Object, e As EventArgs) Handles Me.Load '加载数据
        Label2.Text = mbl.lang1
        Label1.Text = mbl.lang2
        Label3.Text = mbl.lang3
    End Sub

    ''' <summary>
    ''' Checks stop at the first failure. Name, password and email must be non-empty, and the name
    ''' may not contain ":" or a space. The email must contain "@" and "." and no ":". Only after
    ''' all checks pass does mbl.Login run, with True and the email, to register.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Then MsgBox("禁止无名氏注册") : Exit Sub
        If TextBox2.Text = "" Then MsgBox("禁止暴露狂注册") : Exit Sub
        If TextBox3.Text = "" Then MsgBox("禁止火星人注册") : Exit Sub
        If InStr(TextBox1.Text, ":") > 0 Then MsgBox("派出所不允许这样的名字！") : Exit Sub
        If InStr(TextBox1.Text, " ") > 0 Then MsgBox("派出所不允许这样的名字！") : Exit Sub
        If InStr(TextBox3.Text, "@") < 1 Then MsgBox("禁止天顶星人注册") : Exit Sub
        If InStr(TextBox3.Text, ".") < 1 Then MsgBox("禁止遗忘者注册") : Exit Sub
        If InStr(TextBox3.Text, ":") > 0 Then MsgBox("根据外星人出入境法案，不允许入境") : Exit Sub '简单过滤
        Dim t As BaseLogin.LoginRT = mbl.Login(TextBox1.Text, TextBox2.Text, True, TextBox3.Text) '注册
        If t.Suc Then
            RT = t
            ' The form is hidden, not closed, so the RT field can still be read.
            Me.Hide()
        Else
            MsgBox(t.ErrInfo) '出错提示
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The other fields of RT stay as they were passed in; only ErrInfo is set.
        RT.ErrInfo = "用户取消了注册"
        Me.Hide() '隐藏
    End Sub
End Class
End Namespace
