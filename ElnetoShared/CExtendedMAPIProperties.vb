Namespace ElnetoShared

    Public Class CExtendedMAPIProperties
        ''' <summary>
        ''' The name of the user logged on to Outlook's current session.
        ''' </summary>
        Public Function GetCurrentUser(ByVal olApp As Outlook.Application) As String
            Return olApp.Session.CurrentUser.Name
        End Function
    End Class

End Namespace
