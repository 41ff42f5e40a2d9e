Namespace LanreTec
Module MCBNLogin
    ''' <summary>
    ''' Plain login: calls mbl.Login with False and an empty email, whereas FrmReg passes True and
    ''' an email to register.
    ''' </summary>
    Public Function Login(user As String, password As String) As BaseLogin.LoginRT
        Login = Nothing
        Return mbl.Login(user, password, False, "")
    End Function
End Module
End Namespace
