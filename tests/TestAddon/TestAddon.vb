''' <summary>
''' An add-on for the tests. Its Init returns the lines of the first block of addon-test.txt in the
''' current folder (blocks are parted by a blank line) and takes that block out, so that copies of
''' this DLL each give their own directives. Add_Object names the item or page.
''' </summary>
Public Class TestAddon
    Public Function Init(ByVal HostName As String, ByVal Facade As Object, ByVal InterfaceVersion As String, ByVal LauncherVersion As Version, ByVal Language As String) As String()
        Dim Blocks As String() = IO.File.ReadAllText("addon-test.txt").Split(New String() {vbLf & vbLf}, 2, StringSplitOptions.None)
        IO.File.WriteAllText("addon-test.txt", If(Blocks.Length > 1, Blocks(1), ""))
        Return Blocks(0).Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Function Add_Object(ByVal Item As Object, ByVal Text As String) As Boolean
        Item.Text = Text
        Return True
    End Function
End Class
