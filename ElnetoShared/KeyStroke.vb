Namespace HookLibrary

    ''' <summary>
    ''' One key with its modifiers. Its text is the one the framework's KeysConverter gives, such as
    ''' "F6" or "Ctrl+Shift+F7", and CYSUtil.YSUtil_ConvertToHotkey reads that text back.
    ''' </summary>
    Public Class KeyStroke
        Private ReadOnly m_keyData As Keys

        Public Sub New(ByVal keyData As Keys)
            m_keyData = keyData
        End Sub

        Public ReadOnly Property KeyData() As Keys
            Get
                Return m_keyData
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return New KeysConverter().ConvertToInvariantString(m_keyData)
        End Function
    End Class

End Namespace
