' Holds the launcher's shared state and startup logic. Init runs the steps in order: it finds the
' processor architecture, detects Java, prepares the download progress slots, sets the OS name and
' loads the saved settings. Other code then reads these module fields. Java detection reads the
' JavaSoft registry keys into _JavaInfo arrays for each bitness and wraps them in a _JavaState,
' which picks a default javaw path. JavaMap later resolves a chosen entry back to a path through
' the shared Java field. _MC_info holds one version description and writes itself back to JSON
' text. Option Compare Text makes every string comparison here case-insensitive, so "badfile" and
' "NOTHING" also match.
Option Compare Text
Imports Microsoft.Win32
Imports System.Text


Namespace LanreTec
Friend Module BaseMain


#Region "Class"
    ''' <summary>
    ''' Pairs a message with an optional owner form. Instances can wait in MsgQ until Show is
    ''' called.
    ''' </summary>
    Friend Class MsgBox_
        Friend Msg As String
        Friend Handle As Form
        Sub New(ByVal Msg As String, Optional ByVal Handle As Form = Nothing)
            Me.Msg = Msg
            Me.Handle = Handle
        End Sub
        ''' <summary>
        ''' Chooses the owner in this order: the given form, then LastForm, then Frmmain. A form
        ''' whose handle is not created yet is swapped for Frmmain, and if Frmmain has no handle
        ''' either, the ownerless MsgBox is used. The owner is stored in LastForm so that later
        ''' messages without a form reuse it. Both fields are cleared afterwards, so a second Show
        ''' on the same instance has no message.
        ''' </summary>
        Sub Show()
            If Handle Is Nothing Then Handle = LastForm
            If Handle Is Nothing Then Handle = Frmmain
            If Not Handle.IsHandleCreated Then Handle = Frmmain
            If Not Handle.IsHandleCreated Then
                MsgBox(Msg)
            Else
                MessageBox.Show(Handle, Msg, My.Application.Info.ProductName)
            End If
            LastForm = Handle
            Msg = Nothing
            Handle = Nothing
        End Sub
    End Class
    ''' <summary>
    ''' Refers to an installed Java by bitness plus an index into Java.X86 or Java.X64. The path is
    ''' looked up in the module Java field each time ToString runs, so it follows any later
    ''' detection.
    ''' </summary>
    Friend Structure JavaMap
        Private X As PROCESSORState
        Private index As Long
        ''' <summary>
        ''' With Err and index 0 this returns DefaultJavaw. With Err and any other index it falls
        ''' through to the X86 branch, because Err is not X64. Example: New
        ''' JavaMap(PROCESSORState.X64, 1).ToString gives Java.X64(1).Path.
        ''' </summary>
        Public Overrides Function ToString() As String
            If X = PROCESSORState.Err Then
                Select Case index
                    Case 0
                        Return Java.DefaultJavaw
                End Select
            End If
            If X = PROCESSORState.X64 Then
                Return Java.X64(index).Path
            Else
                Return Java.X86(index).Path
            End If
        End Function
        Friend Function GetX() As PROCESSORState
            Return X
        End Function
        Sub New(ByVal X As PROCESSORState, ByVal index As Long)
            Me.X = X
            Me.index = index
        End Sub
    End Structure
    ''' <summary>
    ''' Holds one game version's parsed description. ToString serialises the fields back into JSON
    ''' text.
    ''' </summary>
    Friend Class _MC_info
        Friend Path As String
        Friend Java As String
        Friend Cmd As String
        Friend Args As String
        Friend Info As MC_info_
        Friend ID As String
        Friend time As String
        Friend releaseTime As String
        Friend type As String
        Friend processArguments As String
        Friend minecraftArguments As String
        Friend minimumLauncherVersion As String
        Friend libraries() As Libs
        Friend mainClass As String
        Friend JSONPath As String
        Friend Assets As String
        Friend Virtual As Virtual
        Friend inheritsFrom As String
        Friend inheritsIndex As Integer
        Friend jar As String
        Friend Name As String
        Friend NativePath As String
        Friend IsV18UpdateInfo As Boolean = False
        Friend ClientInfo As Downloadsinfo
        Friend ServerInfo As Downloadsinfo
        Friend assetIndex As assetIndexInfo

        Private Const JSONSTR As String = "{""id: ""1.7.5"",
""time"": ""%2"",
""releaseTime"": ""%3"",""type"": ""%4"",""minecraftArguments"": ""%5"",""minimumLauncherVersion"": %6,""assets"": ""%7"",""libraries"": [%8],""mainClass"": ""%9"""

        Private Const __inheritsFrom As String = """inheritsFrom"": ""%1"""
        Private Const __jar As String = """jar"": ""%1"""
        ''' <summary>
        ''' BStr emits a quoted "key": "value" pair and BObj emits the value unquoted, both ending
        ''' in a comma. Builders append pieces and then drop the last comma with S.Remove(S.Length -
        ''' 1, 1) before closing a brace or bracket. Example: BStr with id and 1.7.10 gives "id":
        ''' "1.7.10",
        ''' </summary>
        Private Const BStr As String = """%1"": ""%2"","
        Private Const BObj As String = """%1"": %2,"
        ''' <summary>
        ''' Same as BStr and BObj but also open a new object with "{", which starts each library
        ''' entry.
        ''' </summary>
        Private Const LibStr As String = "{""%1"": ""%2"","
        Private Const LibObj As String = "{""%1"": %2,"
        ''' <summary>
        ''' Wraps the OS-to-classifier pairs in braces and adds an extract block that excludes
        ''' META-INF/.
        ''' </summary>
        Private Const NativeStr As String = "{%1},""extract"": {""exclude"": [""META-INF/""]}"

        ''' <summary>
        ''' Builds the rules array. With action set, the result is one object holding "action":
        ''' "allow" and the os object. Otherwise an allow object is closed on its own and a disallow
        ''' object carrying the os object follows. Example: action False, osname "osx", osver ""
        ''' gives [{"action": "allow"},{"action": "disallow","os": {"name": "osx"}}].
        ''' </summary>
        Private Function GetRule(ByVal Rule As mc_rule) As String
            Dim S As New System.Text.StringBuilder
            S.Append("[{")
            If Rule.action Then
                S.Append(BStr.Replace("%1", "action").Replace("%2", "allow"))
            Else
                S.Append(BStr.Replace("%1", "action").Replace("%2", "allow"))
                S.Remove(S.Length - 1, 1)
                S.Append("},{")
                S.Append(BStr.Replace("%1", "action").Replace("%2", "disallow"))
            End If
            Dim Rules = "{"
            ' The version pair keeps its trailing comma so that the name pair can follow it inside
            ' the same os object.
            If Not Rule.osver = "" Then Rules += BStr.Replace("%1", "version").Replace("%2", Rule.osver)
            Rules += """name"": """ & Rule.osname & """}"
            S.Append(BObj.Replace("%1", "os").Replace("%2", Rules))
            S.Remove(S.Length - 1, 1)
            S.Append("}]")
            GetRule = S.ToString
        End Function
        ''' <summary>
        ''' Adds only the platforms whose classifier is non-empty and not "no". At least one
        ''' platform must pass, because the final Remove needs a trailing comma to drop.
        ''' </summary>
        Private Function GetNative(ByVal Native As mc_Native) As String
            Dim S As New System.Text.StringBuilder
            Dim Rules = ""
            If Not Native.linux Is Nothing AndAlso Not Native.linux = "" AndAlso Not Native.linux = "no" Then Rules += BStr.Replace("%1", "linux").Replace("%2", Native.linux)
            If Not Native.windows Is Nothing AndAlso Not Native.windows = "" AndAlso Not Native.windows = "no" Then Rules += BStr.Replace("%1", "windows").Replace("%2", Native.windows)
            If Not Native.osx Is Nothing AndAlso Not Native.osx = "" AndAlso Not Native.osx = "no" Then Rules += BStr.Replace("%1", "osx").Replace("%2", Native.osx)
            S.Append(Rules)
            S.Remove(S.Length - 1, 1)
            Return NativeStr.Replace("%1", S.ToString)
        End Function

        ''' <summary>
        ''' Writes the top-level fields, then inheritsFrom and jar only when they are non-empty,
        ''' then one object per library. The text is handed to the JSON helper, and the result is
        ''' whatever J.Q yields as a string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim S As New System.Text.StringBuilder

            S.Append("{")

            With Me
                S.Append(BStr.Replace("%1", "id").Replace("%2", .ID))
                S.Append(BStr.Replace("%1", "time").Replace("%2", .time))
                S.Append(BStr.Replace("%1", "releaseTime").Replace("%2", .releaseTime))
                S.Append(BStr.Replace("%1", "type").Replace("%2", .type))
                S.Append(BStr.Replace("%1", "minecraftArguments").Replace("%2", .minecraftArguments))
                ' Written unquoted, so minimumLauncherVersion must hold text that is valid as a
                ' bare JSON value, such as a number.
                S.Append(BObj.Replace("%1", "minimumLauncherVersion").Replace("%2", .minimumLauncherVersion))
                S.Append(BStr.Replace("%1", "assets").Replace("%2", .Assets))
                S.Append(BStr.Replace("%1", "mainClass").Replace("%2", .mainClass))

                If Not inheritsFrom Is Nothing AndAlso Not inheritsFrom = "" Then S.Append(BStr.Replace("%1", "inheritsFrom").Replace("%2", inheritsFrom))
                If Not jar Is Nothing AndAlso Not jar = "" Then S.Append(BStr.Replace("%1", "jar").Replace("%2", jar))
            End With

            S.Append("""libraries"": [")
            For Each Li In libraries
                S.Append(LibStr.Replace("%1", "name").Replace("%2", Li.Name))
                If Not Li.checksums = "" Then S.Append(BObj.Replace("%1", "checksums").Replace("%2", Li.checksums))
                ' serverreq is written only when clientreq is set and serverreq is False, and it
                ' is lowercased to false.
                If Li.clientreq Then
                    S.Append(BStr.Replace("%1", "clientreq").Replace("%2", Li.clientreq))
                    If Not Li.serverreq Then S.Append(BStr.Replace("%1", "serverreq").Replace("%2", Li.serverreq.ToString.ToLower))
                End If
                If Not Li.comment = "" Then S.Append(BStr.Replace("%1", "comment").Replace("%2", Li.comment))
                If Not Li.Url = "" Then S.Append(BStr.Replace("%1", "url").Replace("%2", Li.Url))
                ' rules and natives are emitted only when their presence flags (has, Is) are set.
                ' Otherwise the structures are ignored.
                If Li.rules.has Then S.Append(BObj.Replace("%1", "rules").Replace("%2", GetRule(Li.rules)))
                If Li.Native.Is Then S.Append(BObj.Replace("%1", "natives").Replace("%2", GetNative(Li.Native)))
                ' Drops the comma after the library's last property before "}," closes the entry.
                S.Remove(S.Length - 1, 1)
                S.Append("},")

            Next
            ' Drops the comma after the last library entry before closing the array and the root
            ' object.
            S.Remove(S.Length - 1, 1)
            S.Append("]}")
            Dim J = New JSON
            J.JSONStr = S.ToString
            Return J.Q.ToString
        End Function
        ''' <summary>
        ''' MemberwiseClone makes a shallow copy, so the libraries array and the other reference
        ''' fields stay shared with the original.
        ''' </summary>
        Friend Function Clone() As _MC_info
            Return MemberwiseClone()
        End Function
        Friend Structure Downloadsinfo
            Friend SHA1 As String
            Friend size As String
            Friend url As String
        End Structure
        Friend Structure assetIndexInfo
            Friend id As String
            Friend SHA1 As String
            Friend size As String
            Friend url As String
            Friend totalsize As String
        End Structure
    End Class
#End Region

#Region "Structure"
    ''' <summary>
    ''' One library entry. V18 and artifact carry the per-file download details, and Native and
    ''' rules feed GetNative and GetRule when serialising.
    ''' </summary>
    Friend Structure Libs
        Friend Structure Downloadsinfo
            Friend SHA1 As String
            Friend size As String
            Friend url As String
            Friend path As String
        End Structure
        Public Name As String
        Public Url As String
        Public serverreq As Boolean
        Public comment As String
        Public IsOk As Boolean
        Public checksums As String
        Public clientreq As Boolean
        Public Native As mc_Native
        Public rules As mc_rule
        Public V18 As Boolean
        Public artifact As Downloadsinfo
        Function Clone() As Libs
            Return MemberwiseClone()
        End Function
    End Structure
    Friend Structure _JavaState
        Friend X86() As BaseMain._JavaInfo
        Friend X64() As BaseMain._JavaInfo
        Friend X64Javaw As String
        Friend X86Javaw As String
        Friend DefaultJavaw As String
        Friend None As Boolean
        Friend HasX86 As Boolean
        Friend HasX64 As Boolean
        ''' <summary>
        ''' Scans each array from its highest index down and keeps the first path that is not
        ''' "BadFile". DefaultJavaw ends up as the X64 pick when one exists, otherwise as the X86
        ''' pick. Example: X64 = {A, BadFile} skips index 1 and takes A. An empty array from
        ''' CheckReg has UBound -1, so its loop never runs and that bitness is marked absent. None
        ''' is forced True when neither bitness has a path.
        ''' </summary>
        Sub New(ByVal None As Boolean, Optional ByVal X86() As BaseMain._JavaInfo = Nothing, Optional ByVal X64() As BaseMain._JavaInfo = Nothing)
            Me.None = None
            Me.X86 = X86
            Me.X64 = X64
            HasX64 = True
            HasX86 = True
            X86Javaw = ""
            X64Javaw = ""
            DefaultJavaw = ""
            If Not X86 Is Nothing Then
                For i = UBound(X86) To 0 Step -1
                    If Not X86(i).Path = "BadFile" Then
                        X86Javaw = X86(i).Path
                        DefaultJavaw = X86Javaw
                        Exit For
                    End If
                Next
            End If
            If Not X64 Is Nothing Then
                For i = UBound(X64) To 0 Step -1
                    If Not X64(i).Path = "BadFile" Then
                        X64Javaw = X64(i).Path
                        DefaultJavaw = X64Javaw
                        Exit For
                    End If
                Next
            End If
            If X86Javaw = "" Then HasX86 = False
            If X64Javaw = "" Then HasX64 = False
            If Not (HasX86 Or HasX64) Then Me.None = True
        End Sub
        ''' <summary>
        ''' Returns "None", "X86", "X64" or "X86+X64", depending on which bitness holds a usable
        ''' path.
        ''' </summary>
        Public Overrides Function ToString() As String
            If None = True Then Return "None"
            Dim R = ""
            If HasX86 Then
                R = "X86"
            End If
            If HasX64 Then
                If R = "" Then
                    R = "X64"
                Else
                    R += "+X64"
                End If
            End If
            Return R
        End Function
    End Structure
    ''' <summary>
    ''' Path holds either a javaw.exe path, "BadFile" when the JavaHome folder lacks javaw.exe, or
    ''' "" when the registry entry was unusable.
    ''' </summary>
    Friend Structure _JavaInfo
        Friend Path As String
        Friend Version As String
        Sub New(ByVal Path As String, ByVal Version As String)
            Me.Path = Path
            Me.Version = Version
        End Sub
    End Structure
    ''' <summary>
    ''' One download progress slot. Init sets slots 1 to 3 to Total 100, Value 0, hidden and Sleep.
    ''' </summary>
    Friend Structure DP
        Public Total As Long
        Public Value As Long
        Public Visabled As Boolean
        Public State As DownLoadProcessState
        Public Text As String
        Public obj As Object
        Public Name As String
        Public Val As Object
        Public Tag As Object
    End Structure
    ''' <summary>
    ''' Settings that Load_Setting and Save_Setting move to and from the registry. Memory and
    ''' JVM_Arguments hold the text "Nothing" when unset.
    ''' </summary>
    Friend Structure _SaveInfo
        Public UserName As String
        Public Memory As String
        Public JVM_Arguments As String
        Public GUID As String
        Public MsgID As Integer
        Public AllOk As Boolean
        Public VerSplit As Boolean
        Public AutoUpdate As Boolean
    End Structure
    Friend Structure _UpdateInfo
        Public NewVersion As String
        Public VersionType As VersionType
        Public FileType As FileType
        Public MsgInfo As MsgInfo
        Public Message As String
        Public FileUrl As String
    End Structure
    ''' <summary>
    ''' Per-OS classifier names for a native library. "no" or an empty value means none, and Is
    ''' marks that the natives block exists.
    ''' </summary>
    Friend Structure mc_Native
        Public linux As String
        Public windows As String
        Public osx As String
        Public exclude() As String
        Public [Is] As Boolean
        Public linux18 As Libs.Downloadsinfo
        Public win18 As Libs.Downloadsinfo
        Public osx18 As Libs.Downloadsinfo
    End Structure
    Friend Structure UrlPort
        Public Url As String
        Public Port As UInt16
    End Structure
    ''' <summary>
    ''' has marks that a rule exists. action chooses between a single allow rule and an allow rule
    ''' followed by a disallow rule for osname.
    ''' </summary>
    Friend Structure mc_rule
        Public has As Boolean
        Public action As Boolean
        Public osname As String
        Public osver As String
    End Structure
    Friend Structure UDI
        Public Suc As Byte
        Public NeedUpdate As Boolean
        Public UpdateInfo() As _UpdateInfo
        Public UpdateChange As Boolean
        Public ex As System.Exception
    End Structure
#End Region
    Friend Const TimeOut = 5000
    Public Enum ErrInfo As Byte
        Suc = 0
        UserNotFound
        PwdError
        NotFound
        [Error]
        Exist
        Data
        Url
        [String]
        NotState = 100
        UnknowCmd = 255
    End Enum

    Friend Enum PROCESSORState As Byte
        Err = 0
        X86 = &H20
        X64 = &H40
    End Enum
    Friend Enum MsgInfo As Integer
        j简体中文
        f繁体中文
        e英语
    End Enum
    Friend Enum VersionType As Integer
        Alpha
        Beta
        Reless
        推荐版本 = &H80
    End Enum
    Friend Enum FileType As Integer
        htm
        Zip
        Exe
        RAR
    End Enum
    Friend Enum Virtual As Integer
        NotExist
        [True]
        [False]
    End Enum
    Friend Enum DownLoadProcessState As Integer
        Sleep
        Forge
        Str
    End Enum
    Friend Enum MC_info_ As Byte
        Notanalyse
        old
        Legacy
        V16 = 4
        err = &H80
    End Enum
    ''' <summary>
    ''' Shared encoder instances: UnicodeEncoding is UTF-16 little-endian, and UTF8Encoding is
    ''' UTF-8.
    ''' </summary>
    Friend COO As New System.Text.UnicodeEncoding
    Friend CO As New System.Text.UTF8Encoding
    Friend OSPlat As String
    Friend Const BBS_Url = "http://www.mcbbs.net/thread-119479-1-1.html"
    Friend LauncherPath As String
    Friend BMCLAPI As Boolean
    Friend FrmmainInited As Boolean
    ''' <summary>
    ''' Default owner for MsgBox_.Show. Show updates it, and Init sets it to Frmmain.
    ''' </summary>
    Friend LastForm As Form
    Friend SelVersion As String
#Region "Var"
    Friend UpdateURL As String = "main.raldalia.example"
    Friend MsgQ As New Queue(Of MsgBox_)
    ''' <summary>
    ''' Filled by Init through CheckJava. CheckJava and DownJava also write it while no Java is
    ''' found.
    ''' </summary>
    Friend Java As _JavaState
    ''' <summary>
    ''' Must be set before CheckJava runs, because CheckJava chooses which registry keys to trust
    ''' from it.
    ''' </summary>
    Friend X As PROCESSORState
    Friend mypath As String
    Friend SaveInfo As _SaveInfo
    Friend MC_Info As List(Of _MC_info)
    Friend UpdateInfo As UDI
    ''' <summary>
    ''' Header written at the top of a settings text file. %1 is replaced by the launcher version,
    ''' and the file ends with an empty args: line for a Java command line.
    ''' </summary>
    Friend Const LRBSetting As String = "#LanreTec懒人包设定：
#创建文档启动器版本：%1
#请使用UTF-8格式存储此文件
#使用说明：
#    args:[java命令行]
#本文件中的定义将替代启动器中的显示内容
args:"
    ''' <summary>
    ''' Init sizes this to indexes 0 to 3 but fills only 1 to 3, so slot 0 keeps default values.
    ''' </summary>
    Friend DownLoadState() As DP
    Public RarPath As String
#End Region


    ''' <summary>
    ''' Adds a trailing backslash only when it is missing: "C:\a" becomes "C:\a\" and "C:\a\" is
    ''' unchanged. An empty string becomes "\".
    ''' </summary>
    Friend Function IIfPath(ByVal Path As String) As String
        IIfPath = IIf(Right(Path, 1) = "\", Path, Path + "\")
    End Function
    ''' <summary>
    ''' The order matters. X is set before CheckJava reads it, and settings load last. CheckJava can
    ''' show dialogs and offer a Java install during startup when none is found.
    ''' </summary>
    Friend Sub Init()
        mypath = IIfPath(My.Application.Info.DirectoryPath)
        'App.Path在我看来格式往往是我想要的就是 
        X = cmd_analyse()
        Java = CheckJava()
        UpdateInfo.Suc = 0
        MC_Info = New List(Of _MC_info)
        Dim L = 1
        ReDim DownLoadState(3)
        While L <= 3
            With DownLoadState(L)
                .Visabled = False
                .Total = 100
                .Value = 0
                .State = DownLoadProcessState.Sleep
                .Text = langUI(15)
            End With
            L += 1
        End While
        ' On a PlatformID not listed here, OSPlat keeps its previous value.
        Select Case Environment.OSVersion.Platform
            Case PlatformID.MacOSX
                OSPlat = "osx"
            Case PlatformID.Unix
                OSPlat = "linux"
            Case PlatformID.Win32S, PlatformID.Win32Windows, PlatformID.Win32NT, PlatformID.WinCE, PlatformID.Xbox
                OSPlat = "windows"
        End Select
        LastForm = Frmmain
        Load_Setting()
    End Sub
    ''' <summary>
    ''' LCase lets "AMD64" match. A missing variable gives "" and any other architecture maps to
    ''' Err, which CheckJava treats like X64.
    ''' </summary>
    Private Function cmd_analyse() As PROCESSORState
        Select Case LCase(Environ("PROCESSOR_ARCHITECTURE"))
            Case "x86" : cmd_analyse = PROCESSORState.X86
            Case "amd64" : cmd_analyse = PROCESSORState.X64
            Case Else : cmd_analyse = PROCESSORState.Err
        End Select
    End Function
    ''' <summary>
    ''' Platforms other than Windows return a short tag straight away. The three Win32 cases have
    ''' empty bodies, so they fall through to the version parsing below.
    ''' </summary>
    Public Function GetWinVer() As String
        Dim OSVer = "" ' 定义版本号变量
        Dim OSVer2() As String = My.Computer.Info.OSVersion.Split(".")
        Select Case My.Computer.Info.OSPlatform
            Case "Win32S" ' Windows 3.x
            Case "Win32Windows" ' Windows 95,98,Me
            Case "Win32NT"
            Case "WinCE" ' Microsoft Windows CE
                Return "CE"
            Case "Unix" ' Unix-like
                Return "unix"
            Case "Xbox" ' Xbox
                Return "xbox"
            Case "MacOSX" ' MAC OSX
                Return "mac"
            Case Else
                Return My.Computer.Info.OSPlatform
        End Select
        ' Example: OSVersion "6.1.7601" splits into {"6","1","7601"}, giving Val 6 and then minor
        ' 1, so the result is "Win7". Major 1 to 3 shows a message and End stops the whole
        ' program. Major 10 with a minor other than 0 returns "".
        Select Case Val(OSVer2(0))
            Case 1, 2, 3
                MsgBox(langMsg(1))
                End
            Case 4
                MsgBox(langMsg(2))
                OSVer = "Win9x"
            Case 5
                Select Case Val(OSVer2(1))
                    Case 0
                        OSVer = "Win2k"
                    Case Else
                        OSVer = "Winxp"
                End Select
            Case 6
                Select Case Val(OSVer2(1))
                    Case 0
                        OSVer = "Vista"
                    Case 1
                        OSVer = "Win7"
                    Case 2
                        OSVer = "Win8"
                    Case 3
                        OSVer = "Win8.1"
                    Case Else
                        OSVer = "Win10TP"
                End Select
            Case 10
                Select Case Val(OSVer2(1))
                    Case 0
                        OSVer = "Win10"
                End Select
            Case Else
                OSVer = "Future"
        End Select
        GetWinVer = OSVer
    End Function

    ''' <summary>
    ''' On X64 or Err, the plain JRE key is read as the 64-bit list and the Wow6432Node key as the
    ''' 32-bit list. On X86 only the plain key is read, as 32-bit. Example: X64 with only the
    ''' Wow6432Node key present returns a state with just an X86 list.
    ''' </summary>
    Friend Function CheckJava() As _JavaState
        Dim RegRoot1 = Registry.LocalMachine.OpenSubKey("SOFTWARE\JavaSoft\Java Runtime Environment")
        Dim RegRoot3 = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\JavaSoft\Java Runtime Environment")
        Select Case X
            Case PROCESSORState.Err, PROCESSORState.X64
                If RegRoot1 Is Nothing Then
                    If RegRoot3 Is Nothing Then
                        ' None unless DownJava installs one and reads it anew.
                        Java = New _JavaState(True)
                        ' The None state is stored in Java before DownJava runs. A successful
                        ' install lets DownJava overwrite Java through a nested CheckJava, and
                        ' returning Java then passes that result up.
                        DownJava()
                        Return Java
                    Else
                        Return New _JavaState(False, CheckReg(RegRoot3))
                    End If
                Else
                    If RegRoot3 Is Nothing Then
                        Return New _JavaState(False, , CheckReg(RegRoot1))
                    Else
                        Return New _JavaState(False, CheckReg(RegRoot3), CheckReg(RegRoot1))
                    End If
                End If
            Case Else
                If RegRoot1 Is Nothing Then
                    ' Same pattern as the 64-bit branch: store None, offer the install, then
                    ' return whatever Java holds afterwards.
                    Java = New _JavaState(True)
                    DownJava()
                    Return Java
                Else
                    Return New _JavaState(False, CheckReg(RegRoot1))
                End If
        End Select
    End Function
    ''' <summary>
    ''' Asks the user first. When InstallJava reports success, detection runs again. If the registry
    ''' is still empty, that nested CheckJava calls DownJava again and asks once more. When the
    ''' install fails, the user may open the manual download page in the default browser.
    ''' </summary>
    Friend Sub DownJava()
        If MsgBox(langMsg(12), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If InstallJava(True) Then
                MsgBox(langMsg(38)) '下载java完成
                Java = CheckJava()
            Else
                If MsgBox(langMsg(39), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Process.Start("http://www.java.com/zh_CN/download/manual.jsp")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores one entry per version subkey and grows the array by 10 each time Index reaches a
    ''' multiple of 10. An entry with an empty Path is overwritten by moving Index back. Example:
    ''' three subkeys with the second lacking JavaHome keep two entries, and the final ReDim gives
    ''' ListB(1). With no subkeys Index stays -1, and ReDim to -1 yields an empty array. "BadFile"
    ''' entries are kept.
    ''' </summary>
    Friend Function CheckReg(ByVal RegPath As RegistryKey) As _JavaInfo()
        Dim ListB(0) As _JavaInfo
        Dim Index As Long = -1
        For Each s In RegPath.GetSubKeyNames
            Index += 1
            If (Index Mod 10) = 0 Then ReDim Preserve ListB(Index + 10)
            ' RegPath.Name starts with the HKEY_LOCAL_MACHINE\ prefix. Removing it lets
            ' GetJavaInfo reopen the key relative to Registry.LocalMachine.
            ListB(Index) = GetJavaInfo(RegPath.Name.Replace("HKEY_LOCAL_MACHINE\", ""), s)
            If ListB(Index).Path = "" Then Index -= 1
        Next
        ReDim Preserve ListB(Index)
        Return ListB
    End Function
    ''' <summary>
    ''' Returns ("","") when JavaHome is missing or blank, or on any exception, including a subkey
    ''' that fails to open. Example: JavaHome "C:\Java\jre7" gives "C:\Java\jre7\bin\javaw.exe" if
    ''' that file exists, otherwise "BadFile" with the version.
    ''' </summary>
    Friend Function GetJavaInfo(ByVal RegPath As String, ByVal Version As String) As _JavaInfo
        Try
            Using RegKey = Registry.LocalMachine.OpenSubKey(RegPath & "\" & Version)
                Dim JavaHome As String = RegKey.GetValue("JavaHome")
                If JavaHome Is Nothing Then Return New _JavaInfo("", "")
                If JavaHome.Trim = "" Then Return New _JavaInfo("", "")
                If My.Computer.FileSystem.FileExists(IIfPath(JavaHome) + "bin\javaw.exe") Then
                    Return New _JavaInfo(IIfPath(JavaHome) + "bin\javaw.exe", Version)
                Else
                    Return New _JavaInfo("BadFile", Version)
                End If
            End Using
        Catch ex As Exception
            Return New _JavaInfo("", "")
        End Try
    End Function
    ''' <summary>
    ''' Any existing file at the target path is deleted first. If the delete fails, the error is
    ''' shown and nothing is written.
    ''' </summary>
    Friend Sub CreateShortcut(ByVal Arguments As String, ByVal LNKName As String, Optional ByVal Desktop As Boolean = True)
        Dim lnkpath As String
        If Desktop Then
            lnkpath = IIfPath(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)) + LNKName + ".lnk"
        Else
            lnkpath = ".\" & LNKName & ".vbe"
        End If
        If My.Computer.FileSystem.FileExists(lnkpath) Then
            Try
                My.Computer.FileSystem.DeleteFile(lnkpath)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End If
        If Desktop Then
            ' Late-bound WScript.Shell COM object. The shortcut runs this executable with
            ' Arguments, starting in the current directory.
            Dim MyShell = CreateObject("Wscript.Shell")
            Dim MyShortcut = MyShell.CreateShortcut(lnkpath)
            MyShortcut.WorkingDirectory = Environment.CurrentDirectory
            MyShortcut.IconLocation = Application.ExecutablePath
            MyShortcut.TargetPath = Application.ExecutablePath
            MyShortcut.WindowStyle = 1
            MyShortcut.Arguments = Arguments
            MyShortcut.Save()
        Else
            ' The script runs LanreTec.exe from the current directory with Arguments in place of
            ' %. It is written as UTF-16 and overwrites any existing file.
            My.Computer.FileSystem.WriteAllText(lnkpath, "set a=wscript.createobject(""wscript.shell"")
a.run(""LanreTec.exe %"")".Replace("%", Arguments), False, Encoding.Unicode)
        End If
    End Sub
#Region "Setting"
    ''' <summary>
    ''' GetSetting reads the per-user VB program settings area of the registry. Each value has its
    ''' own Try, so a stored value that fails to convert to Boolean or Integer falls back to its
    ''' default without affecting the others.
    ''' </summary>
    Friend Sub Load_Setting()
        Try
            SaveInfo.UserName = GetSetting("raldalia", "LanreTec", "UserName", "Nothing")
        Catch ex As Exception
            SaveInfo.UserName = Environment.UserName.Split("\")(UBound(Environment.UserName.Split("\"))).Split("@")(0)
        End Try
        Try
            SaveInfo.Memory = GetSetting("raldalia", "LanreTec", "Memory", "Nothing")
        Catch ex As Exception
            SaveInfo.Memory = "Nothing"
        End Try
        Try
            SaveInfo.JVM_Arguments = GetSetting("raldalia", "LanreTec", "JVM_Arguments", "Nothing")
        Catch ex As Exception
            SaveInfo.JVM_Arguments = "Nothing"
        End Try
        Try
            SaveInfo.VerSplit = GetSetting("raldalia", "LanreTec", "VerSplit", False)
        Catch ex As Exception
            SaveInfo.VerSplit = False
        End Try
        Try
            UpdateBase.CanUpErr = GetSetting("raldalia", "LanreTec", "CanUpErr", False)
        Catch ex As Exception
            UpdateBase.CanUpErr = False
        End Try
        Try
            SaveInfo.GUID = GetSetting("raldalia", "LanreTec", "GUID", System.Guid.NewGuid.ToString)
            ' A stored "nothing" in any case is replaced by a fresh GUID. A generated GUID
            ' persists only once Save_Setting runs.
            If SaveInfo.GUID.ToLower = "nothing" Then SaveInfo.GUID = System.Guid.NewGuid.ToString
        Catch ex As Exception
            SaveInfo.GUID = System.Guid.NewGuid.ToString
        End Try
        Try
            SaveInfo.MsgID = GetSetting("raldalia", "LanreTec", "MsgID", 0)
        Catch ex As Exception
            SaveInfo.MsgID = 0
        End Try
        Try
            SaveInfo.AllOk = GetSetting("raldalia", "LanreTec", "AllOK", True)
        Catch ex As Exception
            SaveInfo.AllOk = True
        End Try
        Try
            SaveInfo.AutoUpdate = GetSetting("raldalia", "LanreTec", "AutoUpdate", False)
        Catch ex As Exception
            SaveInfo.AutoUpdate = False
        End Try
        Try
            BMCLAPI = GetSetting("raldalia", "LanreTec", "BMCLAPI", False)
        Catch ex As Exception
            BMCLAPI = False
        End Try
    End Sub
    ''' <summary>
    ''' Writes nothing when UserName is empty. Booleans are saved as "True" or "False", which
    ''' Load_Setting converts back.
    ''' </summary>
    Friend Sub Save_Setting()
        If SaveInfo.UserName = "" Then GoTo ex002
        SaveSetting("raldalia", "LanreTec", "UserName", SaveInfo.UserName.ToString)
        SaveSetting("raldalia", "LanreTec", "Memory", SaveInfo.Memory.ToString)
        SaveSetting("raldalia", "LanreTec", "JVM_Arguments", SaveInfo.JVM_Arguments.ToString)
        SaveSetting("raldalia", "LanreTec", "VerSplit", SaveInfo.VerSplit.ToString)
        SaveSetting("raldalia", "LanreTec", "CanUpErr", UpdateBase.CanUpErr)
        SaveSetting("raldalia", "LanreTec", "GUID", SaveInfo.GUID)
        SaveSetting("raldalia", "LanreTec", "MsgID", SaveInfo.MsgID.ToString)
        SaveSetting("raldalia", "LanreTec", "AllOK", SaveInfo.AllOk.ToString)
        SaveSetting("raldalia", "LanreTec", "BMCLAPI", BMCLAPI.ToString)
        SaveSetting("raldalia", "LanreTec", "AutoUpdate", SaveInfo.AutoUpdate)
ex002:
    End Sub
#End Region

End Module
End Namespace
