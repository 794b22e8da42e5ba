Namespace ElnetoShared

    ''' <summary>
    ''' Helpers every part shares: the application title its settings live under, message boxes,
    ''' language strings and hotkey text.
    ''' </summary>
    Public Class CYSUtil
        Private Const m_defaultAppTitle As String = "Elneto Software - Outlook"
        Private Shared m_appTitle As String = m_defaultAppTitle

        ''' <summary>
        ''' The application title becomes the current profile stored under appName and section.
        ''' </summary>
        Public Shared Sub YSUtil_Initialize(ByVal appName As String, ByVal section As String)
            m_appTitle = GetSetting(appName, section, "CurrentProfile", m_defaultAppTitle)
        End Sub

        Public Shared Function YSUtil_GetAppTitle() As String
            Return m_appTitle
        End Function

        Public Shared Function YSUtil_MsgBox(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As Object = Nothing) As MsgBoxResult
            Return MsgBox(prompt, buttons, title)
        End Function

        ''' <summary>
        ''' Fills a new Collection from the file "section.lng" beside this assembly, one
        ''' "number&lt;TAB&gt;text" line each, keyed by the number as text.
        ''' </summary>
        Public Shared Sub YSUtil_LoadLanguageStrings(ByRef strings As Collection, ByVal section As String)
            Dim folder As String = Path.GetDirectoryName(GetType(CYSUtil).Assembly.Location)
            strings = New Collection
            For Each line As String In File.ReadAllLines(Path.Combine(folder, section & ".lng"))
                Dim tabPos As Integer = line.IndexOf(vbTab)
                If tabPos > 0 Then strings.Add(line.Substring(tabPos + 1), line.Substring(0, tabPos))
            Next
        End Sub

        ''' <summary>
        ''' The string at that key, a number or a control's Name, or "" where there is none. Numbers
        ''' are looked up as text keys, because an Integer index in a Collection is a position.
        ''' </summary>
        Public Shared Function YSUtil_GetHelpForControl(ByVal strings As Collection, ByVal key As Object) As String
            Dim keyText As String = CStr(key)
            If strings Is Nothing OrElse Not strings.Contains(keyText) Then Return ""
            Return CStr(strings(keyText))
        End Function

        Public Shared Function YSUtil_ConvertToHotkey(ByVal text As String) As KeyStroke
            Return New KeyStroke(CType(New KeysConverter().ConvertFromInvariantString(text), Keys))
        End Function
    End Class

End Namespace
