''' <summary>
''' The console launcher's modes, each run as stubs/start-console.sh runs it: an initialized copy
''' (stubs/init-console.py) started under Mono, signing in against the stand-in server, starting
''' the Java stand-in.
''' </summary>
Public Class ConsoleTests
    ''' <summary>
    ''' Climbs five folders from the test binary's folder to the repository root, from which the
    ''' built launcher, the examples and the stubs are found, here and in AddonTests.
    ''' </summary>
    Friend Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", ".."))

    ''' <summary>Runs the copy and returns the Java stand-in's log of the game it started, "" for none.</summary>
    Private Shared Function Run(Kind As String, Input As String, ParamArray Fields() As String) As String
        Dim Game As String = StartTests.NewGameFolder()
        Dim Exe As String = Path.Combine(Root, "001_LanreTecCMD", "src", "bin", "Debug", "net48", "LanreTecCMD.exe")
        File.Copy(Path.Combine(Path.GetDirectoryName(Exe), "WscriptShell.dll"), Path.Combine(Game, "WscriptShell.dll"))
        Dim Java As String = Path.Combine(Root, "stubs", "Java", "bin", "Debug", "net48", "javaw.exe")
        ' Kind "1" picks the old command line, with minecraft.jar on the class path, and any other
        ' kind picks the jar in the versions folder; the launcher replaces %UN with the user name,
        ' as the logs expected below show.
        Dim Args As String = IIf(Kind = "1", "-cp minecraft.jar net.minecraft.client.Minecraft %UN", "-cp .minecraft\versions\1.7.10\1.7.10.jar Main %UN")
        ' The script gets, in order: the built exe, its copy in the game folder, the Fields joined
        ' by spaces without quotes (so each field must be one word), the kind, the game folder
        ' with a trailing slash, the Java path and the arguments.
        Dim Init = Process.Start(New ProcessStartInfo("python3", String.Format("""{0}"" ""{1}"" ""{2}"" {3} ""{4}"" {5} ""{6}"" ""{7}""",
            Path.Combine(Root, "stubs", "init-console.py"), Exe, Path.Combine(Game, "LanreTecCMD.exe"), String.Join(" ", Fields), Kind, Game & "/", Java, Args)) With {.UseShellExecute = False})
        Init.WaitForExit()
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(Game, "LanreTecCMD.exe") & """") With {.UseShellExecute = False, .RedirectStandardInput = True, .WorkingDirectory = Game}
        Start.EnvironmentVariables("STANDIN_GAME_SECONDS") = "0"
        Dim P = Process.Start(Start)
        ' The whole input is written and the stream then closed, so any later read finds end of
        ' stream; "" means nothing is typed.
        P.StandardInput.Write(Input)
        P.StandardInput.Close()
        ' Its message boxes (windows named LanreTecCMD) are answered with Enter, as a click on OK.
        For i = 1 To 40
            ' This gives the launcher at most 40 rounds of 500 ms, about 20 s; after each round it
            ' hasn't exited, Enter goes to a visible window titled exactly LanreTecCMD.
            If P.WaitForExit(500) Then Exit For
            Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ^LanreTecCMD$ windowfocus key Return") With {.UseShellExecute = False}).WaitForExit()
        Next
        If Not P.HasExited Then P.Kill()
        ' Kind "1" runs the game in .minecraft/bin, so its log is written there; other kinds write
        ' it in the game folder.
        Dim Log As String = Path.Combine(Game, IIf(Kind = "1", ".minecraft/bin/", ""), "java-standin.log")
        For i = 1 To 50
            ' The log may still be filling after the launcher exits, so this waits up to 50 × 100
            ' ms for a non-empty file; "" means no game ran, which the refusal test expects.
            If File.Exists(Log) AndAlso New FileInfo(Log).Length > 0 Then Return File.ReadAllText(Log)
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub OfflineModeStartsTheNewGameWithTheName()
        Assert.Equal("-cp .minecraft\versions\1.7.10\1.7.10.jar Main Steve" & vbLf, Run("2", "", "3", "Steve", "-"))
    End Sub

    <Fact>
    Public Sub MineLoginSignsInAndStartsTheOldGameInItsBinFolder()
        Assert.Equal("-cp minecraft.jar net.minecraft.client.Minecraft Steve" & vbLf, Run("1", "", "1", "Steve", "secret"))
    End Sub

    <Fact>
    Public Sub MineLoginRefusalEndsWithoutAGame()
        Assert.Equal("", Run("2", "", "1", "Steve", "wrong"))
    End Sub

    <Fact>
    Public Sub LegacyLoginStartsWithTheReturnedNameAndSession()
        Assert.Matches("^-cp \S+ Main Steve [0-9a-f]{32}\n$", Run("2", "", "2", "Steve", "secret"))
    End Sub

    <Fact>
    Public Sub SkinmeListsTheCharactersAndStartsTheChosenOne()
        ' The "2" typed on input chooses one of the listed characters: the sign-in is as Alex, but
        ' the game starts as Kai.
        Assert.Matches("^-cp \S+ Main Kai [0-9a-f]{32}\n$", Run("2", "2", "4", "Alex", "secret"))
    End Sub
End Class
