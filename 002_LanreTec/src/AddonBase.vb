' Finds, loads and tracks add-on DLLs and wires their UI into the main form. Init first moves
' files waiting in Addon\Update over their namesakes in Addon. It then loads each top-level .dll
' from bytes, records its public key token and calls Init on every type that has one, passing a
' new Addon object. The strings returned are parsed as colon-separated key:value entries; they set
' metadata or update information, or ask for a context menu item or tab page that is built through
' the add-on's Add_Object. Reload removes what Init attached and runs Init again.
Option Compare Text
Option Strict Off
Namespace LanreTec
Friend Module AddonBase
    ''' <summary>
    ''' This is the one shared registry, filled by Init and emptied by Reload. Each count field
    ''' holds the index of the last used slot, not the number of items, so -1 means empty.
    ''' </summary>
    Friend Addons As _Addon
    Friend Structure _Addon
        Dim DLL() As _DLL
        Dim Count As Integer
        Dim ToolStripMenuItems() As ToolStripMenuItem
        Dim ToolStripMenuItemsCount As Integer
        Dim TabPages() As TabPage
        Dim TabPageCount As Integer
    End Structure
    ''' <summary>
    ''' Holds the record for one add-on. When an assembly has several types with an Init method,
    ''' Cls, m and obj end up describing the last one handled.
    ''' </summary>
    Friend Structure _DLL
        Dim m As System.Reflection.MethodInfo
        Dim obj As Object
        Dim a As System.Reflection.Assembly
        Dim Cls As Type
        Dim [sub] As String
        Dim Version As String
        Dim FileVersion As String
        Dim Err As Boolean
        Dim ErrInfo As String
        Dim MainSub As String
        Dim Update As AddonUpdateInfo
        Dim Name As String
        Dim Description As String
        Dim Author As String
        Dim Key As String
        Dim Path As String
    End Structure
    Friend Structure AddonUpdateInfo
        Dim Type As AddonUpdateType
        Dim Info As String
    End Structure
    Enum AddonUpdateType As Integer
        zhhsvr
        url
        [function]
    End Enum
    ''' <summary>
    ''' Addon.Scan_MC adds entries here as plain command strings.
    ''' </summary>
    Friend Addon_CMD As New Queue(Of String)
    ''' <summary>
    ''' Undoes what Init attached before loading again: menu items and tab pages are removed from
    ''' their parents, then Init rebuilds the registry from the Addon folder.
    ''' </summary>
    Friend Sub Reload()
        Dim i As Integer = 0
        For i = 0 To Addons.Count
            If Addons.DLL(i).Version = 1.0 Then Continue For
            If Addons.DLL(i).Key = "7dfc549dd9abeee0" Then
            End If
        Next
        ' With a count of -1, the range 0 To -1 runs no iteration, so an empty registry is
        ' skipped.
        i = 0 : For i = 0 To Addons.ToolStripMenuItemsCount
            Frmmain.ContextMenuStrip1.Items.Remove(Addons.ToolStripMenuItems(i))
        Next
        i = 0 : For i = 0 To Addons.TabPageCount
            ' A page that was never added (unknown host, or its add-on failed once the slot was
            ' taken) has no parent to be removed from.
            If Addons.TabPages(i)?.Parent IsNot Nothing Then Addons.TabPages(i).Parent.Controls.Remove(Addons.TabPages(i))
        Next
        Init()
    End Sub
    Friend Sub Init()
        ' The counts are reset before the directory check, so a missing Addon folder leaves an
        ' empty registry rather than stale entries.
        Addons.Count = -1
        Addons.TabPageCount = -1
        Addons.ToolStripMenuItemsCount = -1
        If My.Computer.FileSystem.DirectoryExists(".\Addon\") = False Then Exit Sub
        Dim b As System.Reflection.Assembly
        Dim mi As System.Reflection.MethodInfo = Nothing
        Dim o As Object = Nothing
        ' Staged replacements: each file in Update is moved into Addon under the same name. The
        ' current copy is deleted first, because MoveFile without overwrite fails when the target
        ' exists.
        If My.Computer.FileSystem.DirectoryExists(".\Addon\Update\") Then
            For Each i As String In My.Computer.FileSystem.GetFiles(".\Addon\Update\")

                If My.Computer.FileSystem.FileExists(".\Addon\" & My.Computer.FileSystem.GetFileInfo(i).Name) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(".\Addon\" & My.Computer.FileSystem.GetFileInfo(i).Name)
                    Catch ex As Exception
                        ' The old file stays: the new one waits in Update for the next load.
                        MsgBox(ex.Message)
                        Continue For
                    End Try
                End If
                My.Computer.FileSystem.MoveFile(i, ".\Addon\" & My.Computer.FileSystem.GetFileInfo(i).Name)
            Next
        End If
        For Each i As String In My.Computer.FileSystem.GetFiles(".\Addon", Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly)
            If Right(i, 4).ToLower <> ".dll" Then Continue For
            Dim t As Type
            ' Loading from a byte array leaves the file on disk unlocked, so a later Init can
            ' delete or replace it from Update.
            b = Reflection.Assembly.Load(My.Computer.FileSystem.ReadAllBytes(i))
            Addons.Count += 1
            ' The array grows in blocks. At Count 0 it becomes 0 To 10, and at Count 10 it becomes
            ' 0 To 20, so index Count always fits. After a failed add-on, Count drops back and the
            ' same resize may run again with the same bound, which keeps the contents.
            If Addons.Count Mod 10 = 0 Then ReDim Preserve Addons.DLL(Addons.Count + 10)
            ' A slot released by a failed add-on is cleared, so nothing of it carries over.
            Addons.DLL(Addons.Count) = Nothing
            Addons.DLL(Addons.Count).Key = ""
            Addons.DLL(Addons.Count).Path = i
            Addons.DLL(Addons.Count).FileVersion = b.GetName.Version.ToString
            Addons.DLL(Addons.Count).[sub] = ""
            ' The token bytes become lowercase hex, two digits each; for example, bytes 0A and FF
            ' give "0aff".
            Dim KeyToken() As Byte = b.GetName().GetPublicKeyToken()
            Dim sbCode As New System.Text.StringBuilder()
            For TokenIndex As Integer = 0 To UBound(KeyToken)
                sbCode.Append(KeyToken(TokenIndex).ToString("x2"))
            Next
            Addons.DLL(Addons.Count).Key = sbCode.ToString
            For Each t In b.GetTypes
                Dim BuStr() As String, sbmain As String
                ' Any public type with a method named Init is treated as an entry point.
                ' CreateInstance builds it by full name through its parameterless constructor.
                If t.GetMethod("Init") IsNot Nothing Then
                    Addons.DLL(Addons.Count).Cls = t
                    mi = t.GetMethod("Init")
                    o = b.CreateInstance(t.FullName)
                    Addons.DLL(Addons.Count).m = mi
                    Addons.DLL(Addons.Count).obj = o
                    ' Init must return a string array. Each entry is split on ':' so that Bu(0) is
                    ' the key and the later fields are its arguments. A value containing ':' is
                    ' cut there: "name:A:B" stores only "A".
                    BuStr = mi.Invoke(o, New Object() {"MCBN", New Addon, "1", My.Application.Info.Version, language.lang})
                    Dim Bu() As String
                    For Each Str As String In BuStr
                        Bu = Str.Split(":")
                        ' Keys are lowered before matching. A Continue For inside this Select
                        ' moves on to the next returned string of the same add-on, while GoTo err
                        ' abandons the whole DLL.
                        Select Case Bu(0).ToLower
                            Case "version"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Addons.DLL(Addons.Count).Version = Bu(1)
                            Case "type"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Select Case Bu(1).ToLower
                                    Case "contextmenu", "context"
                                        If Bu.Length < 2 Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        mi = t.GetMethod("Add_Object")
                                        If mi Is Nothing Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        Addons.ToolStripMenuItemsCount += 1
                                        ReDim Preserve Addons.ToolStripMenuItems(Addons.ToolStripMenuItemsCount)
                                        Dim x As New TSM
                                        Try
                                            ' Add_Object receives the new item and the third
                                            ' field. A False result or any exception rejects the
                                            ' whole add-on through err.
                                            If Not mi.Invoke(o, New Object() {x, Bu(2)}) Then
                                                MsgBox(language.langMsg(27).Replace("%1", i))
                                                GoTo err
                                            End If
                                        Catch ex As Exception
                                            MsgBox(language.langMsg(27).Replace("%1", i))
                                            GoTo err
                                        End Try
                                        ' A shallow MemberwiseClone of x is stored and added to
                                        ' the menu. It shares x's dropdown and handlers, so x is
                                        ' not disposed.
                                        Addons.ToolStripMenuItems(Addons.ToolStripMenuItemsCount) = x.CopyTo
                                        Frmmain.ContextMenuStrip1.Items.Add(Addons.ToolStripMenuItems(Addons.ToolStripMenuItemsCount))
                                    ' Tab entries come in two layouts. Version 1.0 add-ons give
                                    ' type:tab:Arg and always land in TabControl3. Later versions
                                    ' give type:tab:Host:Arg, where Host picks the parent control.
                                    Case "tabpage", "tab", "page"
                                        If Bu.Length < 3 Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        mi = t.GetMethod("Add_Object")
                                        If mi Is Nothing Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        Addons.TabPageCount += 1
                                        ReDim Preserve Addons.TabPages(Addons.TabPageCount)
                                        Dim x As New TP
                                        Try
                                            ' Version is the string set by an earlier version
                                            ' entry, compared numerically with 1.0, so "1" and
                                            ' "1.0" both take this path. An add-on therefore has
                                            ' to list version before its tab entries; otherwise
                                            ' the four-field layout is required.
                                            If Addons.DLL(Addons.Count).Version = 1.0 Then
                                                If Not mi.Invoke(o, New Object() {x, Bu(2)}) Then
                                                    MsgBox(language.langMsg(27).Replace("%1", i))
                                                    GoTo err
                                                End If
                                            Else
                                                If Bu.Length < 4 Then
                                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                                    GoTo err
                                                End If
                                                If Not mi.Invoke(o, New Object() {x, Bu(3)}) Then
                                                    MsgBox(language.langMsg(27).Replace("%1", i))
                                                    GoTo err
                                                End If
                                            End If
                                        Catch ex As Exception
                                            MsgBox(language.langMsg(27).Replace("%1", i))
                                            GoTo err
                                        End Try
                                        ' The stored page is a shallow clone of x that shares its
                                        ' references, and that clone is what gets parented.
                                        Addons.TabPages(Addons.TabPageCount) = x.CopyTo
                                        If Addons.DLL(Addons.Count).Version = 1.0 Then Frmmain.TabControl3.Controls.Add(Addons.TabPages(Addons.TabPageCount)) : Continue For
                                        sbmain = Bu(2).ToLower
                                        Select Case sbmain
                                            Case "download", "down"
                                                Frmmain.TabControl3.Controls.Add(Addons.TabPages(Addons.TabPageCount))
                                            Case "addon"
                                                Frmmain.TabAddon_main.Controls.Add(Addons.TabPages(Addons.TabPageCount))
                                            Case "main"
                                                Frmmain.TabControl1.Controls.Add(Addons.TabPages(Addons.TabPageCount))
                                            Case Else
                                                MsgBox(language.langMsg(52) & vbCrLf & Str & vbCrLf & i)
                                                Continue For
                                        End Select
                                        Continue For
                                    Case Else
                                        MsgBox(language.langMsg(52) & vbCrLf & Str & vbCrLf & i)
                                        Continue For
                                End Select
                            ' Update entries record how the add-on is refreshed. zhhsvr takes no
                            ' argument, while url and function store their third field in
                            ' Update.Info.
                            Case "update"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Select Case Bu(1).ToLower
                                    Case "zhhsvr"
                                        If Bu.Length < 2 Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        Addons.DLL(Addons.Count).Update.Type = AddonUpdateType.zhhsvr
                                    Case "url"
                                        If Bu.Length < 3 Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        Addons.DLL(Addons.Count).Update.Type = AddonUpdateType.url
                                        Addons.DLL(Addons.Count).Update.Info = Bu(2)
                                    Case "function"
                                        If Bu.Length < 3 Then
                                            MsgBox(language.langMsg(2) & vbCrLf & i)
                                            GoTo err
                                        End If
                                        Addons.DLL(Addons.Count).Update.Type = AddonUpdateType.[function]
                                        Addons.DLL(Addons.Count).Update.Info = Bu(2)
                                    Case Else
                                        MsgBox(language.langMsg(52) & vbCrLf & Str & vbCrLf & i)
                                        Continue For
                                End Select
                            Case "name"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Addons.DLL(Addons.Count).Name = Bu(1)
                            Case "description"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Addons.DLL(Addons.Count).Description = Bu(1)
                            Case "author"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Addons.DLL(Addons.Count).Author = Bu(1)
                            Case "sub"
                                If Bu.Length < 2 Then
                                    MsgBox(language.langMsg(2) & vbCrLf & i)
                                    GoTo err
                                End If
                                Addons.DLL(Addons.Count).[sub] = Bu(1)
                            Case Else
                                MsgBox(language.langMsg(52) & vbCrLf & Str & vbCrLf & i)
                                Continue For
                        End Select
                    Next
                End If
            Next
            ' This is reached only when every entry was accepted. It skips err, so the slot stays
            ' registered.
            Continue For
' Releasing the slot means the next DLL reuses this index, and its record is cleared at the top of
' the loop. Menu item and tab page slots already taken keep their indices.
err:
            Addons.Count -= 1
        Next
    End Sub

End Module
''' <summary>
''' Lets Init hand an add-on a derived item and then keep a ToolStripMenuItem copy of it.
''' MemberwiseClone copies fields only, so the copy and the original share every object they
''' reference.
''' </summary>
Class TSM
    Inherits ToolStripMenuItem
    Function CopyTo() As ToolStripMenuItem
        Return MyBase.MemberwiseClone()
    End Function
End Class
''' <summary>
''' Does the same shallow copy for tab pages: the clone's fields point at the same objects the
''' add-on set up on the original page.
''' </summary>
Class TP
    Inherits TabPage
    Function CopyTo() As TabPage
        Return MyBase.MemberwiseClone()
    End Function
End Class
End Namespace
