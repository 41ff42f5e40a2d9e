' Drives the launcher's main form. On load it reads memory and user settings into the text boxes,
' lists the game versions found under .minecraft, fills the Java selector, and then starts the
' form's timers. init runs before Show. Scan_MC and JavaInit each rebuild a visible list together
' with a parallel list (MC_Info and JavaList), and the positions in each pair must stay aligned.
' Option Compare Text makes the string comparisons here case-insensitive, including the
' architecture cases and the "Nothing" checks.
Option Compare Text

Namespace LanreTec
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parallel to ComboBox2's items. Index 0 is an Err placeholder for the first item, followed by
    ''' one entry per Java install in the same order as the items. The final langUI(94) item has no
    ''' entry here.
    ''' </summary>
    Private JavaList As New List(Of BaseMain.JavaMap)
    ''' <summary>
    ''' The version list of the Download tab: its parser, the root object and the versions array.
    ''' </summary>
    Private VersionList As New JSON
    Private GameListArr As JSON.JSONArray
    ''' <summary>
    ''' Assigning text hands it to the VersionList parser, and q reads the parsed root object back.
    ''' </summary>
    Private WriteOnly Property JSONStr As String
        Set(value As String)
            VersionList.JSONStr = value
        End Set
    End Property
    Private ReadOnly Property q As JSON.JSONObject
        Get
            Return VersionList.JSONAry
        End Get
    End Property
    ''' <summary>
    ''' True only while JavaInit rebuilds ComboBox2. init also clears it after calling JavaInit.
    ''' </summary>
    Private JavaIniting As Boolean
    ''' <summary>
    ''' ListBox1 entry that Scan_MC tries to reselect. If it is out of range, Scan_MC falls back to
    ''' 0.
    ''' </summary>
    Private SelectedIndex As Long
    ''' <summary>
    ''' Raised only around init's programmatic check of CheckBox2, and cleared again at the end of
    ''' Load.
    ''' </summary>
    Private CGCB As Boolean

    Friend WithEvents TabAddon_main As LanreTec.TransparentTabControl
    Friend WithEvents TabControl3 As LanreTec.TransparentTabControl
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabINFO As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As LanreTec.TransparentTextBox
    Friend WithEvents TextBox2 As LanreTec.TransparentTextBox
    Friend WithEvents TextBox4 As LanreTec.TransparentTextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents LabSysInfo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As LanreTec.TransparentListBox
    Friend WithEvents TabControl1 As LanreTec.TransparentTabControl

    ''' <summary>
    ''' Only Index 1 is handled, and it maps to ToolStripProgressBar1. Any other index does nothing.
    ''' </summary>
    Friend Sub CPBV(ByVal Index As Byte, ByVal Value As Long, ByVal Max As Long, ByVal Visable As Boolean)
        Select Case Index
            Case 1
                With ToolStripProgressBar1
                    .Value = Value
                    .Maximum = Max
                    .Visible = Visable
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Order matters. Mem writes a default memory value first, so LoadUserInfo can replace it with
    ''' a saved value. SelectedIndex is reset before the first scan.
    ''' </summary>
    Private Sub init()
        RunOnece.CheckOnece()
        Mem()
        LoadUserInfo()
        SelectedIndex = 0
        Scan_MC()
        JavaInit()
        JavaIniting = False
        ' BMCLAPI chooses which download setup runs. CGCB brackets the checkbox change.
        If BMCLAPI Then
            BaseDownload.BMCL()
            CGCB = True
            CheckBox2.Checked = True
            CGCB = False
        Else
            BaseDownload.Init()
        End If
        ' Leftover temp files are removed at startup, and any failure is silently ignored.
        Try
            If My.Computer.FileSystem.DirectoryExists(".\.minecraft\temp\") Then
                My.Computer.FileSystem.DeleteDirectory(".\.minecraft\temp\", FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch ex As Exception

        End Try
        ' The same Image instance is shared by all three tab controls. A load failure is shown to
        ' the user.
        Try
            If My.Computer.FileSystem.FileExists(".\logo.jpg") Then
                Dim logo As Image
                logo = Image.FromFile(".\logo.jpg")
                TabControl1.Image = logo
                TabControl3.Image = logo
                TabAddon_main.Image = logo
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox2 and JavaList in step. Example: Java is "X86+X64" with two X64 entries and
    ''' one X86 entry. The items become langUI(60), X64 of index 1, X64 of index 0, X86 of index 0,
    ''' then langUI(94). JavaList becomes Err/0, X64/1, X64/0, X86/0.
    ''' </summary>
    Friend Sub JavaInit()
        JavaList.Clear()
        JavaIniting = True
        ComboBox2.Items.Clear()
        JavaList.Add(New BaseMain.JavaMap(BaseMain.PROCESSORState.Err, 0))
        ComboBox2.Items.Add(langUI(60))
        ' Selects the placeholder first, so the selection is valid even if no Java is found.
        ComboBox2.SelectedIndex = 0
        Select Case Java.ToString
            Case "X86"
                ' Each array is walked from its highest index down. If a loop throws, for example
                ' when UBound is called on an absent array, that architecture's remaining entries
                ' are skipped.
                Try
                    For i As Integer = UBound(Java.X86) To 0 Step -1
                        ComboBox2.Items.Add("X86_" & Java.X86(i).Version)
                        JavaList.Add(New BaseMain.JavaMap(BaseMain.PROCESSORState.X86, i))
                    Next
                Catch ex As Exception

                End Try
            Case "X64"
                Try
                    For i As Integer = UBound(Java.X64) To 0 Step -1
                        ComboBox2.Items.Add("X64_" & Java.X64(i).Version)
                        JavaList.Add(New BaseMain.JavaMap(BaseMain.PROCESSORState.X64, i))
                    Next
                Catch ex As Exception

                End Try
            Case "X86+X64"
                Try
                    For i As Integer = UBound(Java.X64) To 0 Step -1
                        ComboBox2.Items.Add("X64_" & Java.X64(i).Version)
                        JavaList.Add(New BaseMain.JavaMap(BaseMain.PROCESSORState.X64, i))
                    Next
                Catch ex As Exception

                End Try
                Try
                    For i As Integer = UBound(Java.X86) To 0 Step -1
                        ComboBox2.Items.Add("X86_" & Java.X86(i).Version)
                        JavaList.Add(New BaseMain.JavaMap(BaseMain.PROCESSORState.X86, i))
                    Next
                Catch ex As Exception

                End Try
        End Select
        ComboBox2.Items.Add(langUI(94))
        JavaIniting = False
    End Sub

    ''' <summary>
    ''' An unset name ("Nothing" or empty) falls back to the Windows account name. Example:
    ''' "DOMAIN\name@host" keeps the last segment after "\" and then the part before "@", giving
    ''' "name".
    ''' </summary>
    Private Sub LoadUserInfo()
        If SaveInfo.UserName = "Nothing" Then
            SaveInfo.UserName = Environment.UserName.Split("\")(UBound(Environment.UserName.Split("\"))).Split("@")(0)
        End If
        If SaveInfo.UserName = "" Then
            SaveInfo.UserName = Environment.UserName.Split("\")(UBound(Environment.UserName.Split("\"))).Split("@")(0)
        End If
        TextBox1.Text = SaveInfo.UserName
        If SaveInfo.Memory <> "Nothing" AndAlso SaveInfo.Memory <> "" Then
            Try
                ' A saved memory value is used only if it parses above 511. Val turns non-numeric
                ' text into 0, so such text keeps Mem's default.
                If Val(SaveInfo.Memory) > 511 Then
                    TextBox2.Text = SaveInfo.Memory
                End If
            Catch ex As Exception

            End Try
        End If
        If SaveInfo.JVM_Arguments <> "Nothing" Then
            TextBox4.Text = SaveInfo.JVM_Arguments
        End If
        CheckBox6.Checked = SaveInfo.VerSplit
    End Sub

    Private Sub Sysinfo_Init()
        ' The %1, %2 and %3 placeholders and the literal "\n" in the language string are replaced.
        LabSysInfo.Text = langUI(20).Replace("%1", GetWinVer()).Replace("%2", X.ToString).Replace("%3", Java.ToString).Replace("\n", vbCrLf)
    End Sub

    ''' <summary>
    ''' Settings must be saved first, because killing the process ends it immediately.
    ''' </summary>
    Private Sub Frmmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Save_Setting()
        Process.GetCurrentProcess.Kill()
    End Sub

    Private Sub Frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Text = "LanreTec " + Application.ProductVersion.ToString + "  by ExampleAuthor"
        ' Runs init before Show, so the form first appears with its lists and fields filled.
        init()
        Show()
        LabINFO.Text = langUI(17)
        ToolStripStatusLabel1.Text = langUI(15)
        ToolStripProgressBar1.Visible = False
        Sysinfo_Init()
        AddonBase.Init()
        TimerAddon.Enabled = True
        ' Alpha 0 makes the label background fully transparent.
        LabelInfo.BackColor = Color.FromArgb(0, &HFF, &HFF, &HFF)
        TimerUpdateGet.Enabled = True
        TimerMsg.Enabled = True
        DownLoadTimer.Enabled = True
        CGCB = False
    End Sub

    Private Sub WinStateMax() Handles Me.Max
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    End Sub

    Private Sub WinStateNomal() Handles Me.Nomal
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Picks a default memory size in MB from available RAM. Example: 3500 MB available gives 3072.
    ''' If more than 1300 MB is available and X equals PROCESSORState.X86, the value is then
    ''' overridden to 1200. Each assignment also runs TextBox2_TextChanged, which clamps the value
    ''' again.
    ''' </summary>
    Private Sub Mem()
        Label5.Text = Int(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024) & "MB"
        Label6.Text = Int(My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024) & "MB"
        If My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 > 4200 Then
            TextBox2.Text = 4096
        ElseIf My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 > 3100 Then
            TextBox2.Text = 3072
        ElseIf My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 > 2100 Then
            TextBox2.Text = 2048
        ElseIf My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 > 1100 Then
            TextBox2.Text = 1024
        ElseIf My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 > 550 Then
            TextBox2.Text = 512
        ElseIf My.Computer.Info.TotalPhysicalMemory / 1024 / 1024 < 511 Then
            MsgBox(language.langMsg(5), MsgBoxStyle.Information)
            End
        Else
            MsgBox(language.langMsg(6), MsgBoxStyle.Information)
        End If
        If My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024 > 1300 And X = PROCESSORState.X86 Then
            TextBox2.Text = 1200
        End If
    End Sub

    ''' <summary>
    ''' ListBox1 and MC_Info are cleared together and appended in step. The index returned by
    ''' Items.Add is therefore also the index of the matching MC_Info entry.
    ''' </summary>
    Friend Sub Scan_MC()
        ListBox1.Items.Clear()
        MC_Info.Clear()
        If My.Computer.FileSystem.DirectoryExists(".minecraft\") = False Then
            MsgBox(language.langMsg(7))
            My.Computer.FileSystem.CreateDirectory(".minecraft\")
        End If
        Dim a As Long
        ' An old-style install at the root gets an entry with an empty Path.
        If My.Computer.FileSystem.FileExists(".minecraft\bin\minecraft.jar") Then
            a = ListBox1.Items.Add(language.langMsg(8) & ".minecraft\bin")
            MC_Info.Add(New BaseMain._MC_info)
            MC_Info(a).Info = BaseMain.MC_info_.old
            MC_Info(a).Path = ""
        End If
        If My.Computer.FileSystem.DirectoryExists(".minecraft\versions\") = False Then Exit Sub
        ' Each version folder can produce two entries. The first is an old-style jar inside a
        ' subfolder whose path contains ".minecraft"; only the first such subfolder counts. The
        ' second is a JSON named after the folder, for example versions\1.7.2\1.7.2.json, which is
        ' added as Notanalyse.
        For Each dir As String In My.Computer.FileSystem.GetDirectories(".minecraft\versions\", FileIO.SearchOption.SearchTopLevelOnly)
            For Each MC As String In My.Computer.FileSystem.GetDirectories(dir)
                If InStr(MC, ".minecraft", CompareMethod.Text) > 0 AndAlso My.Computer.FileSystem.FileExists(MC & "\bin\minecraft.jar") Then
                    a = ListBox1.Items.Add(language.langMsg(8) & My.Computer.FileSystem.GetDirectoryInfo(dir).Name)
                    MC_Info.Add(New BaseMain._MC_info)
                    MC_Info(a).Info = BaseMain.MC_info_.old
                    MC_Info(a).Path = BaseMain.IIfPath(MC.Replace(mypath, ""))
                    MC_Info(a).Name = "old"
                    Exit For
                End If
            Next
            Dim file As String = BaseMain.IIfPath(dir) & My.Computer.FileSystem.GetDirectoryInfo(dir).Name & ".json"
            If My.Computer.FileSystem.FileExists(file) Then
                a = ListBox1.Items.Add(My.Computer.FileSystem.GetDirectoryInfo(dir).Name)
                MC_Info.Add(New BaseMain._MC_info)
                MC_Info(a).JSONPath = file
                MC_Info(a).Info = BaseMain.MC_info_.Notanalyse
                MC_Info(a).Name = My.Computer.FileSystem.GetDirectoryInfo(dir).Name
                MC_Info(a).Args = ""
                ' An MCBN.ini next to the JSON can supply extra launch arguments.
                If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.GetFileInfo(file).DirectoryName & "\MCBN.ini") Then
                    MC_Info(a).Args = GetArgs(My.Computer.FileSystem.ReadAllText(My.Computer.FileSystem.GetFileInfo(file).DirectoryName & "\MCBN.ini"))
                End If
            End If
        Next
        ' Creates a minimal profiles file if none exists. The file number 5 must not be in use
        ' elsewhere while this runs.
        If My.Computer.FileSystem.FileExists(".minecraft\launcher_profiles.json") = False Then
            Try
                FileOpen(5, ".minecraft\launcher_profiles.json", OpenMode.Output)
                Dim pstr As String = "{" & vbTab & _
                    """selectedProfile"": ""(Default)""," & vbTab & _
                    """profiles"": {" & vbTab & vbTab & "}," & vbTab & vbTab & _
                    """clientToken"": ""00000000-0000-0000-0000-000000000000""}"
                Print(5, pstr)
                FileClose(5)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
        ' Restores the previous selection, or falls back to the first entry if that index is no
        ' longer valid.
        If ListBox1.Items.Count > 0 Then
            Try
                ListBox1.SelectedIndex = SelectedIndex
            Catch ex As Exception
                ListBox1.SelectedIndex = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The text is split on CR and any LF is stripped. Lines starting with "#" are skipped. The
    ''' function returns everything after the first line whose key is "args", dropping 5 characters:
    ''' "args:-Xmn128m" gives "-Xmn128m". It returns "" if no such line exists.
    ''' </summary>
    Private Function GetArgs(ByVal Str As String) As String
        Dim ars() As String = Str.Split(Chr(13))
        Dim line As String
        For Each line In ars
            line = line.Replace(Chr(13), "").Replace(Chr(10), "")
            If Mid(line, 1, 1) = "#" Then Continue For
            Select Case line.Split(":")(0)
                Case "args"
                    Return Strings.Right(line, Len(line) - 5)
            End Select
        Next
        Return ""
    End Function

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Label6.Text = Int(My.Computer.Info.AvailablePhysicalMemory / 1024 / 1024) & "MB"
        ' With 32-bit Java the value is capped at 1200. If X equals PROCESSORState.X64, the user
        ' is also offered the Java download page.
        If Java.ToString = "X86" Then
            If Val(TextBox2.Text) > 1200 Then
                TextBox2.Text = 1200
                If X = PROCESSORState.X64 Then
                    If MsgBox(langMsg(68).Replace("\n", vbCrLf), MsgBoxStyle.Information + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Process.Start("http://www.java.com/zh_CN/download/manual.jsp")
                    End If
                End If

            End If
        End If
        ' Val reads the leading number from the label, so "3500MB" gives 3500 and the cap is 3490.
        ' Setting Text re-enters this handler once, and that second pass finds the value within
        ' bounds.
        If Val(TextBox2.Text) > Val(Label6.Text) - 10 Then
            TextBox2.Text = Val(Label6.Text) - 10
        End If
    End Sub

    ''' <summary>
    ''' The user name is saved on every edit, so Save_Setting at closing writes the latest value.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        SaveInfo.UserName = TextBox1.Text
    End Sub
End Class
End Namespace
