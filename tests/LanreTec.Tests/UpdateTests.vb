Imports System.Reflection

''' <summary>
''' The launcher's own services against the stand-in server: update offers, the info ticker,
''' feedback and error reports, and the `update` run.
''' </summary>
Public Class UpdateTests
    ''' <summary>
    ''' Files the server answers from; the tests edit them and restore them in Finally.
    ''' </summary>
    Private Shared ReadOnly Data As String = Path.Combine(ConsoleTests.Root, "server-data")

    ''' <summary>
    ''' Resets UpdateInfo, starts the check in the background, then polls every 100 ms for up to
    ''' about 10 s. The wait ends when Suc reaches 100 or 255, and only 100 passes.
    ''' </summary>
    Private Shared Sub Check()
        language.lang = "zh-CN" : language.lang_init()
        BaseMain.Init()
        BaseMain.UpdateInfo = New BaseMain.UDI
        UpdateBase.Check_Update(BaseMain.UpdateURL, 8)
        For i = 1 To 100
            If BaseMain.UpdateInfo.Suc = 100 OrElse BaseMain.UpdateInfo.Suc = 255 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(100, CInt(BaseMain.UpdateInfo.Suc))
    End Sub

    <Fact>
    Public Sub UpdateCheckShowsEveryNewerOfferAndTheInfoEntries()
        ' Reset so that the wait below sees the info loaded by this check and not by an earlier
        ' one.
        InfoBase.InfoInited = False
        Check()
        Assert.True(BaseMain.UpdateInfo.NeedUpdate)
        With BaseMain.UpdateInfo
            ' All three newer offers are kept, newest first, each with its own file type.
            Assert.Equal({"9.0.1.1", "9.0.1.0", "9.0.0.5"}, .UpdateInfo.Select(Function(U) U.NewVersion).ToArray)
            Assert.Equal({BaseMain.FileType.Exe, BaseMain.FileType.Zip, BaseMain.FileType.htm}, .UpdateInfo.Select(Function(U) U.FileType).ToArray)
            Assert.Equal("http://main.raldalia.example:88/update/Update.zip", .UpdateInfo(1).FileUrl)
            Assert.Equal("Alpha 9.0.0.5: see the notes", .UpdateInfo(2).Message)
        End With
        ' The window shows them in the update tab and the title.
        Dim F = StartTests.Main()
        F.ListBox2.Items.Clear()
        ' The timer handler is invoked directly, and ListBox2 is cleared first so its items come
        ' from this tick only.
        GetType(Frmmain).GetMethod("TimerUpdateGet_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F, {Nothing, EventArgs.Empty})
        Assert.Equal({"9.0.1.1", "9.0.1.0", "9.0.0.5"}, F.ListBox2.Items.Cast(Of String).ToArray)
        Assert.EndsWith(language.langUI(49), F.Text)
        ' Selecting the third offer shows its message in Label11.
        F.ListBox2.SelectedIndex = 2
        Assert.Contains("Alpha 9.0.0.5: see the notes", F.Label11.Text)
        ' The info request went out with the update check.
        For i = 1 To 50
            If InfoBase.InfoInited Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal({"Welcome to LanreTec", "Feedback is on the update tab"}, InfoBase.info.Select(Function(I) I.msg).ToArray)
        ' The first entry carries the colour 255,0,0, and the second is a web entry with its URL.
        Assert.Equal(Drawing.Color.FromArgb(255, 0, 0), InfoBase.info(0).RGB)
        Assert.Equal(InfoBase._info._type.web, InfoBase.info(1).type)
        Assert.Equal("http://main.raldalia.example:88/feedback.htm", InfoBase.info(1).url)
    End Sub

    <Fact>
    Public Sub UpdateCheckAsksTheOtherHostsWhenTheFirstDoesNotResolve()
        Dim Hosts As String = File.ReadAllText("/etc/hosts")
        Try
            ' Removing the first host's name makes it fail to resolve, so the check has to succeed
            ' through another host. The original file is written back in Finally.
            File.WriteAllText("/etc/hosts", Hosts.Replace(" update1.launcher.example", ""))
            Check()
            Assert.True(BaseMain.UpdateInfo.NeedUpdate)
        Finally
            File.WriteAllText("/etc/hosts", Hosts)
        End Try
    End Sub

    <Fact>
    Public Sub NoNewerOfferGivesTheZeroReply()
        Dim Offers As String = File.ReadAllText(Path.Combine(Data, "update.txt"))
        Try
            File.WriteAllText(Path.Combine(Data, "update.txt"), "0.9.0.0|0|2|http://main.raldalia.example:88/update/LanreTec.exe|Older" & vbLf)
            Check()
            Assert.False(BaseMain.UpdateInfo.NeedUpdate)
        Finally
            File.WriteAllText(Path.Combine(Data, "update.txt"), Offers)
        End Try
    End Sub

    ''' <summary>
    ''' Polls every 100 ms for up to about 5 s for the server's log named by Kind to contain Token.
    ''' </summary>
    Private Shared Function Received(Kind As String, Token As String) As Boolean
        For i = 1 To 50
            If File.Exists(Path.Combine(Data, "received", Kind & ".log")) AndAlso File.ReadAllText(Path.Combine(Data, "received", Kind & ".log")).Contains(Token) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub FeedbackAndErrorReportsReachTheServer()
        language.lang = "zh-CN" : language.lang_init()
        ' The random token ties the log check to this run; MsgID is read first to check that it
        ' grows by one.
        Dim Token As String = Guid.NewGuid.ToString("N"), Before As Long = BaseMain.SaveInfo.MsgID
        UpdateBase.UpMsg("Steve:" & Token)
        Assert.True(Received("LMSG", ":zh-CN:Steve:" & Token))
        Assert.Equal(Before + 1, BaseMain.SaveInfo.MsgID)
        UpdateBase.UpErr("boom " & Token, True)
        ' The expected report line is UPERR, MCBN, the assembly version, the language and the
        ' message, joined with ":".
        Assert.True(Received("UPERR", "UPERR:MCBN:" & GetType(Frmmain).Assembly.GetName.Version.ToString & ":zh-CN:boom " & Token))
    End Sub

    <Fact>
    Public Sub UpdateRunReplacesTheInstalledLauncher()
        Dim Game = StartTests.NewGameFolder()
        Dim Update = Path.Combine(Game, ".minecraft", "temp", "MCBN", "Update")
        Directory.CreateDirectory(Update)
        Dim Built As String = GetType(Frmmain).Assembly.Location
        File.Copy(Built, Path.Combine(Update, "LanreTec.exe"))
        File.WriteAllText(Path.Combine(Game, "LanreTec.exe"), "old build")
        ' Runs the built launcher copied into temp/MCBN/Update with "update", under mono, a
        ' Chinese LANG and MONO_IOMAP=all for Windows-style paths. It must exit within 30 s.
        Dim Run As New ProcessStartInfo("mono", """" & Path.Combine(Update, "LanreTec.exe") & """ update") With {.UseShellExecute = False, .WorkingDirectory = Update}
        Run.EnvironmentVariables("LANG") = "zh_CN.UTF-8"
        Run.EnvironmentVariables("MONO_IOMAP") = "all"
        Assert.True(Process.Start(Run).WaitForExit(30000))
        Try
            ' The file in the game folder must now match the built assembly byte for byte,
            ' replacing the "old build" text.
            Assert.Equal(File.ReadAllBytes(Built), File.ReadAllBytes(Path.Combine(Game, "LanreTec.exe")))
        Finally
            ' The replaced launcher, started with "updatesuc", reports success in a message box.
            Process.Start("pkill", "-f ""LanreTec.exe updatesuc""").WaitForExit()
        End Try
    End Sub
End Class
