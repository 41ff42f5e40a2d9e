' Offers a dialog for installing a chosen OptiFine jar into one of the Minecraft versions listed
' on the main form. Confirming re-reads the selected version's JSON and checks that its ID does
' not already contain OptiFine and that its first five characters match OptiFine.GetVer of the
' jar. It then adds a clone of that version with an "_OptiFine" ID and moves the jar into the
' libraries tree. It writes the new version folder with a copied jar and a serialized JSON, and
' finally asks the main form to rescan its versions.
Option Compare Text
Imports System.Text

Namespace LanreTec
Friend Class FrmOptiFine
    ''' <summary>
    ''' Path to the OptiFine jar given by the caller; the install moves this file away, so it is
    ''' gone from here after a successful click.
    ''' </summary>
    Dim FilePath As String
    Public Sub New(ByVal FilePath As String)
        InitializeComponent()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(Frmmain))
        Me.Icon = Frmmain.Icon
        Me.FilePath = FilePath
        ' Turns the literal two-character "\n" in the localized text into real line breaks.
        Me.Label1.Text = language.langUI(88).Replace("\n", vbNewLine)
        Me.Button1.Text = language.langUI(90)
        Me.Button2.Text = language.langUI(92)
        ' The copied items keep Frmmain's order, because Button1_Click uses this list's
        ' SelectedIndex directly as an index into MC_Info.
        For Each item As Object In Frmmain.ListBox1.Items
            Me.Listbox1.Items.Add(item)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If Listbox1.SelectedIndex = -1 Then
                MsgBox(language.langMsg(54))
                Return
            End If
            ' Replaces the cached entry with a fresh parse of its JSON file, so the checks below
            ' see the version's current state on disk.
            MC_Info(Listbox1.SelectedIndex) = BaseJSON.json_analyse(My.Computer.FileSystem.ReadAllText(MC_Info(Listbox1.SelectedIndex).JSONPath), MC_Info(Listbox1.SelectedIndex).JSONPath)
            With MC_Info(Listbox1.SelectedIndex)
                ' Pads a three-character ID, e.g. "1.8" to "1.8.0", so its first five characters
                ' can match the version from GetVer.
                If .ID.Length = 3 Then
                    .ID &= ".0"
                End If
                If InStr(.ID, "OptiFine", CompareMethod.Text) > 0 Then
                    MsgBox(language.langMsg(59))
                    Return
                End If
            End With
            ' Forge versions only gain the OptiFine library. The other branch also switches
            ' mainClass to launchwrapper, appends the tweakClass argument and adds a launchwrapper
            ' library.
            If InStr(MC_Info(Listbox1.SelectedIndex).ID, "forge", CompareMethod.Text) > 0 Then
                If Strings.Left(MC_Info(Listbox1.SelectedIndex).ID, 5) = OptiFine.GetVer(FilePath) Then
                    MC_Info.Add(MC_Info(Listbox1.SelectedIndex).Clone)
                    With MC_Info(MC_Info.Count - 1)
                        .ID &= "_OptiFine"
                        ReDim Preserve .libraries(UBound(.libraries) + 1)
                        ' For a jar named "OptiFine_X.jar", shortName is "X". The library
                        ' "net:OptiFine:X" then lines up with the folder libraries\net\OptiFine\X\
                        ' and the file OptiFine-X.jar written below.
                        Dim shortName As String = My.Computer.FileSystem.GetFileInfo(FilePath).Name.Replace("OptiFine_", "").Replace(".jar", "")
                        .libraries(UBound(.libraries)).Name = "net:OptiFine:" & shortName
                        .libraries(UBound(.libraries)).serverreq = False
                        .libraries(UBound(.libraries)).clientreq = True
                        If Not My.Computer.FileSystem.DirectoryExists(".\.minecraft\libraries\net\OptiFine\" & shortName & "\") Then
                            My.Computer.FileSystem.CreateDirectory(".\.minecraft\libraries\net\OptiFine\" & shortName & "\")
                        End If
                        ' Moves the jar, overwriting any existing copy. This runs before the
                        ' version files are written, so a failure in the inner Try leaves the
                        ' library moved but the version incomplete.
                        My.Computer.FileSystem.MoveFile(FilePath, ".\.minecraft\libraries\net\OptiFine\" & shortName & "\" & My.Computer.FileSystem.GetFileInfo(FilePath).Name.Replace("OptiFine_", "OptiFine-"), True)
                        Try
                            My.Computer.FileSystem.CreateDirectory(".minecraft\versions\" & MC_Info(MC_Info.Count - 1).ID & "\")
                            ' Copies the game jar from the folder named by the list item's text
                            ' into a folder named by the new ID, for example "1.8.0_OptiFine".
                            My.Computer.FileSystem.CopyFile(".minecraft\versions\" &
                                                            Listbox1.SelectedItem & "\" &
                                                            Listbox1.SelectedItem & ".jar",
                                                            ".minecraft\versions\" & MC_Info(MC_Info.Count - 1).ID & "\" & MC_Info(MC_Info.Count - 1).ID & ".jar", True)
                            ' Writes the cloned entry's ToString output as the new version's JSON,
                            ' using the system default encoding.
                            My.Computer.FileSystem.WriteAllText(".minecraft\versions\" & MC_Info(MC_Info.Count - 1).ID & "\" & MC_Info(MC_Info.Count - 1).ID & ".json", MC_Info(MC_Info.Count - 1).ToString, False, Encoding.Default)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End With
                End If
            Else
                ' If the versions do not match, nothing is installed, yet the rescan and hide
                ' below still run without a message.
                If Strings.Left(MC_Info(Listbox1.SelectedIndex).ID, 5) = OptiFine.GetVer(FilePath) Then
                    MC_Info.Add(MC_Info(Listbox1.SelectedIndex).Clone)
                    With MC_Info(MC_Info.Count - 1)
                        .ID &= "_OptiFine"
                        .mainClass = "net.minecraft.launchwrapper.Launch"
                        .minecraftArguments &= " --tweakClass optifine.OptiFineTweaker"
                        ReDim Preserve .libraries(UBound(.libraries) + 1)
                        .libraries(UBound(.libraries)).Name = "net.minecraft:launchwrapper:1.7"
                        ReDim Preserve .libraries(UBound(.libraries) + 1)
                        Dim shortName As String = My.Computer.FileSystem.GetFileInfo(FilePath).Name.Replace("OptiFine_", "").Replace(".jar", "")
                        .libraries(UBound(.libraries)).Name = "net:OptiFine:" & shortName
                        If Not My.Computer.FileSystem.DirectoryExists(".\.minecraft\libraries\net\OptiFine\" & shortName & "\") Then
                            My.Computer.FileSystem.CreateDirectory(".\.minecraft\libraries\net\OptiFine\" & shortName & "\")
                        End If
                        My.Computer.FileSystem.MoveFile(FilePath, ".\.minecraft\libraries\net\OptiFine\" & shortName & "\" & My.Computer.FileSystem.GetFileInfo(FilePath).Name.Replace("OptiFine_", "OptiFine-"), True)
                        Try
                            My.Computer.FileSystem.CreateDirectory(".minecraft\versions\" & MC_Info(MC_Info.Count - 1).ID & "\")
                            My.Computer.FileSystem.CopyFile(".minecraft\versions\" & Listbox1.SelectedItem & "\" & Listbox1.SelectedItem & ".jar", ".minecraft\versions\" & MC_Info(MC_Info.Count - 1).ID & "\" & MC_Info(MC_Info.Count - 1).ID & ".jar", True)
                            My.Computer.FileSystem.WriteAllText(".minecraft\versions\" & MC_Info(MC_Info.Count - 1).ID & "\" & MC_Info(MC_Info.Count - 1).ID & ".json", MC_Info(MC_Info.Count - 1).ToString, False, Encoding.Default)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    End With
                End If
            End If

            ' Refreshes the main form's version list so the new "_OptiFine" version appears, then
            ' switches to its first tab.
            Frmmain.Scan_MC()
            Frmmain.TabControl1.SelectTab(0)
            Me.Hide()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel only hides the form and leaves every file untouched.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Hide()
    End Sub
End Class
End Namespace
