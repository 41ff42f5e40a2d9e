' Stand-in for the Windows Script Host's COM object "Wscript.Shell", which both launchers create
' with CreateObject: Environment("Process") reads and sets this process's environment (children
' started afterwards inherit it), CreateShortcut(path) makes a shortcut whose Save writes its
' properties to that path as "Name=Value" lines.
<ComVisible(True), ProgId("Wscript.Shell")>
Public Class WshShell
    Public Function Environment(ByVal Kind As String) As WshEnvironment
        Return New WshEnvironment
    End Function

    Public Function CreateShortcut(ByVal Path As String) As WshShortcut
        Return New WshShortcut With {.FullName = Path}
    End Function
End Class

Public Class WshEnvironment
    Default Public Property Item(ByVal Name As String) As String
        Get
            Return If(System.Environment.GetEnvironmentVariable(Name), "")
        End Get
        Set(ByVal Value As String)
            System.Environment.SetEnvironmentVariable(Name, Value)
        End Set
    End Property
End Class

Public Class WshShortcut
    Public FullName As String
    Public TargetPath As String = ""
    Public Arguments As String = ""
    Public WorkingDirectory As String = ""
    Public IconLocation As String = ""
    Public WindowStyle As Integer = 1

    Public Sub Save()
        ' A Windows desktop always exists; here its folder may not yet.
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(FullName))
        IO.File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "Arguments=" & Arguments, "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation, "WindowStyle=" & WindowStyle})
    End Sub
End Class
