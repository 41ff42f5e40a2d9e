Namespace LanreTec
Module LegacyAuthenticationService
    Public Function Login(ByVal user As String, ByVal password As String) As BaseLogin.LoginRT
        Dim rt As New BaseLogin.LoginRT
        ' Suc starts False, so the early return below reports failure.
        rt.Suc = False

        'Request
        Dim url As String = "https://login.minecraft.net"
        ' Credentials are URL-escaped, with Nothing sent as empty, and posted as a form body.
        Dim res = BaseLogin.http_post(url, BaseMain.CO.GetBytes("user=" & Uri.EscapeDataString(If(user, "")) & "&password=" & Uri.EscapeDataString(If(password, "")) & "&version=14"), BaseLogin.Post_Type.Gzip)

        'Analyze
        Dim line() = res.Split(":")

        ' A valid reply splits on ":" into exactly five fields; otherwise the raw reply is
        ' appended to ErrInfo.
        If line.Length <> 5 Then
            rt.ErrInfo = language.langNet(1) & vbCrLf & res
            Return rt
        End If

        rt.Suc = True
        ' Fields 2 to 4 fill UN, SID and UID; fields 0 and 1 are unused.
        rt.UN = line(2)
        rt.SID = line(3)
        rt.UID = line(4)

        Return rt
    End Function
End Module
End Namespace
