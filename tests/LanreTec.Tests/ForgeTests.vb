Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The Download tab's Forge sub-tab, and what the browser tabs hand on (OptiFine, mods), against
''' the stand-in server.
''' </summary>
Public Class ForgeTests
    ''' <summary>
    ''' Gives a ready game whose 1.8 version has been downloaded (asserted), then rescans into a new
    ''' MC_Info so ListBox1 lists it; the install tests use it as their base version.
    ''' </summary>
    Private Shared Function Prepared() As Frmmain
        Dim Game = StartTests.ReadyGame()
        Dim F = StartTests.Main()
        Assert.True(DownloadMC.Download("http://s3.amazonaws.com/Minecraft.Download/versions/1.8/1.8.json", False))
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        F.Scan_MC()
        Return F
    End Function

    <Fact>
    Public Sub ForgeInstallsFromTheSiteAndItsVersionLaunches()
        Dim F = Prepared()
        Dim Forge = F.ForgeInstaller1
        ' Reading Handle creates the control's window, so whatever Init posts back to the control
        ' has a window to land in.
        Dim Handle = Forge.Handle
        Forge.Init()
        Dim Versions As ListBox = GetType(ForgeInstaller).GetProperty("ListBox1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Forge)
        ' Polls up to 100 × 100 ms, running DoEvents each time so posted updates fill the list on
        ' this thread; an empty list after that makes the assertions below fail.
        For i = 1 To 100
            Application.DoEvents()
            If Versions.Items.Count > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The menu: versions under their Minecraft group, and the current one's installers listed.
        Dim Menu As MenuStrip = GetType(ForgeInstaller).GetProperty("MenuStrip1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Forge)
        ' Top-level menu items are named by Minecraft group ("1.7", "1.8"), and each one's
        ' drop-down lists the versions in that group.
        Dim Group = Menu.Items.OfType(Of ToolStripMenuItem).First(Function(M) M.Text = "1.7")
        Assert.Equal("1.7.10", Group.DropDownItems(0).Text)
        Assert.Equal("1.8", Menu.Items.OfType(Of ToolStripMenuItem).First(Function(M) M.Text = "1.8").DropDownItems(0).Text)
        Assert.Equal({"1.8-11.14.3.1450"}, Versions.Items.Cast(Of String).ToArray)
        Versions.SelectedIndex = 0
        ' Button1_Click is private, so it is called by reflection, with no sender.
        GetType(ForgeInstaller).GetMethod("Button1_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forge, {Nothing, EventArgs.Empty})
        Assert.Contains("1.8-Forge11.14.3.1450", F.ListBox1.Items.Cast(Of String))
        Assert.True(File.Exists(".minecraft/libraries/net/minecraftforge/forge/1.8-11.14.3.1450/forge-1.8-11.14.3.1450.jar"))
        Assert.True(File.Exists(".minecraft/libraries/net/minecraft/launchwrapper/1.12/launchwrapper-1.12.jar"))
        ' Launched (its tweaker is broken here, so the start fails and the diagnosis is declined).
        StartTests.BreakMainClass("1.8-Forge11.14.3.1450", "net.minecraft.launchwrapper.Launch")
        ' "No" declines the diagnosis offered after the failed start, and "" clicks the first
        ' button of the next dialog.
        StartTests.Launch("1.8-Forge11.14.3.1450", "Steve", "", 0, "1024", "No", "")
        ' The class path is expected in this order: the installed library jar, launchwrapper, then
        ' the base 1.8 jar; it is followed by the main class, the user name, the version id and
        ' the tweak class.
        Assert.Matches("-cp .*forge-1\.8-11\.14\.3\.1450\.jar;.*launchwrapper-1\.12\.jar;.*\\versions\\1\.8\\1\.8\.jar net\.minecraft\.Missing --username Steve --version 1\.8-Forge11\.14\.3\.1450 .*--tweakClass", File.ReadAllText(".minecraft/java-standin.log"))
    End Sub

    <Fact>
    Public Sub OptiFineAndModDownloadsInstallOntoTheChosenVersion()
        Dim F = Prepared()
        ' The version list this opens is answered with "1.8"; the new version is named
        ' "1.8.0_OptiFine", and its json holds the tweak class.
        Dialogs.Answering(Sub() OptiFine.DownOptiFine(New Uri("http://optifine.net/adloadx?f=OptiFine_1.8.0_HD_U_H6.jar")), "1.8")
        Assert.Contains("1.8.0_OptiFine", F.ListBox1.Items.Cast(Of String))
        Assert.Contains("--tweakClass optifine.OptiFineTweaker", File.ReadAllText(".minecraft/versions/1.8.0_OptiFine/1.8.0_OptiFine.json"))
        Assert.True(File.Exists(".minecraft/libraries/net/OptiFine/1.8.0_HD_U_H6/OptiFine-1.8.0_HD_U_H6.jar"))
        ' "1.8" answers VersionSelect, and "" takes the first button of the success box; the jar
        ' is copied into that version's mods folder.
        Dim Seen = Dialogs.Answering(Sub() ModInstall.InstallMod("http://libraries.minecraft.net/com/example/demo/1.0/demo-1.0.jar"), "1.8", "")
        Assert.Equal({"VersionSelect", "安装成功！"}, Seen)
        Assert.True(File.Exists(".minecraft/versions/1.8/mods/demo-1.0.jar"))
    End Sub

    <Fact>
    Public Sub OptiFineOnAForgeVersionIsNamedAfterIt()
        StartTests.ReadyGame()
        ' A hand-written version with a launchwrapper main class and a tweak class; an empty jar
        ' is enough, because only the naming and the json written are checked.
        Dim Id As String = "1.7.10-Forge10.13.4.1448", Folder As String = ".minecraft/versions/" & Id & "/"
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Folder & Id & ".json", "{""id"": """ & Id & """, ""time"": ""2014-06-26"", ""releaseTime"": ""2014-06-26"", ""type"": ""release"", ""minimumLauncherVersion"": 13, " &
            """mainClass"": ""net.minecraft.launchwrapper.Launch"", ""minecraftArguments"": ""--tweakClass cpw.mods.fml.common.launcher.FMLTweaker"", ""libraries"": [{""name"": ""com.example:demo:1.0""}]}")
        File.WriteAllText(Folder & Id & ".jar", "")
        Directory.CreateDirectory(".minecraft/temp")
        File.WriteAllText(".minecraft/temp/OptiFine_1.7.10_HD_U_B7.jar", "")
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        StartTests.Main.Scan_MC()
        ' ShowDialog blocks until Dialogs picks Id in the list; the new version is named Id plus
        ' "_OptiFine", and not after the file's own version.
        Dim Seen = Dialogs.Answering(Sub() Call New FrmOptiFine(".minecraft\temp\OptiFine_1.7.10_HD_U_B7.jar").ShowDialog(), Id)
        Assert.Equal({"FrmOptiFine"}, Seen)
        Assert.Contains(Id & "_OptiFine", StartTests.Main.ListBox1.Items.Cast(Of String))
        ' Replacing Id in Folder gives the new version's folder, which holds the json of the same
        ' name.
        Assert.True(File.Exists(Folder.Replace(Id, Id & "_OptiFine") & Id & "_OptiFine.json"))
    End Sub

    <Fact>
    Public Sub BaiduDownloadTakesTheRealNameAndUnpacksAZip()
        StartTests.ReadyGame()
        Directory.CreateDirectory(".minecraft/temp/baidupan")
        ' The queue holds the address and a target path ending in AutoName; after the download,
        ' FileName carries the name the server gave (world.zip), and DownBaiduPanAfter unpacks it
        ' into saves/World1.
        Dim Dl As New FrmDownLoad(New Queue(Of String)({"http://main.raldalia.example:88/share/world.zip", ".\.minecraft\temp\baidupan\AutoName"}), "baidupan", Nothing, AddressOf BaiduPan.DownBaiduPanAfter)
        ' A window open beside the download window is usable again once it ends.
        Dim Beside As New Form
        ' Shown before Start, so the assertion checks that the download window leaves an open form
        ' enabled when it ends.
        Beside.Show()
        Dl.Start()
        Assert.True(Beside.Enabled)
        Beside.Close()
        Assert.Equal(".\.minecraft\temp\baidupan\world.zip", Dl.FileName)
        Assert.True(File.Exists(".minecraft/saves/World1/level.dat"))
    End Sub
End Class
