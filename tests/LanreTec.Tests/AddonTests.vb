Imports System.Windows.Forms

''' <summary>
''' Add-ons: the example add-on (examples/ExampleAddon) loaded by AddonBase from .\Addon\, run,
''' deleted; and the Addon facade's sign-in.
''' </summary>
Public Class AddonTests
    <Fact>
    Public Sub LoadsRunsAndDeletesTheExampleAddon()
        Dim Game = StartTests.NewGameFolder()
        language.lang = "zh-CN" : language.lang_init()
        BaseMain.Init()
        Using Jar = Compression.ZipFile.Open(Path.Combine(Game, ".minecraft", "versions", "1.7.10", "1.7.10.jar"), Compression.ZipArchiveMode.Create)
            Using W As New StreamWriter(Jar.CreateEntry("net/minecraft/client/main/Main.class").Open())
                W.Write("stand-in class")
            End Using
        End Using
        Directory.CreateDirectory(Path.Combine(Game, "Addon", "Update"))
        File.Copy(Path.Combine(ConsoleTests.Root, "examples", "ExampleAddon", "bin", "Debug", "net48", "ExampleAddon.dll"), Path.Combine(Game, "Addon", "Update", "ExampleAddon.dll"))
        Dim F = StartTests.Main()
        Dim MenuItems = F.ContextMenuStrip1.Items.Count, Tabs = F.TabAddon_main.TabPages.Count
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        F.Scan_MC()
        AddonBase.Init()
        ' Moved in from Update, then its Init directives: a menu item, a tab, the info.
        Assert.True(File.Exists(Path.Combine(Game, "Addon", "ExampleAddon.dll")))
        Assert.Equal(0, AddonBase.Addons.Count)
        Assert.Equal("Example rescan", F.ContextMenuStrip1.Items(MenuItems).Text)
        Assert.Equal("Example", F.TabAddon_main.TabPages(Tabs).Text)
        F.FreshAddons()
        F.ListBox5.SelectedIndex = 0
        Assert.Contains("Unpacks the selected version's jar", F.LabAddonInfo.Text)
        Assert.Matches("[0-9a-f]{16}$", F.LabAddonInfo.Text)
        Assert.True(F.Button17.Enabled)
        ' The info text and both buttons stand inside the add-on tab's group box.
        For Each C As Control In {F.LabAddonInfo, F.Button16, F.Button17}
            Assert.Same(F.GroupBox6, C.Parent)
            Assert.True(F.GroupBox6.ClientRectangle.Contains(C.Bounds), C.Name)
        Next
        ' Button17 runs its sub, which goes through the facade: the jar is unpacked and a rescan
        ' queued for TimerAddon.
        F.ListBox1.SelectedIndex = F.ListBox1.Items.IndexOf("1.7.10")
        AddonBase.Addon_CMD.Clear()
        Dim Seen = StartTests.RunHandler("Button17_Click")
        Assert.Equal({"1.7.10: 1 keys, jar unpacked"}, Seen)
        Assert.True(Directory.Exists(Path.Combine(Game, ".minecraft", "versions", "1.7.10", "example-unpacked")))
        Assert.Equal({"scan_mc"}, AddonBase.Addon_CMD.ToArray)
        ' Its menu item on the version list runs the same sub.
        Directory.Delete(Path.Combine(Game, ".minecraft", "versions", "1.7.10", "example-unpacked"), True)
        Seen = Dialogs.Answering(Sub() F.ContextMenuStrip1.Items(MenuItems).PerformClick())
        Assert.Equal({"1.7.10: 1 keys, jar unpacked"}, Seen)
        Assert.True(Directory.Exists(Path.Combine(Game, ".minecraft", "versions", "1.7.10", "example-unpacked")))
        ' Button16 deletes it; the reload takes its menu item and tab away.
        Seen = StartTests.RunHandler("Button16_Click", "Yes")
        Assert.Single(Seen)
        Assert.False(File.Exists(Path.Combine(Game, "Addon", "ExampleAddon.dll")))
        Assert.Equal(-1, AddonBase.Addons.Count)
        Assert.Equal(MenuItems, F.ContextMenuStrip1.Items.Count)
        Assert.Equal(Tabs, F.TabAddon_main.TabPages.Count)
        Assert.Empty(F.ListBox5.Items)
    End Sub

    <Fact>
    Public Sub BadDirectivesAreNamedAndDroppedAndReloadTakesTheRestBack()
        StartTests.NewGameFolder()
        language.lang = "zh-CN" : language.lang_init()
        BaseMain.Init()
        Dim F = StartTests.Main()
        Dim MenuItems = F.ContextMenuStrip1.Items.Count, Pages = F.TabControl3.TabPages.Count
        Directory.CreateDirectory("Addon")
        For Each Name In {"a", "b", "c", "d"}
            File.Copy(Path.Combine(ConsoleTests.Root, "tests", "TestAddon", "bin", "Debug", "net48", "TestAddon.dll"), Path.Combine("Addon", Name & ".dll"))
        Next
        ' One block of directives per copy, in load order: a type without its kind (the slot, named
        ' and versioned, is released), a page for an unknown host, an unknown key alone, then a menu
        ' item and a page on the download tab.
        File.WriteAllText("addon-test.txt", Join({"name:Old", "version:1", "type", "", "type:tab:nowhere:X", "", "wrong", "", "version:2", "type:context:Menu", "type:tab:download:Page"}, vbLf))
        Dim Seen = Dialogs.Answering(Sub() AddonBase.Init())
        Assert.Equal(3, Seen.Count)
        Assert.StartsWith(language.langMsg(2) & vbCrLf, Seen(0))
        Assert.StartsWith(language.langMsg(52) & vbCrLf & "type:tab:nowhere:X" & vbCrLf, Seen(1))
        Assert.StartsWith(language.langMsg(52) & vbCrLf & "wrong" & vbCrLf, Seen(2))
        ' The released slot's name and version don't carry over to the next add-on.
        Assert.Equal(2, AddonBase.Addons.Count)
        Assert.Null(AddonBase.Addons.DLL(0).Name)
        Assert.Equal(Pages + 1, F.TabControl3.TabPages.Count)
        Assert.Equal("Menu", F.ContextMenuStrip1.Items(MenuItems).Text)
        ' The added page, which has no Tag, can be selected (the tabs raise Selected once they have
        ' their handles).
        Assert.NotEqual(IntPtr.Zero, F.TabControl1.Handle)
        F.TabControl3.SelectedIndex = Pages
        F.TabControl1.SelectedIndex = 1
        F.TabControl1.SelectedIndex = 0
        F.TabControl3.SelectedIndex = 0
        Seen = Dialogs.Answering(Sub() AddonBase.Reload())
        Assert.Empty(Seen)
        Assert.Equal(MenuItems, F.ContextMenuStrip1.Items.Count)
        Assert.Equal(Pages, F.TabControl3.TabPages.Count)
    End Sub

    <Fact>
    Public Sub FacadeSignsInWithYggdrasil()
        language.lang = "zh-CN" : language.lang_init()
        Dim Info = New Addon().Login(Addon.LoginType.Yggdrasil, "Steve", "secret")
        Assert.True(Info.Suc)
        Assert.Equal("Steve", Info.UN)
        Assert.Matches("^token:[0-9a-f]{32}:[0-9a-f]{32}$", Info.SID)
    End Sub
End Class
