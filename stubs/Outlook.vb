' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook). Outlook is the host
' program and can't be had here; this holds what the parts and the example host call: the
' application with its active inspector and current user, explorers, and inspectors over a mail
' item whose body is a stand-in Word document.
Namespace Microsoft.Office.Interop.Outlook

    Public Class Application
        Private m_activeInspector As Inspector

        Public ReadOnly Property Session() As New [NameSpace]

        Public Function ActiveInspector() As Inspector
            Return m_activeInspector
        End Function

        Friend Sub SetActiveInspector(ByVal inspector As Inspector)
            m_activeInspector = inspector
        End Sub
    End Class

    Public Class [NameSpace]
        Public ReadOnly Property CurrentUser() As New Recipient
    End Class

    ''' <summary>
    ''' The user logged on to this machine, unless another name is given.
    ''' </summary>
    Public Class Recipient
        Public Property Name() As String = Environment.UserName
    End Class

    Public Class Explorer
    End Class

    Public Class Inspector
        Private ReadOnly m_application As Application

        Public Sub New(ByVal application As Application)
            m_application = application
        End Sub

        Public ReadOnly Property WordEditor() As Object = New Word.Document

        ''' <summary>
        ''' Brings the inspector forward: it becomes the application's active inspector.
        ''' </summary>
        Public Sub Activate()
            m_application.SetActiveInspector(Me)
        End Sub
    End Class

    Public Class MailItem
        Private ReadOnly m_inspector As Inspector
        Private m_body As String = ""

        Public Sub New(ByVal application As Application)
            m_inspector = New Inspector(application)
        End Sub

        Public ReadOnly Property GetInspector() As Inspector
            Get
                Return m_inspector
            End Get
        End Property

        ''' <summary>
        ''' The body as it was last saved.
        ''' </summary>
        Public ReadOnly Property Body() As String
            Get
                Return m_body
            End Get
        End Property

        ''' <summary>
        ''' Stores the text of the item's editor as its body.
        ''' </summary>
        Public Sub Save()
            m_body = m_inspector.WordEditor.Content.Text
        End Sub
    End Class

End Namespace
