Namespace LanreTec
Module BaseDownload

    ''' <summary>
    ''' Off_* hold the official base URLs and BMCL_* their mirror equivalents; Init and BMCL choose
    ''' between them by assigning the five Friend fields below.
    ''' </summary>
    Private Const Off_N As String = "https://launchermeta.mojang.com/mc/game/"
    Private Const Off_V As String = "http://s3.amazonaws.com/Minecraft.Download/versions/"
    Private Const Off_I As String = "http://s3.amazonaws.com/Minecraft.Download/indexes/"
    Private Const OFF_R As String = "http://resources.download.minecraft.net/"
    Private Const OFF_L As String = "https://libraries.minecraft.net/"
    Private Const BMCL_V As String = "http://s3.amazonaws.com/Minecraft.Download/versions/"
    Private Const BMCL_I As String = "http://bmclapi2.bangbang93.com/indexes/"
    Private Const BMCL_R As String = "http://bmclapi2.bangbang93.com/assets/"
    Private Const BMCL_L As String = "https://bmclapi2.bangbang93.com/libraries/"
    Friend Const BMCL_F As String = "https://bmclapi2.bangbang93.com/maven/"

    ''' <summary>
    ''' These fields stay Nothing until Init or BMCL runs, and either call overwrites all five.
    ''' </summary>
    Friend NewOfficalUrl As String
    Friend VersionUrl As String
    Friend indexesUrl As String
    Friend resourcesUrl As String
    Friend Url_Lib As String
    ''' <summary>
    ''' 初始化下载链接
    ''' </summary>
    Friend Sub Init()
        VersionUrl = Off_V
        indexesUrl = Off_I
        resourcesUrl = OFF_R
        Url_Lib = OFF_L
        NewOfficalUrl = Off_N
    End Sub
    ''' <summary>
    ''' 设置为BMCL源
    ''' </summary>
    Friend Sub BMCL()
        ' With the mirror selected, the version files and game manifest still use official hosts;
        ' only indexes, assets and libraries switch.
        VersionUrl = Off_V
        indexesUrl = BMCL_I
        resourcesUrl = BMCL_R
        Url_Lib = BMCL_L
        NewOfficalUrl = Off_N
    End Sub


    ''' <summary>
    ''' Swaps each mirror prefix for its official one by plain text replacement; a URL matching none
    ''' returns unchanged, e.g. BMCL_R &amp; "ab/abcd" becomes OFF_R &amp; "ab/abcd".
    ''' </summary>
    Friend Function GetOfficalUrl(ByVal BMCLUrl As String) As String
        Return BMCLUrl.Replace(BMCL_I, Off_I).Replace(BMCL_V, Off_V).Replace(BMCL_R, OFF_R).Replace(BMCL_L, OFF_L)
    End Function
    ''' <summary>
    ''' Same replacement in the other direction, so the two functions round-trip for indexes, assets
    ''' and libraries.
    ''' </summary>
    Friend Function GetBMCLAPIUrl(ByVal OfficalUrl As String) As String
        Return OfficalUrl.Replace(Off_I, BMCL_I).Replace(Off_V, Off_V).Replace(OFF_R, BMCL_R).Replace(OFF_L, BMCL_L)
    End Function

    ''' <summary>
    ''' 根据URL获取文件名
    ''' </summary>
    Friend Function GetFileNameByUrl(ByVal Url As String) As String

        ' Takes the text after the last "/", so a URL ending in a slash yields an empty name.
        GetFileNameByUrl = Url.Split("/")(Url.Split("/").Length - 1)

        Dim m As Text.RegularExpressions.MatchCollection
        ' Each two-hex-digit percent escape is deleted rather than decoded, e.g. "my%20mod.jar"
        ' becomes "mymod.jar".
        Dim r As New Text.RegularExpressions.Regex("%[a-f0-9A-F][a-f0-9A-F]")
        m = r.Matches(GetFileNameByUrl)
        For Each mymatch As Text.RegularExpressions.Match In m
            GetFileNameByUrl = GetFileNameByUrl.Replace(mymatch.Value, "")
        Next
        Return GetFileNameByUrl
    End Function

End Module
End Namespace
