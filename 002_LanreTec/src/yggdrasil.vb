Option Compare Text
Imports System.Net
Namespace LanreTec
''' <summary>
''' Sign-in through the yggdrasil authentication service.
''' </summary>
Module yggdrasil
    Enum yggdrasil_Type
        Normal
        twitch_Onley
    End Enum

    Private Const AuthUrl As String = "https://authserver.mojang.com/authenticate"

    ''' <summary>
    ''' Signs in with the account's e-mail or name and password. On success UN, UID, SID and the
    ''' OutInfo lines ("token:value") for the game's arguments are filled; twitch_Onley also needs
    ''' the account's twitch token and offers the help thread without one.
    ''' </summary>
    Public Function Login(ByVal user As String, ByVal password As String, ByVal type As yggdrasil_Type, ByVal clientToken As String, ByVal language As String) As BaseLogin.LoginRT
        Dim RT As New BaseLogin.LoginRT
        If clientToken = "" Then clientToken = Guid.NewGuid.ToString("N")
        Dim Request As New JSON
        ' The template fixes the keys and their order. The three empty strings are then replaced
        ' through GetValue, so the user's text is never pasted into the template itself.
        Request.JSONStr = "{""agent"": {""name"": ""Minecraft"", ""version"": 1}, ""username"": """", ""password"": """", ""clientToken"": """", ""requestUser"": true}"
        Request.JSONAry.GetValue("username").Strings = user
        Request.JSONAry.GetValue("password").Strings = password
        Request.JSONAry.GetValue("clientToken").Strings = clientToken
        Dim Answer As New JSON
        Try
            Dim Req As HttpWebRequest = WebRequest.Create(AuthUrl)
            Req.Method = "POST"
            Req.ContentType = "application/json"
            Req.Timeout = BaseMain.TimeOut
            Dim Body() As Byte = Text.Encoding.UTF8.GetBytes(Request.JSONAry.ToString)
            Req.GetRequestStream.Write(Body, 0, Body.Length)
            Using Res = Req.GetResponse, R As New IO.StreamReader(Res.GetResponseStream)
                Answer.JSONStr = R.ReadToEnd
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            ' The service answers a refused sign-in with an error object.
            Try
                Using R As New IO.StreamReader(ex.Response.GetResponseStream)
                    Answer.JSONStr = R.ReadToEnd
                End Using
                RT.ErrInfo = langNet(1) & Answer.JSONAry.GetValue("errorMessage").Strings
            Catch ex2 As Exception
                RT.ErrInfo = langNet(1) & ex.Message
            End Try
            Return RT
        Catch ex As Exception
            RT.ErrInfo = langNet(1) & ex.Message
            Return RT
        End Try
        ' A successful answer without selectedProfile, meaning the account has no game profile, is
        ' caught below as KeyNotFoundException and reported with langMsg(21).
        Dim Profile As JSON.JSONObject, Token As String = Answer.JSONAry.GetValue("accessToken").Strings
        Try
            Profile = Answer.JSONAry.GetValue("selectedProfile").Objects
            RT.UN = Profile.GetValue("name").Strings
            RT.UID = Profile.GetValue("id").Strings
        Catch ex As KeyNotFoundException
            RT.ErrInfo = langMsg(21).Replace("\n", vbCrLf)
            Return RT
        End Try
        ' The account's properties, as the game's ${user_properties} takes them: {"name":["value"]}.
        Dim Properties As New List(Of String), Twitch As String = ""
        Try
            ' A missing user or properties key leaves the list empty, and ${user_properties}
            ' becomes "{}". For example, name twitch_access_token with value abc adds
            ' "twitch_access_token":["abc"].
            For Each P As JSON.JSONValue In Answer.JSONAry.GetValue("user").Objects.GetValue("properties").Arrays.Values
                Properties.Add("""" & P.Objects.GetValue("name").Strings & """:[""" & P.Objects.GetValue("value").Strings & """]")
                If P.Objects.GetValue("name").Strings = "twitch_access_token" Then Twitch = P.Objects.GetValue("value").Strings
            Next
        Catch ex As KeyNotFoundException
        End Try
        ' Without a twitch token this returns with Suc unset and an empty ErrInfo, after asking
        ' whether to open BBS_Url.
        If type = yggdrasil_Type.twitch_Onley AndAlso Twitch = "" Then
            If MsgBox(langNet(12).Replace("\n", vbCrLf), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Process.Start(BaseMain.BBS_Url)
            RT.ErrInfo = ""
            Return RT
        End If
        ' For example, token abc and UID 123 give "token:abc:123".
        RT.SID = "token:" & Token & ":" & RT.UID
        RT.Client_identifier = Answer.JSONAry.GetValue("clientToken").Strings
        ' The four lines are joined by LF, each as placeholder:value, with the value starting
        ' after the first ':' of the placeholder's closing "}:".
        RT.OutInfo = "${auth_access_token}:" & Token & vbLf & "${auth_uuid}:" & RT.UID & vbLf & "${user_properties}:{" & String.Join(",", Properties) & "}" & vbLf & "${user_type}:mojang"
        RT.Suc = True
        Return RT
    End Function
End Module
End Namespace
