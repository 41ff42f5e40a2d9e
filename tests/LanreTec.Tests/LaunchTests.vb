''' <summary>
''' json_analyse on version files of each kind.
''' </summary>
Public Class LaunchTests
    ''' <summary>
    ''' A version with three libraries: a plain one, one with natives and a META-INF exclude, and
    ''' one disallowed on linux. Other tests edit this text with Replace, so changing its wording
    ''' can silently break those edits.
    ''' </summary>
    Const Parent As String = "{""id"": ""1.7.10"", ""type"": ""release"", ""assets"": ""1.7.10"", ""mainClass"": ""net.minecraft.client.main.Main"", ""minecraftArguments"": ""--username ${auth_player_name}"", " &
        """libraries"": [{""name"": ""com.example:demo:1.0""}, {""name"": ""org.lwjgl.lwjgl:lwjgl-platform:2.9.1"", ""natives"": {""linux"": ""natives-linux"", ""windows"": ""natives-windows""}, ""extract"": {""exclude"": [""META-INF/""]}}, " &
        "{""name"": ""tv.twitch:twitch:5.16"", ""rules"": [{""action"": ""allow""}, {""action"": ""disallow"", ""os"": {""name"": ""linux""}}]}]}"

    <Fact>
    Public Sub AnalysesNewLegacyAndInheritingVersions()
        StartTests.NewGameFolder()
        BaseMain.MC_Info = New List(Of BaseMain._MC_info)
        Dim V = BaseJSON.json_analyse(Parent, "", False, True)
        ' A version with minecraftArguments analyses as V16, one with processArguments as Legacy,
        ' and an empty object as err.
        Assert.Equal(BaseMain.MC_info_.V16, V.Info)
        Assert.Equal(3, V.libraries.Length)
        Assert.True(V.libraries(1).Native.Is)
        Assert.Equal("natives-windows", V.libraries(1).Native.windows)
        Assert.Equal({"META-INF/"}, V.libraries(1).Native.exclude)
        ' Of the allow rule and the disallow rule, the one kept is the disallow, with its os name;
        ' action False records it.
        Assert.False(V.libraries(2).rules.action)
        Assert.Equal("linux", V.libraries(2).rules.osname)
        ' The name group:artifact:version becomes a path with backslashes: the group's dots become
        ' folders, then the artifact, the version and artifact-version.jar, so
        ' com.example:demo:1.0 gives com\example\demo\1.0\demo-1.0.jar.
        Assert.Equal("com\example\demo\1.0\demo-1.0.jar", BaseJSON.GetPath(V.libraries(0).Name))

        Assert.Equal(BaseMain.MC_info_.Legacy, BaseJSON.json_analyse("{""id"": ""1.5"", ""processArguments"": ""legacy"", ""libraries"": []}", "", False, True).Info)
        Assert.Equal(BaseMain.MC_info_.err, BaseJSON.json_analyse("{}", "", False, True).Info)

        ' The parent is registered in MC_Info, with its name, json path and file on disk, so that
        ' the child's inheritsFrom "1.7.10" can be resolved.
        V.Name = "1.7.10"
        V.JSONPath = ".minecraft\versions\1.7.10\1.7.10.json"
        File.WriteAllText(".minecraft/versions/1.7.10/1.7.10.json", Parent)
        BaseMain.MC_Info.Add(V)
        Dim Child = BaseJSON.json_analyse("{""id"": ""1.7.10-Forge"", ""inheritsFrom"": ""1.7.10"", ""mainClass"": ""net.minecraft.launchwrapper.Launch"", ""libraries"": [{""name"": ""net.minecraftforge:forge:10.13""}]}", "", True, True)
        Assert.Equal("net.minecraft.launchwrapper.Launch", Child.mainClass)
        Assert.Equal("--username ${auth_player_name}", Child.minecraftArguments)
        Assert.Equal("1.7.10", Child.jar)
        Assert.Equal("1.7.10", Child.Assets)
        ' The child's own library comes first, then the parent's in their order; jar and assets
        ' come from the parent, and mainClass comes from the child.
        Assert.Equal({"net.minecraftforge:forge:10.13", "com.example:demo:1.0", "org.lwjgl.lwjgl:lwjgl-platform:2.9.1", "tv.twitch:twitch:5.16"}, Child.libraries.Select(Function(L) L.Name).ToArray)
    End Sub

    <Fact>
    Public Sub UnzipsNativesWithoutExcludedEntries()
        Dim Game = StartTests.NewGameFolder()
        ' The same path GetPath would give for the natives library, with the windows classifier
        ' added to the file name.
        Dim Jar = Path.Combine(Game, ".minecraft", "libraries", "org", "lwjgl", "lwjgl", "lwjgl-platform", "2.9.1", "lwjgl-platform-2.9.1-natives-windows.jar")
        Directory.CreateDirectory(Path.GetDirectoryName(Jar))
        Using Z = Compression.ZipFile.Open(Jar, Compression.ZipArchiveMode.Create)
            For Each Name In {"lwjgl.dll", "META-INF/MANIFEST.MF"}
                Using W As New StreamWriter(Z.CreateEntry(Name).Open())
                    W.Write("native " & Name)
                End Using
            Next
        End Using
        Dim V = BaseJSON.json_analyse(Parent, "", False, True)
        Assert.True(BaseZip.UnzipNatives(V))
        ' NativePath ends with a backslash, so it is trimmed before Path.Combine; the files are
        ' extracted under .minecraft/Native/NativePath.
        Assert.Equal("native lwjgl.dll", File.ReadAllText(Path.Combine(Game, ".minecraft", "Native", V.NativePath.TrimEnd("\"c), "lwjgl.dll")))
        Assert.False(Directory.Exists(Path.Combine(Game, ".minecraft", "Native", V.NativePath.TrimEnd("\"c), "META-INF")))
        ' A newer library lists its downloads before its natives, as version files do; the file its
        ' classifier names holds the dll stored, without compression.
        Dim Stored As String = ".minecraft/libraries/custom/lwjgl-natives.jar"
        Directory.CreateDirectory(Path.GetDirectoryName(Stored))
        File.WriteAllBytes(Stored, StoredZip("lwjgl.dll", Text.Encoding.ASCII.GetBytes("stored lwjgl.dll")))
        ' The natives file is found by the classifier's path, custom/lwjgl-natives.jar, and not
        ' from the library's name; sha1 "-" and size 0 put no check on the file.
        Dim NewStyle As String = "{""id"": ""1.8"", ""libraries"": [{""downloads"": {""classifiers"": {""natives-windows"": {""path"": ""custom/lwjgl-natives.jar"", ""sha1"": ""-"", ""size"": 0, ""url"": ""https://libraries.minecraft.net/custom/lwjgl-natives.jar""}}}, " &
            """name"": ""org.lwjgl.lwjgl:lwjgl-platform:2.9.4"", ""natives"": {""linux"": ""natives-linux"", ""windows"": ""natives-windows""}, ""extract"": {""exclude"": [""META-INF/""]}}]}"
        V = BaseJSON.json_analyse(NewStyle, "", False, True)
        Assert.True(BaseZip.UnzipNatives(V))
        Assert.Equal("stored lwjgl.dll", File.ReadAllText(Path.Combine(Game, ".minecraft", "Native", V.NativePath.TrimEnd("\"c), "lwjgl.dll")))
        ' A jar whose entry can't be inflated fails the unpacking, and with it the launch.
        Dim Damaged As Byte() = File.ReadAllBytes(Jar)
        ' Offsets 26 and 28 of the first local header hold the name and extra-field lengths, so 30
        ' plus both is where the first entry's compressed data begins. A first deflate byte of
        ' 0xFF sets the reserved block type, so inflating it fails.
        Damaged(30 + BitConverter.ToUInt16(Damaged, 26) + BitConverter.ToUInt16(Damaged, 28)) = &HFF
        File.WriteAllBytes(Jar, Damaged)
        ' Analysed again from Parent, so the damaged jar is the natives file that is looked up.
        V = BaseJSON.json_analyse(Parent, "", False, True)
        Assert.False(BaseZip.UnzipNatives(V))
    End Sub

    ' A zip of one entry stored without compression (method 0).
    Private Shared Function StoredZip(Name As String, Data As Byte()) As Byte()
        ' A bitwise CRC-32 with the zip polynomial in reflected form, started at all ones; it is
        ' inverted (Not Crc) where it is written.
        Dim Crc As UInteger = &HFFFFFFFFUI
        For Each B In Data
            Crc = Crc Xor B
            For k = 1 To 8
                Crc = If((Crc And 1UI) = 1UI, (Crc >> 1) Xor &HEDB88320UI, Crc >> 1)
            Next
        Next
        Dim M As New MemoryStream, W As New BinaryWriter(M), N = Text.Encoding.ASCII.GetBytes(Name)
        ' The local header: signature, version 20, flags 0, method 0 (stored), time and date as
        ' one zero UInteger, CRC, then compressed and uncompressed size, equal because nothing is
        ' compressed, name length, extra length 0, name and data.
        W.Write(&H4034B50UI) : W.Write(20S) : W.Write(0S) : W.Write(0S) : W.Write(0UI) : W.Write(Not Crc) : W.Write(Data.Length) : W.Write(Data.Length) : W.Write(CShort(N.Length)) : W.Write(0S) : W.Write(N) : W.Write(Data)
        ' Where the central directory starts; the end record needs this offset, and the size is
        ' measured from it.
        Dim Central = M.Position
        ' The central record repeats the header fields, then gives zero comment length, disk
        ' number, internal and external attributes, and local header offset 0, since the only
        ' entry starts the file.
        W.Write(&H2014B50UI) : W.Write(20S) : W.Write(20S) : W.Write(0S) : W.Write(0S) : W.Write(0UI) : W.Write(Not Crc) : W.Write(Data.Length) : W.Write(Data.Length) : W.Write(CShort(N.Length)) : W.Write(0S) : W.Write(0S) : W.Write(0S) : W.Write(0S) : W.Write(0UI) : W.Write(0UI) : W.Write(N)
        ' The end record: disk numbers 0, one entry on this disk and one in all, the central
        ' directory's size and offset, and no comment.
        W.Write(&H6054B50UI) : W.Write(0S) : W.Write(0S) : W.Write(1S) : W.Write(1S) : W.Write(CInt(M.Position - Central)) : W.Write(CInt(Central)) : W.Write(0S)
        Return M.ToArray
    End Function

    <Fact>
    Public Sub RefusesAnEmptyNameZeroMemoryAndAMissingLibrary()
        Dim Game = StartTests.ReadyGame()
        ' Each refusal shows exactly one message: an empty name gives langMsg(28), memory "0"
        ' gives langMsg(46), and a library missing from disk gives langMsg(72).
        Dim Seen = StartTests.Launch("1.7.10", "", "", 0, "1024")
        Assert.Equal({language.langMsg(28)}, Seen)
        Seen = StartTests.Launch("1.7.10", "Steve", "", 0, "0")
        Assert.Equal({language.langMsg(46)}, Seen)
        File.WriteAllText(".minecraft/versions/1.7.10/1.7.10.json", "{""id"": ""1.7.10"", ""mainClass"": ""Main"", ""libraries"": [{""name"": ""com.example:gone:1.0""}]}")
        Seen = StartTests.Launch("1.7.10", "Steve", "", 0, "1024")
        Assert.Equal({language.langMsg(72).Replace("\n", vbCrLf)}, Seen)
    End Sub

    <Fact>
    Public Sub TheGameErrorStreamIsReadWithoutWaitingOnTheGame()
        Dim Game = StartTests.ReadyGame()
        Assert.True(DownloadMC.Download("http://s3.amazonaws.com/Minecraft.Download/versions/1.8/1.8.json", False))
        Dim Java = Path.Combine(Game, "jre", "bin")
        Try
            ' Console Java whose game writes 100 KB to its error stream, then ends (or is ended after 20 s).
            StartTests.Main().CheckBox3.Checked = True
            ' 100000 bytes on the error stream are enough to block the writer unless the stream is
            ' drained while the game runs. The 15 s bound, below timeout's 20 s, shows that the
            ' launcher reads as it goes.
            Script(Path.Combine(Java, "java.exe"), "timeout 20 sh -c 'yes game log line | head -c 100000 >&2'; exit 1")
            Dim Clock = Stopwatch.StartNew()
            Assert.Equal({language.langMsg(41).Replace("\n", vbNewLine), "Diagnosis"}, StartTests.Launch("1.8", "Steve", "", 0, "1024", "No", ""))
            Assert.InRange(Clock.ElapsedMilliseconds, 0, 15000)
            ' A game that stays up small, with an error: it is ended, then its error stream read.
            StartTests.Main().CheckBox3.Checked = False
            ' exec keeps the process up for 20 s, so staying under 15 s shows that the launcher
            ' ends the game and does not wait for it.
            Script(Path.Combine(Java, "javaw.exe"), "echo 'game error' >&2; exec sleep 20")
            Clock.Restart()
            Assert.Equal({language.langMsg(41).Replace("\n", vbNewLine), "Diagnosis"}, StartTests.Launch("1.8", "Steve", "", 0, "1024", "No", ""))
            Assert.InRange(Clock.ElapsedMilliseconds, 0, 15000)
        Finally
            ' Restored in Finally even when an assertion fails, so later launches from the same
            ' form use javaw.exe.
            StartTests.Main().CheckBox3.Checked = False
        End Try
    End Sub

    Private Shared Sub Script(Name As String, Body As String)
        ' The script has LF line ends and a sh header, and chmod makes it runnable under the Java
        ' executable's name.
        File.WriteAllText(Name, "#!/bin/sh" & vbLf & Body & vbLf)
        Process.Start("chmod", "+x " & Name).WaitForExit()
    End Sub

    <Fact>
    Public Sub DiagnosisSendsTheCrashReportWithTheForgeLog()
        StartTests.ReadyGame()
        BaseMain.LauncherPath = "\"
        Directory.CreateDirectory(".minecraft/crash-reports")
        File.WriteAllText(".minecraft/crash-reports/crash-client.txt", "java.lang.OutOfMemoryError: Java heap space")
        File.WriteAllText(".minecraft/ForgeModLoader-client-0.log", "[FML]: Forge Mod Loader started")
        ' GC.KeepAlive keeps the window referenced while its dialogs run; "Yes" sends the crash
        ' report with the log, and the reply shown is the out-of-memory advice.
        Dim Seen = Dialogs.Answering(Sub() GC.KeepAlive(New Diagnosis(Parent, "")), "Yes", "")
        Assert.Equal({language.langMsg(41).Replace("\n", vbNewLine), "The game ran out of memory: give it less or more memory in the settings."}, Seen)
    End Sub

    <Fact>
    Public Sub OldStyleLaunchRunsInTheBinFolder()
        Dim Game = StartTests.ReadyGame()
        For Each Name In {"jinput.jar", "lwjgl.jar", "lwjgl_util.jar", "minecraft.jar"}
            File.Delete(Path.Combine(Game, ".minecraft", "bin", Name))
            ' Each bin jar becomes an empty zip, so minecraft.jar lacks its main class and the
            ' start fails.
            Compression.ZipFile.Open(Path.Combine(Game, ".minecraft", "bin", Name), Compression.ZipArchiveMode.Create).Dispose()
        Next
        Directory.CreateDirectory(Path.Combine(Game, ".minecraft", "bin", "natives"))
        BaseMain.mypath = Game & "\"
        ' minecraft.jar lacks its main class here, so the start fails and the diagnosis is declined.
        Dim Seen = StartTests.Launch(language.langMsg(8) & ".minecraft\bin", "Steve", "", 0, "512", "No", "")
        Assert.Equal(language.langMsg(41).Replace("\n", vbNewLine), Seen(0))
        ' The command is expected to hold fixed java2d flags, the four bin jars on the class path
        ' in this order, and .\natives as the library path.
        Assert.StartsWith("-Xmx512m -Dsun.java2d.noddraw=true -Dsun.java2d.pmoffscreen=false -Dsun.java2d.d3d=false -Dsun.java2d.opengl=false -cp jinput.jar;lwjgl.jar;lwjgl_util.jar;minecraft.jar -Djava.library.path=.\natives net.minecraft.client.Minecraft Steve", File.ReadAllText(Path.Combine(Game, ".minecraft", "bin", "java-standin.log")))
    End Sub

    <Fact>
    Public Sub LegacyLaunchPutsTheLibrariesOnTheClassPathAndUnpacksTheNatives()
        Dim Game = StartTests.ReadyGame()
        Directory.CreateDirectory(".minecraft/versions/1.5.2")
        ' Parent becomes 1.5.2 with legacy assets. The minecraftArguments key becomes
        ' processArguments "legacy", and its old value moves to an extra key x. The main class
        ' becomes net.minecraft.Missing.
        File.WriteAllText(".minecraft/versions/1.5.2/1.5.2.json", Parent.Replace("""id"": ""1.7.10""", """id"": ""1.5.2""").Replace("""assets"": ""1.7.10""", """assets"": ""legacy""").Replace("""minecraftArguments""", """processArguments"": ""legacy"", ""x""").Replace("net.minecraft.client.main.Main", "net.minecraft.Missing"))
        For Each Jar In {".minecraft/versions/1.5.2/1.5.2.jar", ".minecraft/libraries/com/example/demo/1.0/demo-1.0.jar", ".minecraft/libraries/org/lwjgl/lwjgl/lwjgl-platform/2.9.1/lwjgl-platform-2.9.1-natives-windows.jar"}
            Directory.CreateDirectory(Path.GetDirectoryName(Jar))
            Using Z = Compression.ZipFile.Open(Jar, Compression.ZipArchiveMode.Create)
                ' Each jar gets an empty lwjgl.dll entry; only the natives jar is unpacked into
                ' Native.
                Z.CreateEntry("lwjgl.dll").Open().Dispose()
            End Using
        Next
        ' The legacy assets lack the Chinese language file: go on (langMsg(47)), then decline the diagnosis.
        Dim Seen = StartTests.Launch("1.5.2", "Steve", "", 0, "512", "Yes", "No", "")
        Assert.Equal({language.langMsg(47).Replace("\n", vbCrLf), language.langMsg(41).Replace("\n", vbNewLine), "Diagnosis"}, Seen)
        Dim Natives = Path.GetFileName(Directory.GetDirectories(".minecraft/Native").Single)
        ' The class path holds demo and twitch (twitch's rule disallows only linux), then the
        ' version jar. The natives library is not on it, and the paths are relative to .minecraft.
        Assert.Equal("-Xmx512m -Djava.library.path=Native\" & Natives & "\ -cp libraries\com\example\demo\1.0\demo-1.0.jar;libraries\tv\twitch\twitch\5.16\twitch-5.16.jar;versions\1.5.2\1.5.2.jar net.minecraft.Missing Steve -" & vbLf, File.ReadAllText(".minecraft/java-standin.log"))
    End Sub
End Class
