''' <summary>
''' Launches from the main window with each sign-in mode against the stand-in server. The version's
''' main class is missing, so the Java stand-in records the command line and fails, and the launch
''' ends in the crash diagnosis (declined) instead of ending the test process.
''' </summary>
Public Class SignInTests
    ''' <summary>
    ''' Readies a game, loads the 1.8 json from the server and breaks its main class, then launches
    ''' with the given mode. Main is called before the download so its synchronization context is in
    ''' place. Returns the dialog texts and the Java log, which is "" when Java never ran.
    ''' </summary>
    Private Shared Function Launch(Mode As Integer, User As String, Password As String, ParamArray Answers() As String) As Tuple(Of List(Of String), String)
        StartTests.ReadyGame()
        StartTests.Main()
        Assert.True(DownloadMC.Download("http://s3.amazonaws.com/Minecraft.Download/versions/1.8/1.8.json", False))
        StartTests.BreakMainClass("1.8", "net.minecraft.client.main.Main")
        Dim Seen = StartTests.Launch("1.8", User, Password, Mode, "1024", Answers)
        Return Tuple.Create(Seen, If(File.Exists(".minecraft/java-standin.log"), File.ReadAllText(".minecraft/java-standin.log"), ""))
    End Function

    ''' <summary>
    ''' Answers "No" and then "" to the crash diagnosis dialogs that end each launch reaching Java.
    ''' </summary>
    Private Shared ReadOnly Declined As String() = {"No", ""}

    <Fact>
    Public Sub YggdrasilPutsTheProfileAndTokenIntoTheGameArguments()
        Dim R = Launch(2, "Steve", "secret", Declined)
        ' Mode 2 is the ListBox3 index. The uuid and token must each be 32 hex digits, and
        ' userProperties must be empty.
        Assert.Matches("--username Steve .*--uuid [0-9a-f]{32} --accessToken [0-9a-f]{32} --userProperties \{\} --userType mojang", R.Item2)
    End Sub

    <Fact>
    Public Sub YggdrasilRefusalsStopWithTheirMessage()
        ' These calls pass no answers: each refusal is expected to stop after its single message
        ' box, before Java starts.
        Dim Wrong = Launch(2, "Steve", "wrong").Item1
        Assert.Equal({language.langNet(1) & "Invalid credentials. Invalid username or password."}, Wrong)
        Dim NoProfile = Launch(2, "Nobody", "secret").Item1
        Assert.Equal({language.langMsg(21).Replace("\n", vbCrLf)}, NoProfile)
        ' Declining the question in mode 5 stops the launch, so no Java log exists and Item2 is
        ' "".
        Dim NoTwitch = Launch(5, "Steve", "secret", "No")
        Assert.Equal({language.langNet(12).Replace("\n", vbCrLf)}, NoTwitch.Item1)
        Assert.Equal("", NoTwitch.Item2)
        Assert.Contains("--userProperties {twitch_access_token:[twitch-token-1]}", Launch(5, "Streamer", "secret", Declined).Item2)
    End Sub

    <Fact>
    Public Sub BestLoginRegistersAnUnknownUserThenLaunchesWithItsAgent()
        ' A fresh random name makes sure the server does not yet know the user on any run.
        Dim Name As String = "New" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' The answers are the e-mail for FrmReg, then the crash diagnosis answers "No" and "".
        Dim R = Launch(3, Name, "pw", "new@example.org", "No", "")
        Assert.Equal("FrmReg", R.Item1(0))
        ' The classpath must begin with the auth jar, written with backslashes.
        Assert.Matches("-cp \.\\libraries\\com\\raldalia\\auth\\1\.0\\auth-1\.0\.jar;.*--username " & Name & " .*--uuid [0-9a-f]{32} --accessToken [0-9a-f]{32}", R.Item2)
        ' The name is now registered, so a wrong password gets the fixed Chinese refusal.
        Dim Wrong = Launch(3, Name, "wrong").Item1
        Assert.Equal({"密码错了！！"}, Wrong)
    End Sub

    <Fact>
    Public Sub RegistrationWantsAWellFormedEMailAndTakesAnyName()
        language.lang = "zh-CN" : language.lang_init()
        ' Button1_Click is private, so it is found through reflection and invoked with no sender.
        Dim Register = GetType(FrmReg).GetMethod("Button1_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Name As String = "玩家" & Guid.NewGuid.ToString("N").Substring(0, 6)
        ' Each pair holds an e-mail and the single message it must cause: empty, no "@", no dot
        ' after "@", and a colon in the local part.
        For Each Refused In {({"", "禁止火星人注册"}), ({"new.example.org", "禁止天顶星人注册"}), ({"new@example", "禁止遗忘者注册"}), ({"new:1@example.org", "根据外星人出入境法案，不允许入境"})}
            Dim Form As New FrmReg(Nothing, Name, "pw")
            Form.TextBox3.Text = Refused(0)
            Assert.Equal({Refused(1)}, Dialogs.Answering(Sub() Register.Invoke(Form, {Nothing, EventArgs.Empty})))
            ' Every refusal leaves RT.Suc False.
            Assert.False(Form.RT.Suc)
        Next
        ' A name in Chinese characters registers and signs in: the request's length counts its bytes.
        Dim Accepted As New FrmReg(Nothing, Name, "pw")
        Accepted.TextBox3.Text = "new@example.org"
        Assert.Empty(Dialogs.Answering(Sub() Register.Invoke(Accepted, {Nothing, EventArgs.Empty})))
        Assert.True(Accepted.RT.Suc)
        ' Signing in afterwards with the same name and password must also succeed.
        Assert.True(mbl.Login(Name, "pw").Suc)
    End Sub

    <Fact>
    Public Sub SkinmeLaunchesTheChosenCharacter()
        ' "1" answers the LoginSelect choice, and the character launched is named Kai rather than
        ' the typed name.
        Dim R = Launch(4, "Alex", "secret", "1", "No", "")
        Assert.Equal("LoginSelect", R.Item1(0))
        Assert.Contains("--username Kai ", R.Item2)
        ' A "+" in the name reaches skinme as it is.
        Assert.Contains("--username Jo ", Launch(4, "Jo+Ann", "secret", "No", "").Item2)
    End Sub
End Class
