Option Compare Text
Namespace LanreTec
''' <summary>
''' Sign-in through the yggdrasil authentication service.
''' </summary>
Module yggdrasil
    Enum yggdrasil_Type
        Normal
        twitch_Onley
    End Enum

    Public Function Login(ByVal user As String, ByVal password As String, ByVal type As yggdrasil_Type, ByVal clientToken As String, ByVal language As String) As BaseLogin.LoginRT
        ' Filled by the sign-in job (issue 6).
        Throw New NotImplementedException
    End Function
End Module
End Namespace
