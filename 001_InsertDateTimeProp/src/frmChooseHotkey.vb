''' <summary>
''' The dialog of Choose Hotkeys: the user presses the new hotkey, and OK hands it back.
''' </summary>
Public Class frmChooseHotkey

    Private m_keystroke As HookLibrary.KeyStroke

    ''' <summary>
    ''' The hotkey pressed last, or Nothing while none has been pressed.
    ''' </summary>
    Public ReadOnly Property Keystroke() As HookLibrary.KeyStroke
        Get
            Return m_keystroke
        End Get
    End Property

    ''' <summary>
    ''' A modifier alone is no hotkey: the first other key, with the modifiers held, is.
    ''' </summary>
    Private Sub txtHotkey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHotkey.KeyDown
        e.SuppressKeyPress = True
        Select Case e.KeyCode
            Case Keys.ShiftKey, Keys.ControlKey, Keys.Menu
                Exit Sub
        End Select
        m_keystroke = New HookLibrary.KeyStroke(e.KeyData)
        txtHotkey.Text = m_keystroke.ToString()
    End Sub
End Class
