' Turns a version description JSON string into an _MC_info record. json_analyse walks the
' top-level keys of the parsed object and copies scalar fields. It hands library "rules" to
' Getrules and GetOSInfo, and "natives" and "extract" to GetNatives and GetExtract. After the key
' loop it checks the asset index file under .minecraft\assets\indexes and, when inherit is set,
' calls GetVersionIndex on the result. Option Compare Text makes every string comparison and
' Select Case on JSON keys here case-insensitive, so "MainClass" matches "mainClass". GetPath
' separately turns a colon-separated library name into a relative jar path.
Option Compare Text
Imports System.IO
Imports System.Text
Imports LanreTec.UpdateBase

Namespace LanreTec
Module BaseJSON
    '用于解析Json字符
    Friend Function json_analyse(Str As String, Optional ByVal JsonPath As String = "", Optional ByVal inherit As Boolean = True, Optional ByVal Noassets As Boolean = False) As _MC_info
        Dim jsonParser As JSON = New JSON
        Dim retval As _MC_info

        ' JSONAry is read from the parser only after JSONStr has been assigned.
        jsonParser.JSONStr = Str
        retval = New _MC_info
        ' No top-level keys means empty or unusable input; the record is returned with only Info
        ' set, so none of the string defaults below are filled in.
        If jsonParser.JSONAry.Strings.Length = 0 Then
            retval.Info = MC_info_.err
            Return retval
        End If
        ' Defaults give every string field a value even when its key is absent. Assets starts as
        ' "legacy", so a file without an "assets" key looks up legacy.json in the index folder.
        With retval
            .Info = MC_info_.V16
            .Assets = "legacy"
            .Virtual = Virtual.NotExist
            .ID = ""
            .time = ""
            .releaseTime = ""
            .type = ""
            .processArguments = ""
            .minecraftArguments = ""
            .minimumLauncherVersion = ""
            .mainClass = ""
            .inheritsFrom = ""
            .jar = ""
        End With
        With jsonParser.JSONAry
            ' Keys are handled in document order, and a repeated key overwrites the value stored
            ' from an earlier one.
            For i As Integer = 0 To UBound(.Strings)
                Select Case .Strings(i)
                    Case "assetIndex"
                        ' Only a non-empty assetIndex object is read; size and totalSize are
                        ' stored as their string text, not as numbers.
                        If jsonParser.JSONAry.Values(i).Objects.Strings.Length <> 0 Then
                            '18版
                            With jsonParser.JSONAry.Values(i).Objects
                                For j As Integer = 0 To UBound(.Strings)
                                    Select Case .Strings(j)
                                        Case "id"
                                            retval.assetIndex.id = .Values(j).Strings
                                        Case "sha1"
                                            retval.assetIndex.SHA1 = .Values(j).Strings
                                        Case "size"
                                            retval.assetIndex.size = .Values(j).Strings
                                        Case "url"
                                            retval.assetIndex.url = .Values(j).Strings
                                        Case "totalSize"
                                            retval.assetIndex.totalsize = .Values(j).Strings
                                    End Select
                                Next
                            End With
                            ' IsV18UpdateInfo is raised by either a non-empty "assetIndex" or a
                            ' non-empty "downloads" object, whichever appears.
                            retval.IsV18UpdateInfo = True
                        End If
                    Case "downloads"
                        ' The top-level "downloads" object may hold "client" and "server" blocks;
                        ' any other sub-key is ignored without a message.
                        If jsonParser.JSONAry.Values(i).Objects.Strings.Length <> 0 Then
                            '18版
                            With jsonParser.JSONAry.Values(i).Objects
                                For j As Integer = 0 To UBound(.Strings)
                                    Select Case .Strings(j)
                                        Case "client"
                                            With .Values(j).Objects
                                                For t As Integer = 0 To UBound(.Strings)
                                                    Select Case .Strings(t)
                                                        Case "sha1"
                                                            retval.ClientInfo.SHA1 = .Values(t).Strings
                                                        Case "size"
                                                            retval.ClientInfo.size = .Values(t).Strings
                                                        Case "url"
                                                            retval.ClientInfo.url = .Values(t).Strings
                                                    End Select
                                                Next
                                            End With
                                        Case "server"
                                            With .Values(j).Objects
                                                For t As Integer = 0 To UBound(.Strings)
                                                    Select Case .Strings(t)
                                                        Case "sha1"
                                                            retval.ServerInfo.SHA1 = .Values(t).Strings
                                                        Case "size"
                                                            retval.ServerInfo.size = .Values(t).Strings
                                                        Case "url"
                                                            retval.ServerInfo.url = .Values(t).Strings
                                                    End Select
                                                Next
                                            End With
                                    End Select
                                Next
                            End With
                            retval.IsV18UpdateInfo = True
                        End If
                    Case "id"
                        retval.ID = .Values(i).Strings
                    Case "time"
                        retval.time = .Values(i).Strings
                    Case "releaseTime"
                        retval.releaseTime = .Values(i).Strings
                    Case "type"
                        retval.type = .Values(i).Strings
                    Case "processArguments"
                        retval.processArguments = .Values(i).Strings
                        ' Only "legacy" switches Info to Legacy; any other value resets it to V16,
                        ' so a later processArguments key overrides an earlier one.
                        Select Case retval.processArguments
                            Case "legacy"
                                retval.Info = MC_info_.Legacy
                            Case Else
                                retval.Info = MC_info_.V16
                        End Select
                    Case "minecraftArguments"
                        retval.minecraftArguments = .Values(i).Strings.Trim
                    Case "minimumLauncherVersion"
                        retval.minimumLauncherVersion = .Values(i).Strings
                        ' Val reads the leading number, so "21" gives 21 and fails the check,
                        ' while "18" or a non-numeric value (Val gives 0) passes.
                        If Val(retval.minimumLauncherVersion) > 18 Then
                            UpErr(retval.minimumLauncherVersion, False)
                            retval.Info = MC_info_.err
                            ' The ID shown is only the one read so far; if "id" comes after
                            ' "minimumLauncherVersion" in the document, it is still empty here.
                            MsgBox(language.langMsg(10) + vbCrLf + "minimumLauncherVersion: " + retval.minimumLauncherVersion + vbCrLf + retval.ID)
                            ' This early return skips setting JSONPath, the asset index check and
                            ' GetVersionIndex.
                            Return retval
                        End If
                    Case "libraries"
                        ' The libraries array is sized to the JSON array, so entries that are not
                        ' objects, or are empty objects, stay at their default values.
                        If .Values(i).Arrays.Values.Length <> 0 Then
                            ReDim retval.libraries(UBound(.Values(i).Arrays.Values))
                            For j As Integer = 0 To UBound(.Values(i).Arrays.Values)
                                If .Values(i).Arrays.Values(j).Objects.Strings.Length <> 0 Then
                                    For ii As Integer = 0 To UBound(.Values(i).Arrays.Values(j).Objects.Strings)
                                        With .Values(i).Arrays.Values(j).Objects
                                            Dim jsonval As JSON.JSONValue
                                            Dim nativeval As JSON.JSONValue
                                            ' Set once per library, before its first key, so a
                                            ' "serverreq" read from any key position stays.
                                            If ii = 0 Then retval.libraries(j).serverreq = True
                                            Select Case .Strings(ii)
                                                Case "name"
                                                    retval.libraries(j).Name = .Values(ii).Strings
                                                Case "url"
                                                    retval.libraries(j).Url = .Values(ii).Strings
                                                Case "serverreq"
                                                    retval.libraries(j).serverreq = .Values(ii).Strings
                                                Case "comment"
                                                    retval.libraries(j).comment = .Values(ii).Strings
                                                Case "natives"
                                                    ' Native.Is marks the library as native whether the
                                                    ' data came from "natives" or only from "extract".
                                                    GetNatives(.Values(ii).Objects, retval.libraries(j).Native)
                                                    retval.libraries(j).Native.Is = True
                                                Case "extract"
                                                    GetExtract(.Values(ii).Objects, retval.libraries(j).Native)
                                                    retval.libraries(j).Native.Is = True
                                                Case "rules"
                                                    ' Getrules folds every rule in the array into a
                                                    ' single mc_rule; has records that a "rules" key was
                                                    ' present at all.
                                                    retval.libraries(j).rules = Getrules(.Values(ii).Arrays)
                                                    retval.libraries(j).rules.has = True
                                                Case "checksums"
                                                    retval.libraries(j).checksums = .Values(ii).Arrays.ToString
                                                Case "clientreq"
                                                    ' Any value other than true or false is reported
                                                    ' with the raw value and leaves clientreq unchanged.
                                                    If .Values(ii).Strings.ToLower = "true" Then
                                                        retval.libraries(j).clientreq = True
                                                    ElseIf .Values(ii).Strings.ToLower = "false" Then
                                                        retval.libraries(j).clientreq = False
                                                    Else
                                                        MsgBox(language.langMsg(9) + .Values(ii).Strings)
                                                    End If
                                                Case "downloads"
                                                    ' A failed lookup of "artifact" is swallowed
                                                    ' silently. A failed lookup of one of its four
                                                    ' fields shows a message, and fields assigned before
                                                    ' that failure keep their values.
                                                    retval.libraries(j).V18 = True
                                                    Try
                                                        jsonval = .Values(ii).Objects.GetValue("artifact", CompareMethod.Text)
                                                        Try
                                                            retval.libraries(j).artifact.path = jsonval.Objects.GetValue("path", CompareMethod.Text).Strings
                                                            retval.libraries(j).artifact.SHA1 = jsonval.Objects.GetValue("sha1", CompareMethod.Text).Strings
                                                            retval.libraries(j).artifact.size = jsonval.Objects.GetValue("size", CompareMethod.Text).Strings
                                                            retval.libraries(j).artifact.url = jsonval.Objects.GetValue("url", CompareMethod.Text).Strings
                                                        Catch ex As Exception
                                                            MsgBox(language.langMsg(11))
                                                        End Try
                                                    Catch ex As Exception
                                                        '未找到artifact
                                                    End Try
                                                    Try
                                                        ' The classifiers part is skipped entirely when
                                                        ' "classifiers" is absent, or when no natives name
                                                        ' is known and the "natives" lookup also fails.
                                                        jsonval = .Values(ii).Objects.GetValue("classifiers", CompareMethod.Text)
                                                        ' The classifier keys are the names of this library's
                                                        ' "natives" entry, read here when it comes after
                                                        ' "downloads" in the library object.
                                                        If retval.libraries(j).Native.windows Is Nothing Then GetNatives(.GetValue("natives", CompareMethod.Text).Objects, retval.libraries(j).Native)
                                                        Try
                                                            ' The key looked up is the classifier name held in
                                                            ' Native.windows; when that name is not among the
                                                            ' classifiers, the catch below skips it without a
                                                            ' message.
                                                            nativeval = jsonval.Objects.GetValue(retval.libraries(j).Native.windows, CompareMethod.Text)
                                                            Try
                                                                retval.libraries(j).Native.win18.path = nativeval.Objects.GetValue("path", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.win18.SHA1 = nativeval.Objects.GetValue("sha1", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.win18.size = nativeval.Objects.GetValue("size", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.win18.url = nativeval.Objects.GetValue("url", CompareMethod.Text).Strings
                                                            Catch ex As Exception
                                                                MsgBox(language.langMsg(11))
                                                            End Try
                                                        Catch ex As Exception
                                                            '未找到windows
                                                        End Try
                                                        Try
                                                            ' The three platforms are tried in separate Try
                                                            ' blocks, so a missing linux entry does not stop the
                                                            ' osx entry from being read.
                                                            nativeval = jsonval.Objects.GetValue(retval.libraries(j).Native.linux, CompareMethod.Text)
                                                            Try
                                                                retval.libraries(j).Native.linux18.path = nativeval.Objects.GetValue("path", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.linux18.SHA1 = nativeval.Objects.GetValue("sha1", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.linux18.size = nativeval.Objects.GetValue("size", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.linux18.url = nativeval.Objects.GetValue("url", CompareMethod.Text).Strings
                                                            Catch ex As Exception
                                                                MsgBox(language.langMsg(11))
                                                            End Try
                                                        Catch ex As Exception
                                                        End Try
                                                        Try
                                                            nativeval = jsonval.Objects.GetValue(retval.libraries(j).Native.osx, CompareMethod.Text)
                                                            Try
                                                                retval.libraries(j).Native.osx18.path = nativeval.Objects.GetValue("path", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.osx18.SHA1 = nativeval.Objects.GetValue("sha1", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.osx18.size = nativeval.Objects.GetValue("size", CompareMethod.Text).Strings
                                                                retval.libraries(j).Native.osx18.url = nativeval.Objects.GetValue("url", CompareMethod.Text).Strings
                                                            Catch ex As Exception
                                                                MsgBox(language.langMsg(11))
                                                            End Try
                                                        Catch ex As Exception
                                                        End Try
                                                    Catch ex As Exception
                                                    End Try
                                                Case Else
                                                    ' An unknown library key is reported with its name,
                                                    ' and parsing of the remaining keys continues.
                                                    MsgBox(language.langMsg(9) + .Strings(ii))
                                            End Select
                                        End With
                                    Next
                                End If
                            Next
                        End If
                    Case "assets"
                        retval.Assets = .Values(i).Strings
                    Case "mainClass"
                        retval.mainClass = .Values(i).Strings
                    Case "inheritsFrom"
                        retval.inheritsFrom = .Values(i).Strings
                    Case "jar"
                        retval.jar = .Values(i).Strings
                End Select
            Next
        End With
        ' JSONPath is stored as given and is not read or checked here.
        retval.JSONPath = JsonPath
        ' GetVersionIndex receives True on this path and False on the full path below, so its
        ' behaviour can differ between the two.
        If Noassets Then
            If inherit Then
                GetVersionIndex(retval, True)
            End If
            Return retval
        End If
        ' The index path is relative, so it resolves against the process's current directory; a
        ' missing file sets Virtual to NotExist without error.
        If Not My.Computer.FileSystem.FileExists(".minecraft\assets\indexes\" + retval.Assets + ".json") Then
            retval.Virtual = Virtual.NotExist
        Else
            ' ProcessResFile gets the asset name and the file's text; only the first item dequeued
            ' from its result decides whether Virtual is True or False.
            Select Case resources.ProcessResFile(retval.Assets, My.Computer.FileSystem.ReadAllText(".minecraft\assets\indexes\" + retval.Assets + ".json"), True).Dequeue()
                Case True
                    retval.Virtual = Virtual.True
                Case False
                    retval.Virtual = Virtual.False
            End Select
        End If
        If inherit Then
            GetVersionIndex(retval, False)
        End If
        Return retval
    End Function
    ''' <summary>
    ''' Merges a rules array into one mc_rule. Each two-key entry whose first key is "action"
    ''' overwrites action, and GetOSInfo overwrites the OS fields, so the last such entry wins. For
    ''' [{"action":"allow"},{"action":"disallow","os":{"name":"osx"}}], the result has action False
    ''' and osname "osx".
    ''' </summary>
    Private Function Getrules(RuleArr As JSON.JSONArray) As mc_rule
        Dim retval As mc_rule

        retval = New mc_rule
        retval.action = True
        ' An empty array still yields an allowing rule with no OS fields set.
        If RuleArr.Values.Length = 0 Then
            Return retval
        End If
        For i As Integer = 0 To RuleArr.Values.Length - 1

            Select Case RuleArr.Values(i).Type
                Case JSON.JSONTYPE.Object
                    Select Case RuleArr.Values(i).Objects.Strings.Length
                        ' A lone {"action":"allow"} is accepted and changes nothing; any other
                        ' single key or action value is reported.
                        Case 1
                            If RuleArr.Values(i).Objects.Strings(0) = "action" Then
                                Select Case RuleArr.Values(i).Objects.Values(0).Strings
                                    Case "allow"
                                    Case Else
                                        MsgBox(language.langMsg(11))
                                        UpErr("JSON", False)
                                End Select
                            Else
                                MsgBox(language.langMsg(11))
                                UpErr("JSON", False)
                            End If
                        Case 2
                            ' "action" must be the first key in the entry. The second key's name
                            ' is not checked, only that its value is an object. An action other
                            ' than allow or disallow is ignored without a message.
                            If RuleArr.Values(i).Objects.Strings(0) = "action" Then
                                Select Case RuleArr.Values(i).Objects.Values(0).Strings
                                    Case "allow"
                                        If RuleArr.Values(i).Objects.Values(1).Type = JSON.JSONTYPE.Object Then
                                            GetOSInfo(retval, RuleArr.Values(i).Objects.Values(1).Objects)
                                            retval.action = True
                                        End If
                                    Case "disallow"
                                        If RuleArr.Values(i).Objects.Values(1).Type = JSON.JSONTYPE.Object Then
                                            GetOSInfo(retval, RuleArr.Values(i).Objects.Values(1).Objects)
                                            retval.action = False
                                        End If
                                End Select
                            Else
                                MsgBox(language.langMsg(11))
                                UpErr("JSON", False)
                            End If
                        Case Else
                            MsgBox(language.langMsg(11))
                            UpErr("JSON", False)
                    End Select
                Case Else
                    MsgBox(language.langMsg(11))
                    UpErr("JSON", False)
            End Select
        Next
        Return retval
    End Function
    ''' <summary>
    ''' Copies "name" and "version" from an OS object into rt. Because rt is ByRef, the writes land
    ''' in the caller's mc_rule.
    ''' </summary>
    Friend Sub GetOSInfo(ByRef rt As mc_rule, JsonObj As JSON.JSONObject)
        ' An empty object is reported and leaves rt untouched.
        If JsonObj.Strings.Length = 0 Then
            MsgBox(language.langMsg(11))
            UpErr("JSON", False)
            Exit Sub
        End If
        For i As Integer = 0 To JsonObj.Strings.Length - 1
            Select Case JsonObj.Strings(i)
                Case "name"
                    ' A non-string name or version is reported and stops reading, so fields set
                    ' earlier in the same object are kept.
                    If Not JsonObj.Values(i).Type = JSON.JSONTYPE.String Then
                        MsgBox(language.langMsg(11))
                        UpErr("JSON", False)
                        Exit Sub
                    End If
                    rt.osname = JsonObj.Values(i).Strings
                Case "version"
                    If Not JsonObj.Values(i).Type = JSON.JSONTYPE.String Then
                        MsgBox(language.langMsg(11))
                        UpErr("JSON", False)
                        Exit Sub
                    End If
                    rt.osver = JsonObj.Values(i).Strings
                ' Any other key, such as an architecture entry, is reported but does not stop the
                ' loop.
                Case Else
                    MsgBox(language.langMsg(11))
                    UpErr("JSON", False)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Fills the per-platform classifier names that json_analyse later uses as keys into
    ''' "classifiers". Only keys present are assigned, so the others keep whatever Native already
    ''' held.
    ''' </summary>
    Private Sub GetNatives(NativeObj As JSON.JSONObject, ByRef Native As mc_Native)
        ' An empty natives object sets all three names to "no".
        If NativeObj.Strings.Length = 0 Then
            Native.windows = "no"
            Native.osx = "no"
            Native.linux = "no"
            Exit Sub
        End If
        For i As Integer = 0 To UBound(NativeObj.Strings)
            Select Case NativeObj.Strings(i)
                Case "linux"
                    Native.linux = NativeObj.Values(i).Strings
                Case "windows"
                    Native.windows = NativeObj.Values(i).Strings
                Case "osx"
                    Native.osx = NativeObj.Values(i).Strings
                Case Else
                    MsgBox(language.langMsg(11))
                    UpErr("JSON", False)
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Appends each string in the "exclude" array to Native.exclude, growing the array one slot at
    ''' a time; non-string entries are skipped. For example, a Nothing exclude list and
    ''' ["META-INF/"] end as a one-element array.
    ''' </summary>
    Private Sub GetExtract(NativeObj As JSON.JSONObject, ByRef Native As mc_Native)
        For i As Integer = 0 To UBound(NativeObj.Strings)
            If NativeObj.Strings(i) = "exclude" Then
                If NativeObj.Values(i).Arrays.Values.Length = 0 Then
                    ' An empty exclude array ends the whole sub, so keys after "exclude" in the
                    ' same object are not examined.
                    Exit Sub
                End If
                For j As Integer = 0 To UBound(NativeObj.Values(i).Arrays.Values)
                    Select Case NativeObj.Values(i).Arrays.Values(j).Type
                        Case JSON.JSONTYPE.String
                            If Native.exclude Is Nothing Then
                                ' ReDim to upper bound 0 creates the first slot; after that,
                                ' Length as the new upper bound adds exactly one slot at the end.
                                ReDim Preserve Native.exclude(0)
                            Else
                                ReDim Preserve Native.exclude(Native.exclude.Length)
                            End If
                            Native.exclude(UBound(Native.exclude)) = NativeObj.Values(i).Arrays.Values(j).Strings
                    End Select
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds a relative jar path from a colon-separated name. "org.lwjgl:lwjgl:2.9.0" gives
    ''' org\lwjgl\ from the dotted group, then lwjgl\2.9.0\, then lwjgl-2.9.0.jar.
    ''' </summary>
    Friend Function GetPath(Path As String) As String
        Dim SB As StringBuilder
        Dim reStr() As String
        Dim tmp() As String

        SB = New StringBuilder
        ' At least one colon is required; with none, reStr has a single element and reStr(-1)
        ' below throws.
        reStr = Path.Split(":")
        tmp = reStr(0).Split(".")
        For i As Integer = 0 To UBound(tmp)
            SB.Append(tmp(i)).Append("\")
        Next
        For i As Integer = 1 To UBound(reStr)
            SB.Append(reStr(i)).Append("\")
        Next
        ' The file name is built from the last two colon parts, so with four parts the third and
        ' fourth are joined, not the second and third.
        SB.Append(reStr(UBound(reStr) - 1) + "-" + reStr(UBound(reStr)) + ".jar")
        Return SB.ToString
    End Function
End Module
End Namespace
