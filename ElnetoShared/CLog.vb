Namespace ElnetoShared

    ''' <summary>
    ''' A plain-text log per section: "section.log" in the ElnetoSoftware folder of the user's local
    ''' application data.
    ''' </summary>
    Public Class CLog
        Public Sub SaveMessage(ByVal section As String, ByVal functionName As String, ByVal message As String, ByVal isError As Boolean)
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ElnetoSoftware")
            Dim line As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & functionName & vbTab & message
            If isError Then line = line & vbTab & "(error)"
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, section & ".log"), line & Environment.NewLine)
        End Sub
    End Class

End Namespace
