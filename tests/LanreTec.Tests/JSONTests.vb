''' <summary>
''' Checks the JSON class both ways. The Version text holds nested objects, an array with rules, a
''' number, null, a boolean and a string with escapes. It is parsed and then queried through
''' JSONAry: a key matched without case by CompareMethod.Text, an array element found by a field's
''' value, and KeyNotFoundException for a missing key. Its Q tree is then written out and parsed
''' again, giving the same text and the same unescaped string. RejectsBrokenText feeds four
''' malformed texts, each of which must make setting JSONStr throw.
''' </summary>
Public Class JSONTests
    Const Version As String = "{""id"": ""1.8"", ""time"": ""2014-09-02"", ""minimumLauncherVersion"": 14, ""libraries"": [" &
        "{""name"": ""org.lwjgl:lwjgl-platform:2.9.1"", ""natives"": {""linux"": ""natives-linux"", ""windows"": ""natives-windows""}, ""extract"": {""exclude"": [""META-INF/""]}, " &
        """rules"": [{""action"": ""allow""}, {""action"": ""disallow"", ""os"": {""name"": ""osx""}}]}], ""downloads"": {""client"": {""sha1"": ""ab"", ""size"": 12, ""url"": ""http://x/c.jar""}}, ""jar"": null, ""legacy"": false, ""text"": ""a\""b\\c\nd\u00e9""}"

    <Fact>
    Public Sub ParsesAndWritesBackTheSameTree()
        Dim J As New JSON
        J.JSONStr = Version
        Assert.Equal("1.8", J.JSONAry.GetValue("ID", CompareMethod.Text).Strings)
        Dim Libs = J.JSONAry.GetValue("libraries").Arrays
        Assert.Equal(JSON.JSONTYPE.Array, J.JSONAry.GetValue("libraries").Type)
        Assert.Equal("natives-linux", Libs.Values(0).Objects.GetValue("natives").Objects.GetValue("linux").Strings)
        Assert.Equal(JSON.JSONTYPE.Number, J.JSONAry.GetValue("minimumLauncherVersion").Type)
        Assert.Equal(JSON.JSONTYPE.Null, J.JSONAry.GetValue("jar").Type)
        Assert.Equal("a""b\c" & vbLf & "dé", J.JSONAry.GetValue("text").Strings)
        Assert.Same(Libs.Values(0).Objects, Libs.GetObject("name", "org.lwjgl:lwjgl-platform:2.9.1"))
        Assert.Throws(Of KeyNotFoundException)(Function() J.JSONAry.GetValue("missing"))
        Dim Again As New JSON
        Again.JSONStr = J.Q.ToString
        Assert.Equal(J.Q.ToString, Again.Q.ToString)
        Assert.Equal("a""b\c" & vbLf & "dé", Again.JSONAry.GetValue("text").Strings)
    End Sub

    <Theory>
    <InlineData("{""a"": 1")>
    <InlineData("{""a"" 1}")>
    <InlineData("[1 2]")>
    <InlineData("{""a"": tru}")>
    Public Sub RejectsBrokenText(Text As String)
        Dim J As New JSON
        Assert.ThrowsAny(Of Exception)(Sub() J.JSONStr = Text)
    End Sub
End Class
