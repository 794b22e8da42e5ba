' Stand-in for one member of Visual Basic's run-time that fails under Mono: there,
' My.Computer.FileSystem.OpenTextFileReader takes "\" in a path as part of a file name, and the
' licence check reads the Duplicate*.lic files by such a path. This hands the call on to the
' run-time's own member with the folder separator of the system, which on Windows is "\" anyway.
Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem() As MyFileSystem
            Get
                Return New MyFileSystem
            End Get
        End Property
    End Class

    Friend Class MyFileSystem
        Public Function OpenTextFileReader(ByVal file As String) As IO.StreamReader
            Return Microsoft.VisualBasic.FileIO.FileSystem.OpenTextFileReader(file.Replace("\"c, IO.Path.DirectorySeparatorChar))
        End Function
    End Class

End Namespace
