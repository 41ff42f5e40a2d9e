Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The download centre against the stand-in server: the version list, a version's download, the
''' launch that fetches its libraries and assets, and the crash report of a failed start.
''' </summary>
Public Class DownloadTests
    Private Shared Sub Invoke(Name As String, ParamArray Args() As Object)
        GetType(Frmmain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(StartTests.Main, Args)
    End Sub

    <Fact>
    Public Sub ListsDownloadsAndLaunchesAVersion()
        Dim Game = StartTests.NewGameFolder()
        language.lang = "zh-CN" : language.lang_init()
        BaseMain.Init() : BaseDownload.Init()
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        Dim F = StartTests.Main()
        ' The Download tab's list: Refresh_List, then DownLoadTimer hands the text to DownStrOK.
        Invoke("Refresh_List")
        For i = 1 To 100
            If BaseMain.DownLoadState(1).Name = "Enabled" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Invoke("DownStrOK", BaseMain.DownLoadState(1).Tag)
        Assert.Equal({language.langUI(14) & ":1.8", language.langUI(11) & ":15w14a"}, F.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).OrderBy(Function(T) T.Length).ToArray)
        Assert.Equal({"1.8", "1.7.10"}, F.TreeView1.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(N) N.Text).ToArray)
        Assert.Equal("a1.0.4", F.TreeView1.Nodes(4).Nodes(0).Text)
        Invoke("TreeView1_AfterSelect", F.TreeView1, New TreeViewEventArgs(F.TreeView1.Nodes(1).Nodes(0)))
        Assert.True(F.Button2.Enabled)
        Assert.Equal("http://s3.amazonaws.com/Minecraft.Download/versions/1.8/1.8.json", F.TreeView1.Tag)

        ' Download it; the main list then holds it.
        F.Button2_Click(Nothing, Nothing)
        Assert.True(File.Exists(Path.Combine(Game, ".minecraft", "versions", "1.8", "1.8.jar")))
        Assert.Contains("1.8", F.ListBox1.Items.Cast(Of String))
        ' Menu M7 fetches its json again; the jar is kept when the user says No.
        F.ListBox1.SelectedIndex = F.ListBox1.Items.IndexOf("1.8")
        Dim Updated = StartTests.RunHandler("M7_Click", "No", "")
        Assert.Equal({language.langMsg(19), language.langMsg(44)}, Updated)
        ' On a version the server lacks, M7 fails and leaves its json as it was.
        Directory.CreateDirectory(".minecraft/versions/9.9")
        Dim Json As String = File.ReadAllText(".minecraft/versions/1.8/1.8.json").Replace("""id"": ""1.8""", """id"": ""9.9""")
        File.WriteAllText(".minecraft/versions/9.9/9.9.json", Json)
        F.Scan_MC()
        F.ListBox1.SelectedIndex = F.ListBox1.Items.IndexOf("9.9")
        Updated = StartTests.RunHandler("M7_Click", "No", "")
        Assert.Equal(language.langMsg(61).Replace("\n", vbCrLf), Updated.Last)
        Assert.Equal(Json, File.ReadAllText(".minecraft/versions/9.9/9.9.json"))
        F.ListBox1.SelectedIndex = F.ListBox1.Items.IndexOf("1.8")

        ' Launch it offline with a broken main class, through the Java stand-in registered as Java:
        ' libraries, natives and the asset index are fetched, the start fails, and the crash
        ' report goes to the server, whose advice is shown.
        StartTests.BreakMainClass("1.8", "net.minecraft.client.main.Main")
        Dim Seen = StartTests.Launch("1.8", "Steve", "", 0, "1024", "Yes")
        Assert.Equal({language.langMsg(41).Replace("\n", vbNewLine), "The version's jar lacks its main class: download the version again."}, Seen)
        ' The diagnosis window closes after the reply.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(W) TypeOf W Is Diagnosis AndAlso W.Visible)
        Assert.True(File.Exists(".minecraft/libraries/com/example/demo/1.0/demo-1.0.jar"))
        Assert.True(File.Exists(".minecraft/assets/indexes/1.8.json"))
        Dim Natives = Directory.GetDirectories(".minecraft/Native").Single
        Assert.True(File.Exists(Path.Combine(Natives, "lwjgl.dll")))
        Assert.Contains("-Djava.library.path=.\Native\" & Path.GetFileName(Natives) & "\ -cp", File.ReadAllText(".minecraft/java-standin.log"))

        ' A broken library jar of 1.8 (its json gives the size) is deleted and downloaded again.
        Dim Demo As String = ".minecraft/libraries/com/example/demo/1.0/demo-1.0.jar", Good As Byte() = File.ReadAllBytes(Demo)
        File.WriteAllText(Demo, "broken")
        Assert.Empty(Dialogs.Answering(Sub() Assert.True(DownLoadlibraries.Downlibraries(F.ListBox1.SelectedIndex, False, "1.8"))))
        Assert.Equal(Good, File.ReadAllBytes(Demo))

        ' An older library after a newer one is held to no size: its whole file is kept.
        Dim Old As String = ".minecraft/libraries/com/example/old/1.0/old-1.0.jar"
        Directory.CreateDirectory(Path.GetDirectoryName(Old))
        Using Z = Compression.ZipFile.Open(Old, Compression.ZipArchiveMode.Create)
            Z.CreateEntry("com/example/Old.class").Open().Dispose()
        End Using
        Dim Mixed As String = "{""id"": ""1.8"", ""libraries"": [{""name"": ""com.example:demo:1.0"", ""downloads"": {""artifact"": {""path"": ""com/example/demo/1.0/demo-1.0.jar"", ""sha1"": ""-"", ""size"": " & Good.Length & ", ""url"": ""https://libraries.minecraft.net/com/example/demo/1.0/demo-1.0.jar""}}}, {""name"": ""com.example:old:1.0""}]}"
        Assert.True(DownLoadlibraries.Downlibraries(BaseJSON.json_analyse(Mixed, "", False, True), CheckOnly:=True))
        Assert.True(File.Exists(Old))

        ' Menu M2 fetches the index again (langMsg(49) answered Yes) and its objects, here from the
        ' BMCLAPI mirror.
        BaseDownload.BMCL()
        Seen = StartTests.RunHandler("获取资源文件ToolStripMenuItem_Click", "Yes")
        BaseDownload.Init()
        Assert.Equal({language.langMsg(49)}, Seen)
        Assert.Equal(3, Directory.GetFiles(".minecraft/assets/objects", "*", SearchOption.AllDirectories).Length)
    End Sub
End Class
