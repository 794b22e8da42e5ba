Namespace ElnetoShared

    ''' <summary>
    ''' The names, without folder and in name order, of the files in FolderName that match
    ''' FileNameMask. FileName counts from 1.
    ''' </summary>
    Public Class CFileList
        Public Property FolderName() As String
        Public Property FileNameMask() As String

        Private Function Names() As String()
            Dim found() As String = Directory.GetFiles(FolderName, FileNameMask)
            For i As Integer = 0 To found.Length - 1
                found(i) = Path.GetFileName(found(i))
            Next
            Array.Sort(found, StringComparer.Ordinal)
            Return found
        End Function

        Public Function FileCount() As Integer
            Return Names().Length
        End Function

        Public Function FileName(ByVal index As Integer) As String
            Return Names()(index - 1)
        End Function
    End Class

End Namespace
