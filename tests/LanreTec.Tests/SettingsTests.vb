''' <summary>
''' Settings, the version menu, the quick-start shortcut and the Java install of the main window.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' Starts each test from a fresh game folder in Chinese. MC_Info is emptied before Scan_MC
    ''' because it is shared by every test, and later lookups index it by ListBox1's position for
    ''' 1.7.10. 1.7.10 is set both as the list selection and as BaseMain.SelVersion.
    ''' </summary>
    Private Shared Function Prepared() As Frmmain
        StartTests.NewGameFolder()
        language.lang = "zh-CN" : language.lang_init()
        BaseMain.Init()
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        Dim F = StartTests.Main()
        F.Scan_MC()
        F.ListBox1.SelectedIndex = F.ListBox1.Items.IndexOf("1.7.10")
        BaseMain.SelVersion = "1.7.10"
        Return F
    End Function

    <Fact>
    Public Sub MemoryIsCappedByFreeMemoryAndBy32BitJava()
        Dim F = Prepared()
        ' An oversized value is clamped as it is typed, to the number shown in Label6 less 10; Val
        ' reads that label as a number. For example, a label reading 4096 leaves 4086 in the box.
        F.TextBox2.Text = "99999999"
        Assert.Equal(CStr(Val(F.Label6.Text) - 10), F.TextBox2.Text)
        Dim Saved = BaseMain.Java
        Try
            ' BaseMain.Java is shared state, so it is saved first and restored in Finally. The
            ' state with False and one 1.8 javaw is the 32-bit case the test name describes, and
            ' under it 1500 drops to 1200.
            BaseMain.Java = New BaseMain._JavaState(False, {New BaseMain._JavaInfo("/jre/bin/javaw.exe", "1.8")})
            F.TextBox2.Text = "1500"
            Assert.Equal("1200", F.TextBox2.Text)
        Finally
            BaseMain.Java = Saved
        End Try
    End Sub

    <Fact>
    Public Sub VersionMenuEditsRenamesAndDeletesAVersion()
        Dim F = Prepared()
        ' M4: MCBN.ini, edited in the notepad stand-in, gives the version its Java arguments.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(ConsoleTests.Root, "stubs", "path") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("STANDIN_NOTEPAD_TEXT", "-Xmn128m")
        StartTests.RunHandler("懒人包设定ToolStripMenuItem_Click")
        ' The version's Args are read at ListBox1's index for 1.7.10, so MC_Info and the list must
        ' keep the same order.
        Assert.Equal("-Xmn128m", BaseMain.MC_Info(F.ListBox1.Items.IndexOf("1.7.10")).Args)
        ' M1: the mods folder is made.
        Dim Seen = StartTests.RunHandler("进入ModsToolStripMenuItem_Click")
        Assert.True(Directory.Exists(".minecraft/versions/1.7.10/mods"))
        ' The first dialog's text is message 62 with its "\n" markers removed.
        Assert.Equal(language.langMsg(62).Replace("\n", ""), Seen(0))
        ' M5: json, folder and list take the new name.
        StartTests.RunHandler("重命名版本ToolStripMenuItem_Click", "Mine")
        Assert.True(File.Exists(".minecraft/versions/Mine/Mine.json"))
        Assert.False(Directory.Exists(".minecraft/versions/1.7.10"))
        Assert.Contains("Mine", F.ListBox1.Items.Cast(Of String))
        ' M0: deleted after the question.
        BaseMain.SelVersion = "Mine"
        ' "Yes" answers the delete question; after it, both the folder and the list entry must be
        ' gone.
        StartTests.RunHandler("删除此版本ToolStripMenuItem_Click", "Yes")
        Assert.False(Directory.Exists(".minecraft/versions/Mine"))
        Assert.DoesNotContain("Mine", F.ListBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub QuickStartStoresTheCommandLineLaunch()
        Dim F = Prepared()
        F.TextBox4.Text = "-Xmn64m"
        ' The "No" answer leaves only a .vbe script in the current folder, read back as UTF-16.
        ' Its command line joins version, name, memory and TextBox4's arguments with "*".
        Dialogs.Answering(Sub() BuildEXE.BuildPWD(F.ListBox1.SelectedIndex, "Steve", "1.7.10", "1024"), "No")
        Assert.Contains("a.run(""LanreTec.exe 1.7.10*Steve*1024*-Xmn64m"")", File.ReadAllText("minecraft 1.7.10.vbe", Text.Encoding.Unicode))
        Dim Link As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "minecraft 1.7.10.lnk")
        ' With mode 2, a password and the "Yes" answer, a desktop .lnk is written whose arguments
        ' put mode and password between memory and the JVM arguments. It is deleted afterwards
        ' because the desktop lies outside the temporary folder.
        Dialogs.Answering(Sub() BuildEXE.BuildPWD(F.ListBox1.SelectedIndex, "Steve", "1.7.10", "1024", 2, "secret"), "Yes")
        Assert.Contains("Arguments=1.7.10*Steve*1024*2*secret*-Xmn64m", File.ReadAllText(Link))
        File.Delete(Link)
    End Sub

    <Fact>
    Public Sub JavaInstallRegistersTheDownloadedJava()
        Prepared()
        ' Removes the registration made by NewGameFolder, so CheckJava finds no Java and offers
        ' the install; False means no error is raised if the key is absent.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\JavaSoft\Java Runtime Environment", False)
        ' As the start does: the state CheckJava returns is the launcher's Java.
        Dim Seen = Dialogs.Answering(Sub() BaseMain.Java = BaseMain.CheckJava(), "Yes", "")
        Assert.Equal({language.langMsg(12), language.langMsg(38)}, Seen)
        Assert.EndsWith("bin\javaw.exe", BaseMain.Java.DefaultJavaw)
        Assert.Contains("Java 1.8 installed", File.ReadAllText(".minecraft/temp/1.log"))
    End Sub

    <Fact>
    Public Sub LanguageMenuAndMirrorSwitchTakeEffectAtOnce()
        Dim F = Prepared()
        ' Each language handler relabels the open window at once, without a restart.
        StartTests.RunHandler("EnglishToolStripMenuItem_Click")
        Assert.Equal("Launch", F.Button1.Text)
        Assert.Equal({"Browse folder of this version", "Update JSON file"}, {F.M6.Text, F.M7.Text})
        StartTests.RunHandler("中文繁体ToolStripMenuItem_Click")
        Assert.Equal("啟動", F.Button1.Text)
        StartTests.RunHandler("中文简体ToolStripMenuItem_Click")
        Assert.Equal("启动", F.Button1.Text)
        ' CheckBox2: the BMCLAPI mirror after its question, the official source when cleared.
        Dim Seen = Dialogs.Answering(Sub() F.CheckBox2.Checked = True, "Yes")
        Assert.Equal({language.LangBMCLAPI.Replace("\n", vbCrLf)}, Seen)
        Assert.True(BaseMain.BMCLAPI)
        Assert.Equal("http://bmclapi2.bangbang93.com/indexes/", BaseDownload.indexesUrl)
        F.CheckBox2.Checked = False
        Assert.False(BaseMain.BMCLAPI)
        Assert.Equal("http://s3.amazonaws.com/Minecraft.Download/indexes/", BaseDownload.indexesUrl)
    End Sub
End Class
