' Stand-in for two members of the Visual Basic runtime that fail under Mono: with MONO_IOMAP=all
' Mono maps Windows paths for opening, reading and writing, but My.Computer.FileSystem.FileExists
' and DirectoryExists still answer False for a relative path with backslashes or a name whose
' letter case differs. My.Computer.FileSystem is shadowed by a FileSystem that keeps every other
' member of the runtime's and maps the path for these two. On Windows the path is left as it is.
' FullPath gives Path.GetFullPath in the Windows form for the launcher's inside-a-folder checks.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As MappedFileSystem
            Get
                Return New MappedFileSystem
            End Get
        End Property
    End Class

    Friend Class MappedFileSystem
        Inherits Microsoft.VisualBasic.FileIO.FileSystem

        Public Shared Shadows Function FileExists(ByVal file As String) As Boolean
            Return Microsoft.VisualBasic.FileIO.FileSystem.FileExists(MapPath(file))
        End Function

        Public Shared Shadows Function DirectoryExists(ByVal directory As String) As Boolean
            Return Microsoft.VisualBasic.FileIO.FileSystem.DirectoryExists(MapPath(directory))
        End Function

        ''' <summary>
        ''' Path.GetFullPath in the Windows form, for the checks that a path stays inside a folder: under
        ''' Mono it gives "/" separators (and, with MONO_IOMAP, a "/" added after a trailing "\").
        ''' </summary>
        Friend Shared Function FullPath(ByVal Path As String) As String
            Return IO.Path.GetFullPath(Path).Replace("/", "\")
        End Function

        ''' <summary>
        ''' ".minecraft\Versions\1.7.10" becomes ".minecraft/versions/1.7.10" when the folder on
        ''' disk is named "versions".
        ''' </summary>
        Friend Shared Function MapPath(ByVal Path As String) As String
            If IO.Path.DirectorySeparatorChar = "\"c OrElse Path Is Nothing Then Return Path
            Dim Done As String = IIf(Path.StartsWith("/") OrElse Path.StartsWith("\"), "/", "")
            For Each Part As String In Path.Replace("\", "/").Split("/"c)
                If Part = "" Then Continue For
                Dim Parent As String = IIf(Done = "", ".", Done)
                Dim Here As String = IO.Path.Combine(Parent, Part)
                If Not (IO.File.Exists(Here) OrElse IO.Directory.Exists(Here)) AndAlso IO.Directory.Exists(Parent) Then
                    For Each Entry As String In IO.Directory.GetFileSystemEntries(Parent)
                        If String.Equals(IO.Path.GetFileName(Entry), Part, StringComparison.OrdinalIgnoreCase) Then Part = IO.Path.GetFileName(Entry) : Exit For
                    Next
                End If
                Done = IO.Path.Combine(Done, Part)
            Next
            Return Done
        End Function
    End Class
End Namespace
