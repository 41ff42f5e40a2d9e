Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start path: language per culture, Traditional conversion, Scan_MC, settings.
''' </summary>
Public Class StartTests
    ''' <summary>
    ''' A game folder with one new-style and one old-style version, made the current directory, with
    ''' the Java stand-in registered as its Java (as the start script does), so that no start asks for Java.
    ''' </summary>
    Friend Shared Function NewGameFolder() As String
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "lanretec-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(Dir, ".minecraft", "versions", "1.7.10"))
        Directory.CreateDirectory(Path.Combine(Dir, ".minecraft", "bin"))
        File.WriteAllText(Path.Combine(Dir, ".minecraft", "versions", "1.7.10", "1.7.10.json"), "{""id"": ""1.7.10""}")
        File.WriteAllText(Path.Combine(Dir, ".minecraft", "bin", "minecraft.jar"), "")
        Environment.CurrentDirectory = Dir
        RegisterJava(Dir)
        Return Dir
    End Function

    ''' <summary>
    ''' A game folder made current and the launcher's start done in Chinese with the official source.
    ''' </summary>
    Friend Shared Function ReadyGame() As String
        Dim Game = NewGameFolder()
        language.lang = "zh-CN" : language.lang_init()
        BaseMain.Init() : BaseDownload.Init()
        Return Game
    End Function

    ''' <summary>
    ''' Registers the Java stand-in (stubs/Java) as the game folder's Java, as the start script does.
    ''' </summary>
    Friend Shared Sub RegisterJava(Game As String)
        Dim Bin As String = Path.Combine(Game, "jre", "bin")
        Directory.CreateDirectory(Bin)
        Dim Java As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "Java", "bin", "Debug", "net48", "javaw.exe"))
        File.Copy(Java, Path.Combine(Bin, "javaw.exe"), True)
        File.Copy(Java, Path.Combine(Bin, "java.exe"), True)
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\JavaSoft\Java Runtime Environment\1.8").SetValue("JavaHome", Path.Combine(Game, "jre"))
    End Sub

    ''' <summary>
    ''' The version's main class replaced by one no jar holds, so that its start fails in the Java
    ''' stand-in and ends in the crash diagnosis instead of ending the test process.
    ''' </summary>
    Friend Shared Sub BreakMainClass(Version As String, MainClass As String)
        Dim Json As String = ".minecraft/versions/" & Version & "/" & Version & ".json"
        File.WriteAllText(Json, File.ReadAllText(Json).Replace(MainClass, "net.minecraft.Missing"))
    End Sub

    ''' <summary>
    ''' Button1_Click of the main window on the version named, after a rescan, with the login mode,
    ''' name, password and memory given; the dialogs get the answers given.
    ''' </summary>
    Friend Shared Function Launch(Version As String, Name As String, Password As String, Mode As Integer, Memory As String, ParamArray Answers() As String) As List(Of String)
        Dim F = Main()
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        F.Scan_MC()
        F.ListBox1.SelectedIndex = F.ListBox1.Items.IndexOf(Version)
        F.TextBox1.Text = Name : F.TextBox3.Text = Password : F.TextBox2.Text = Memory : F.ListBox3.SelectedIndex = Mode
        Return RunHandler("Button1_Click", Answers)
    End Function

    ''' <summary>
    ''' Runs a private event handler of the main window (no sender, empty event data), answering the
    ''' dialogs it opens; returns their texts.
    ''' </summary>
    Friend Shared Function RunHandler(Handler As String, ParamArray Answers() As String) As List(Of String)
        Return Dialogs.Answering(Sub() GetType(Frmmain).GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main, {Nothing, EventArgs.Empty}), Answers)
    End Function

    ' The launcher's own default instance of the main window (My.Forms lives in its assembly).
    Friend Shared Function Main() As Frmmain
        ' As under Application.Run, so that a download window's worker ends its dialog.
        If Not TypeOf Threading.SynchronizationContext.Current Is Windows.Forms.WindowsFormsSynchronizationContext Then Threading.SynchronizationContext.SetSynchronizationContext(New Windows.Forms.WindowsFormsSynchronizationContext)
        Dim Project As Type = GetType(Frmmain).Assembly.GetType("My.MyProject")
        Dim Forms = Project.GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Return Forms.GetType.GetProperty("Frmmain").GetValue(Forms)
    End Function

    <Theory>
    <InlineData("zh-CN", "启动游戏", "启动")>
    <InlineData("zh-TW", "啟動遊戲", "啟動")>
    <InlineData("en-US", "Launch", "Launch")>
    Public Sub LangInitChoosesTheCultureAndSetsCaptions(Culture As String, Tab As String, Button As String)
        language.lang = Culture
        language.lang_init()
        Assert.Equal(Tab, language.langUI(2))
        Assert.Equal(Tab, Main.TabPage1.Text)
        Assert.Equal(Button, Main.Button1.Text)
        Assert.Equal(6, Main.ListBox3.Items.Count)
    End Sub

    <Fact>
    Public Sub TraditionalConversionGoesBothWays()
        Dim Text As String = "下载中心：版本信息"
        Dim Conv As New language.S对照表
        Conv.Convert(Text, VbStrConv.TraditionalChinese)
        Assert.Equal("下載中心：版本信息", Text)
        Conv.Convert(Text, VbStrConv.SimplifiedChinese)
        Assert.Equal("下载中心：版本信息", Text)
    End Sub

    <Fact>
    Public Sub ScanMCListsNewAndOldVersions()
        NewGameFolder()
        language.lang = "zh-CN"
        language.lang_init()
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        Main.Scan_MC()
        Assert.Equal({language.langMsg(8) & ".minecraft\bin", "1.7.10"}, Main.ListBox1.Items.Cast(Of String).ToArray)
        Assert.Equal(BaseMain.MC_info_.old, BaseMain.MC_Info(0).Info)
        Assert.Equal("1.7.10", BaseMain.MC_Info(1).Name)
        Assert.True(File.Exists(".minecraft/launcher_profiles.json"))
    End Sub

    <Fact>
    Public Sub SettingsSurviveSaveAndLoad()
        BaseMain.Load_Setting()
        Dim Before As BaseMain._SaveInfo = BaseMain.SaveInfo
        Try
            BaseMain.SaveInfo.UserName = "Steve"
            BaseMain.SaveInfo.Memory = "2048"
            BaseMain.SaveInfo.JVM_Arguments = "-Xmn128m"
            BaseMain.SaveInfo.VerSplit = True
            BaseMain.SaveInfo.MsgID = 7
            BaseMain.Save_Setting()
            BaseMain.SaveInfo = New BaseMain._SaveInfo
            BaseMain.Load_Setting()
            Assert.Equal("Steve", BaseMain.SaveInfo.UserName)
            Assert.Equal("2048", BaseMain.SaveInfo.Memory)
            Assert.Equal("-Xmn128m", BaseMain.SaveInfo.JVM_Arguments)
            Assert.True(BaseMain.SaveInfo.VerSplit)
            Assert.Equal(7, BaseMain.SaveInfo.MsgID)
            ' An empty name saves nothing.
            BaseMain.SaveInfo.UserName = ""
            BaseMain.SaveInfo.Memory = "512"
            BaseMain.Save_Setting()
            BaseMain.Load_Setting()
            Assert.Equal("2048", BaseMain.SaveInfo.Memory)
        Finally
            BaseMain.SaveInfo = Before
            BaseMain.Save_Setting()
        End Try
    End Sub
End Class
