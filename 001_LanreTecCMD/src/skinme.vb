Imports System.Net


Module skinme
    ''' <summary>
    ''' Name and Pwd are kept so that a later per-role request can be made. List holds role names
    ''' and char the matching role values, index for index.
    ''' </summary>
    Public Structure UserList
        Dim Name As String
        Dim Pwd As String
        Dim List() As String
        Dim [char]() As String
        Dim IsErr As Boolean
    End Structure
    ''' <summary>
    ''' The login reply is "status:data". Status 0 shows the message and terminates. Status 1 holds
    ''' one "char,name" pair. Status 2 holds pairs separated by ';'. Any other status returns the
    ''' structure with both arrays unset.
    ''' </summary>
    Public Function GetUserListFromSkinme(ByVal user As String, ByVal password As String) As UserList
        Dim UL As UserList
        UL.IsErr = False
        UL.Name = user
        UL.Pwd = password
        Dim SplitData() As String
        Dim UserInfo As String
        Dim res() As String
        UserInfo = getUserDataFromSkinme(user, password)
        SplitData = UserInfo.Split(Chr(58))
        ReDim res(0)
        Select Case SplitData(0)
            Case "0"
                MsgBox("登陆错误！" + vbNewLine + SplitData(1))
                End
            Case "1"
                ReDim UL.List(0)
                ReDim UL.[char](0)
                UL.[char](0) = SplitData(1).Split(Chr(44))(0)
                UL.List(0) = SplitData(1).Split(Chr(44))(1)
            Case "2"
                Dim A() As String
                Dim B() As String
                ' For example, "a,x;b,y" yields char {"a","b"} and List {"x","y"}.
                A = SplitData(1).Split(Chr(59))
                ReDim UL.List(UBound(A))
                ReDim UL.[char](UBound(A))
                For i = 0 To UBound(A)
                    B = A(i).Split(Chr(44))
                    UL.List(i) = B(1)
                    UL.[char](i) = B(0)
                Next
        End Select
        GetUserListFromSkinme = UL
    End Function
    ''' <summary>
    ''' The value "none" marks that no role was chosen, so the char parameter is left out of the
    ''' query. All values are URL-escaped. Any failure ends the program, so callers never receive an
    ''' error value.
    ''' </summary>
    Public Function getUserDataFromSkinme(ByVal user As String, ByVal pwd As String, Optional ByVal c As String = "none") As String
        Dim wc As New WebClient()
        Try
            If c = "none" Then
                Return wc.DownloadString("https://www.skinme.cc/api/login.php?user=" + Uri.EscapeDataString(user) + "&hash=" + Uri.EscapeDataString(pwd))
            Else
                Return wc.DownloadString("https://www.skinme.cc/api/login.php?user=" + Uri.EscapeDataString(user) + "&hash=" + Uri.EscapeDataString(pwd) + "&char=" + Uri.EscapeDataString(c))
            End If
        Catch ex As Exception
            MsgBox("登陆失败！请检查网络！")
            End
        End Try
    End Function
End Module
