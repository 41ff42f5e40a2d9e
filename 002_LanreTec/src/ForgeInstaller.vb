Option Compare Text
Imports System.Text.RegularExpressions

Namespace LanreTec
Public Class ForgeInstaller

    ''' <summary>
    ''' Sets a public property by name through reflection; if no property has that name, GetProperty
    ''' returns Nothing and the call throws.
    ''' </summary>
    Sub _SetValue(ByRef Obj As Object, [Property] As String, ByRef Value As Object)
        Obj.[GetType]().GetProperty([Property]).SetValue(Obj, Value, Nothing)
    End Sub
    Friend Delegate Sub HttpOK(str As String)
    Friend Delegate Sub HttpOK2(str As String, sender As ToolStripMenuItem)
    ''' <summary>
    ''' Holds every menu item the page parse creates. MC is the index of the last one used, and -1
    ''' means none; with ReDim M(255), a 257th item throws inside Init's Try.
    ''' </summary>
    Private M() As ToolStripMenuItem
    Private MC As Int64
    Friend InitDelegate As HttpOK
    Private M_Click As EventHandler
    Private ForgeDownloadBase As String = "https://files.minecraftforge.net/maven/net/minecraftforge/forge/%1/forge-%2-installer.jar"
    Private AdvUrls As List(Of String)

    Private VersionForgeGetDelegate As HttpOK2
    Friend Sub Run(str As String, Run As HttpOK)
        Run.Invoke(str)
    End Sub
    Public Sub New()
        InitializeComponent()
        ' The HttpOK signature makes this bind to the Init(str As String) overload, so worker
        ' threads can hand the downloaded page back to the UI thread through Me.Invoke.
        InitDelegate = AddressOf Init
        VersionForgeGetDelegate = AddressOf VersionForgeGet
        ReDim M(255)
        M_Click = New EventHandler(AddressOf VersionForgeGet)
        MC = -1
        Label1.Text = language.langUI(96)
        M1.Text = language.langUI(53)
        Button1.Text = language.langUI(90)
        ' 此调用是设计器所必需的。

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
    ''' <summary>
    ''' Inited becomes True as soon as the fetch thread starts, not when the menu is filled.
    ''' </summary>
    Friend Sub Init()
        M1_Click(Nothing, Nothing)
        Inited = True
    End Sub
    Private Sub M1_Click(sender As Object, e As EventArgs) Handles M1.Click
        Dim str As String
        ' Downloads the page off the UI thread. On failure it reports the error and passes an
        ' empty string, which Init treats as "nothing to show".
        Dim t = New Threading.Thread(Sub()
                                         Dim H As New HttpBase
                                         Try
                                             str = H.HttpGet("http://files.minecraftforge.net/")
                                         Catch ex As Exception
                                             str = ""
                                             BaseMain.MsgQ.Enqueue(New BaseMain.MsgBox_(ex.Message, Nothing))
                                             H = Nothing
                                         End Try
                                         Me.Invoke(InitDelegate, str)
                                     End Sub)
        t.Start()
        ' M1 stays disabled until Init re-enables it at its end, so only one refresh runs at a
        ' time.
        Button1.Visible = False
        M1.Enabled = False
        ProgressBar1.Visible = True
    End Sub

    Public Sub Init(str As String)

        If str = "" Then
        Else
            Dim c_MC As Long
            Try
                Dim e As Long
                WebBrowser1.Url = New Uri("http://files.minecraftforge.net/")
                ' Keeps the text from the first blank line (CRLF CRLF) onward for display.
                WebBrowser1.DocumentText = Mid(str, InStr(str, vbCrLf & vbCrLf))


                ' Tears down every item from the previous parse, last first, so a refresh never
                ' duplicates the menu.
                For e = MC To 0 Step -1
                    MenuStrip1.Items.Remove(M(e))
                    RemoveHandler M(e).Click, M_Click
                    M(e).Dispose()
                    M(e) = Nothing
                Next
                MC = -1
                Dim verMatch As Match
                ' Line breaks are removed first so the pattern can span the page's original lines.
                ' Each captured label becomes a top-level group with an empty Tag and no click
                ' handler.
                For Each verMatch In Regex.Matches(str.Replace(vbCr, "").Replace(vbLf, ""), """li-version-list"".{1,128}span\>(.{1,16})\<\/span")
                    MC += 1
                    M(MC) = New ToolStripMenuItem(verMatch.Groups(1).Value)
                    M(MC).Tag = ""
                    MenuStrip1.Items.Add(M(MC))
                    M(MC).AllowDrop = True
                Next

                Dim g As GroupCollection
                Dim n As Match
                ' c_MC marks the last group index; only items up to it are candidates for nesting.
                c_MC = MC


                For Each n In Regex.Matches(str.Replace(vbCr, "").Replace(vbLf, ""), """li-version-list-current""\>(.{1,16})\</li\>")
                    g = n.Groups
                    MC += 1
                    M(MC) = New ToolStripMenuItem(g(1).Value)
                    ' The Tag holds the page address that VersionForgeGet downloads when this item
                    ' is clicked.
                    M(MC).Tag = "http://files.minecraftforge.net/maven/net/minecraftforge/forge/index_%1.html".Replace("%1", g(1).Value)
                    AddHandler M(MC).Click, M_Click
                    ' A version nests under the first group whose text it contains,
                    ' case-insensitively because of Option Compare Text. For example, "1.12.2"
                    ' contains group "1.12" and goes under it. A version with no matching group is
                    ' added at the top level.
                    For e = 0 To c_MC
                        If InStr(M(MC).Text, M(e).Text) > 0 Then
                            M(e).DropDownItems.Add(M(MC))

                            GoTo ForgeContinue
                        End If
                    Next
                    MenuStrip1.Items.Add(M(MC))
ForgeContinue: Next

                ' Repeats the nesting pass for the plain index-page links on the page.
                For Each n In Regex.Matches(str.Replace(vbCr, "").Replace(vbLf, ""), "http\://files.minecraftforge.net/maven/net/minecraftforge/forge/index_(.{1,16})\.html")
                    g = n.Groups
                    MC += 1
                    M(MC) = New ToolStripMenuItem(g(1).Value)
                    M(MC).Tag = "http://files.minecraftforge.net/maven/net/minecraftforge/forge/index_%1.html".Replace("%1", g(1).Value)
                    AddHandler M(MC).Click, M_Click
                    For e = 0 To c_MC
                        If InStr(M(MC).Text, M(e).Text) > 0 Then
                            M(e).DropDownItems.Add(M(MC))

                            GoTo ForgeContinue2
                        End If
                    Next
                    MenuStrip1.Items.Add(M(MC))
ForgeContinue2: Next
                ' Fills the installer list from the same page, so the current version's builds
                ' show without an extra click.
                GetForgeList(str)

            Catch ex As Exception
                BaseMain.MsgQ.Enqueue(New BaseMain.MsgBox_(ex.Message, Frmmain))
                ProgressBar1.Visible = False
            End Try
        End If
        M1.Enabled = True
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' Matches the EventHandler shape so it can serve as M_Click. It disables the clicked item
    ''' until its page arrives, then hands the result to the two-argument overload on the UI thread.
    ''' </summary>
    Sub VersionForgeGet(sender As ToolStripMenuItem, e As EventArgs)
        sender.Enabled = False
        ProgressBar1.Visible = True
        Button1.Visible = False
        Dim t = New Threading.Thread(Sub()
                                         Dim H As New HttpBase
                                         Dim str = ""
                                         Try
                                             str = H.HttpGet(sender.Tag)
                                         Catch ex As Exception
                                             str = ""
                                             BaseMain.MsgQ.Enqueue(New BaseMain.MsgBox_(ex.Message, Nothing))
                                         End Try

                                         ' Invoke blocks the worker until the UI thread has
                                         ' processed the page.
                                         Me.Invoke(VersionForgeGetDelegate, str, sender)
                                     End Sub)
        t.Start()
    End Sub
    Friend Inited As Boolean = False
    Sub VersionForgeGet(str As String, sender As ToolStripMenuItem)
        If str = "" Then
        Else
            WebBrowser1.DocumentText = Mid(str, InStr(str, vbCrLf & vbCrLf))
            GetForgeList(str)
        End If
        ' Re-enables the item whether or not the download succeeded.
        sender.Enabled = True
        ProgressBar1.Visible = False
    End Sub
    ''' <summary>
    ''' AdvUrls and ListBox1 are filled in step, so index i in one matches index i in the other;
    ''' Button1_Click relies on this. Group 1 is the whole link and group 3 is the build folder
    ''' name.
    ''' </summary>
    Sub GetForgeList(ByRef str As String)
        ListBox1.Items.Clear()
        If AdvUrls Is Nothing Then AdvUrls = New List(Of String) Else AdvUrls.Clear()
        Dim forgeMatch As Match
        Dim g As GroupCollection
        For Each forgeMatch In Regex.Matches(str.Replace(vbCr, "").Replace(vbLf, ""), "(http\://(.{1,128})&url=http\://files.minecraftforge.net/maven/net/minecraftforge/forge/(.{1,32})/forge-(.{1,32})-installer.jar)""\>\<i class=""fa fa-save classifier-installer")
            g = forgeMatch.Groups
            AdvUrls.Add(g(1).Value)
            ListBox1.Items.Add(g(3).Value)
        Next
    End Sub


    Private Sub ListBox1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseUp
        ' Moves the button near the click point, adding the menu strip height to the list-relative
        ' Y.
        Button1.Location = New Point(e.Location.X + 3, e.Location.Y + MenuStrip1.Height)
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then
            Button1.Visible = False
        Else
            Button1.Visible = True
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ListBox1.SelectedIndex < 0 Then
            Button1.Visible = False
        End If
        WebBrowser1.Url = New Uri(AdvUrls(ListBox1.SelectedIndex))
        ' Both placeholders take the selected build. For example, build X gives folder X and file
        ' forge-X-installer.jar.
        DownLoadForge.DownForge(New Uri(ForgeDownloadBase.Replace("%1", ListBox1.SelectedItem).Replace("%2", ListBox1.SelectedItem)), "Forge")
        Frmmain.TabControl1.SelectedIndex = 0
        ' Switches to the first tab and rescans the installed versions once the download is handed
        ' off.
        Frmmain.Scan_MC()
    End Sub
End Class
End Namespace
