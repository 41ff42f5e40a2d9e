' Imports the game versions picked in the list box into the versions folder under mypath, using
' the I_Data entry at each selected index for its source folder, name and type. Type 1 entries are
' copied whole into a nested .minecraft folder. Type 2 entries are copied as a version folder, and
' one named mcbbs is also rebuilt: its jar is renamed, natives and library jars are copied from
' the pack folder two levels above the source, and a mcbbs.json is written line by line. A done
' message is shown and the form closes once the loop ends.
Namespace LanreTec
Public Class FrmImport
    ''' <summary>
    ''' Works through the selected indices in order; entries whose Type is neither 1 nor 2 are
    ''' skipped silently.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim selected As ListBox.SelectedIndexCollection = ListBox1.SelectedIndices
        Dim i As Integer
        For i = 0 To selected.Count - 1 Step 1
            Select Case I_Data(selected(i)).Type
                Case 1
                    ' Shows the system copy dialogs, and a user cancel is ignored rather than
                    ' raised, so the loop goes on to the next selection.
                    My.Computer.FileSystem.CopyDirectory(I_Data(selected(i)).Local, mypath & ".minecraft\versions\" & I_Data(selected(i)).Name & "\.minecraft", Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                Case 2
                    ' The name test ignores case, so "MCBBS" or "Mcbbs" also takes this path.
                    If (I_Data(selected(i)).Name.ToLower() = "mcbbs") Then
                        Dim x As String
                        ' Any failure in the steps below, other than the separately guarded
                        ' library, servers.dat and mods copies, ends this entry's import and shows
                        ' the exception text.
                        Try
                            My.Computer.FileSystem.CopyDirectory(I_Data(selected(i)).Local, mypath & ".minecraft\versions\" & I_Data(selected(i)).Name)
                            ' Renames the copied jar so the version folder holds mcbbs.jar,
                            ' matching the mcbbs.json name written below.
                            Rename(".minecraft\versions\" & I_Data(selected(i)).Name & "\minecraft.jar", ".minecraft\versions\" & I_Data(selected(i)).Name & "\mcbbs.jar")
                            ' Goes up two folders from the source: for a source of
                            ' D:\pack\bin\game, x becomes D:\pack, then D:\pack\ after the next
                            ' line. The natives, libraries, servers.dat and mods are all read from
                            ' there.
                            x = My.Computer.FileSystem.GetParentPath(My.Computer.FileSystem.GetParentPath(I_Data(selected(i)).Local))
                            ' Adds a trailing backslash only when one is missing, so the fixed
                            ' names appended later form valid paths.
                            x = IIf(Microsoft.VisualBasic.Right(x, 1) = "\", x, x & "\")
                            My.Computer.FileSystem.CopyDirectory(x & "natives", ".minecraft\versions\" & I_Data(selected(i)).Name & "\mcbbs-natives")
                            ' File number 101 holds this handle until FileClose below, so it must
                            ' not be reused in between.
                            FileOpen(101, ".minecraft\versions\" & I_Data(selected(i)).Name & "\mcbbs.json", OpenMode.Output)
                            PrintLine(101, "processArguments"": ""legacy"",")
                            PrintLine(101, """name"": ""net.sf.jopt-simple:jopt-simple:4.4""")
                            ' Each library jar goes into its own group/artifact/version folder,
                            ' under the versioned file name given in the name line just written.
                            ' Each copy has its own empty catch, so a failed folder creation or a
                            ' missing jar skips only that library.
                            Try
                                MkDir(".minecraft\libraries\net\sf\jopt-simple\jopt-simple\4.4\")
                                FileCopy(x & "libraries\jopt.jar", ".minecraft\libraries\net\sf\jopt-simple\jopt-simple\4.4\jopt-simple-4.4.jar")
                            Catch ex As Exception
                            End Try
                            PrintLine(101, """name"": ""org.ow2.asm:asm-all:4.1""")
                            Try
                                MkDir(".minecraft\libraries\org\ow2\asm\asm-all\4.1\")
                                FileCopy(x & "libraries\asm.jar", ".minecraft\libraries\org\ow2\asm\asm-all\4.1\asm-all-4.1.jar")
                            Catch ex As Exception
                            End Try
                            PrintLine(101, """name"": ""org.lwjgl.lwjgl:lwjgl:2.9.0""")
                            Try
                                MkDir(".minecraft\libraries\org\lwjgl\lwjgl\lwjgl\2.9.0\")
                                FileCopy(x & "libraries\lwjgl.jar", ".minecraft\libraries\org\lwjgl\lwjgl\lwjgl\2.9.0\lwjgl-2.9.0.jar")
                            Catch ex As Exception
                            End Try
                            PrintLine(101, """name"": ""org.lwjgl.lwjgl:lwjgl_util:2.9.0""")
                            Try
                                MkDir(".minecraft\libraries\org\lwjgl\lwjgl\lwjgl_util\2.9.0\")
                                FileCopy(x & "libraries\lwjgl_util.jar", ".minecraft\libraries\org\lwjgl\lwjgl\lwjgl_util\2.9.0\lwjgl_util-2.9.0.jar")
                            Catch ex As Exception
                            End Try
                            PrintLine(101, """name"": ""net.java.jinput:jinput:2.0.5""")

                            Try
                                MkDir(".minecraft\libraries\net\java\jinput\jinput\2.0.5\")
                                FileCopy(x & "libraries\jinput.jar", ".minecraft\libraries\net\java\jinput\jinput\2.0.5\jinput-2.0.5.jar")
                            Catch ex As Exception
                            End Try
                            PrintLine(101, """name"": ""net.java.jutils:jutils:1.0.0""")

                            Try
                                MkDir(".minecraft\libraries\net\java\jutils\jutils\1.0.0\")
                                FileCopy(x & "libraries\jutils.jar", ".minecraft\libraries\net\java\jutils\jutils\1.0.0\jutils-1.0.0.jar")
                            Catch ex As Exception
                            End Try
                            ' The platform entries list a native classifier for each OS and
                            ' exclude META-INF/ from extraction.
                            PrintLine(101, """name"": ""org.lwjgl.lwjgl:lwjgl-platform:2.9.0"",")
                            PrintLine(101, """natives"": {")
                            PrintLine(101, """linux"": ""natives-linux"",")
                            PrintLine(101, """windows"": ""natives-windows"",")
                            PrintLine(101, """osx"": ""natives-osx""")
                            PrintLine(101, """extract"": {")
                            PrintLine(101, """exclude"": [")
                            PrintLine(101, """META-INF/""")

                            PrintLine(101, """name"": ""net.java.jinput:jinput-platform:2.0.5"",")
                            PrintLine(101, """natives"": {")
                            PrintLine(101, """linux"": ""natives-linux"",")
                            PrintLine(101, """windows"": ""natives-windows"",")
                            PrintLine(101, """osx"": ""natives-osx""")
                            PrintLine(101, """extract"": {")
                            PrintLine(101, """exclude"": [")
                            PrintLine(101, """META-INF/""")

                            PrintLine(101, """mainClass"": ""net.minecraft.client.Minecraft""")
                            FileClose(101)
                            ' servers.dat and the mods folder are optional extras, and any failure
                            ' copying them is swallowed.
                            Try
                                FileCopy(x & "servers.dat", ".minecraft\servers.dat")
                            Catch ex As Exception
                            End Try
                            Try
                                ' Overwrite is off, so files already in the target mods folder are
                                ' not replaced.
                                My.Computer.FileSystem.CopyDirectory(x & "mods", ".minecraft\mods", False)
                            Catch ex As Exception
                            End Try
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    Else
                        My.Computer.FileSystem.CopyDirectory(I_Data(selected(i)).Local, mypath & ".minecraft\versions\" & I_Data(selected(i)).Name)
                    End If
            End Select
        Next
        ' Shown after the loop whether or not any copy failed.
        MsgBox(lang53)
        Me.Close()
    End Sub

    Private Sub FrmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Uses Button1's caption as the window title.
        Me.Text = Button1.Text
    End Sub

    ''' <summary>
    ''' Closes the form without importing anything.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
End Namespace
