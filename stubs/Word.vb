' Stand-in for Word's object model (Microsoft.Office.Interop.Word), the editor of Outlook's
' inspectors, which can't be had here. A Document holds the body text with vbCr as the paragraph
' mark, as in Word (a vbCrLf written into it becomes one mark); a Range is a span of that text, and
' the selection of the document's Application is the cursor.
Namespace Microsoft.Office.Interop.Word

    Public Class Document
        Friend Text As String = ""

        Public Sub New()
            Application = New Word.Application(Me)
        End Sub

        Public ReadOnly Property Application() As Word.Application

        ''' <summary>
        ''' The span from Start to End; without arguments, the whole text.
        ''' </summary>
        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Word.Range
            Return New Word.Range(Me, If(Start Is Nothing, 0, CInt(Start)), If([End] Is Nothing, Text.Length, CInt([End])))
        End Function

        Public ReadOnly Property Content() As Word.Range
            Get
                Return Range()
            End Get
        End Property

        Public ReadOnly Property Paragraphs() As Paragraphs
            Get
                Return New Paragraphs(Me)
            End Get
        End Property
    End Class

    Public Class Application
        Public Sub New(ByVal document As Document)
            Selection = New Selection(document)
        End Sub

        Public ReadOnly Property Selection() As Selection
    End Class

    Public Class Selection
        Private ReadOnly m_document As Document

        Public Sub New(ByVal document As Document)
            m_document = document
        End Sub

        ''' <summary>
        ''' Where the cursor is, counted in characters from the start of the text.
        ''' </summary>
        Public Property Start() As Integer

        Public ReadOnly Property Range() As Word.Range
            Get
                Dim position As Integer = Math.Min(Start, m_document.Text.Length)
                Return New Word.Range(m_document, position, position)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each paragraph runs up to and with its paragraph mark; text after the last mark is a last
    ''' paragraph without one. Items count from 1.
    ''' </summary>
    Public Class Paragraphs
        Private ReadOnly m_document As Document
        Private ReadOnly m_starts As New List(Of Integer)

        Public Sub New(ByVal document As Document)
            m_document = document
            Dim text As String = document.Text
            For position As Integer = 0 To text.Length - 1
                If position = 0 OrElse text(position - 1) = vbCr Then m_starts.Add(position)
            Next
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_starts.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Paragraph
            Get
                If index < 1 OrElse index > m_starts.Count Then Throw New ArgumentOutOfRangeException("index", "The requested member of the collection does not exist.")
                Dim paragraphEnd As Integer = If(index < m_starts.Count, m_starts(index), m_document.Text.Length)
                Return New Paragraph(New Word.Range(m_document, m_starts(index - 1), paragraphEnd))
            End Get
        End Property
    End Class

    Public Class Paragraph
        Public Sub New(ByVal range As Word.Range)
            Me.Range = range
        End Sub

        Public ReadOnly Property Range() As Word.Range
    End Class

    Public Class Range
        Private ReadOnly m_document As Document
        Private m_start As Integer
        Private m_end As Integer

        Public Sub New(ByVal document As Document, ByVal start As Integer, ByVal [end] As Integer)
            m_document = document
            m_start = start
            m_end = [end]
        End Sub

        ''' <summary>
        ''' Setting the text replaces the span, and the range then spans the new text.
        ''' </summary>
        Public Property Text() As String
            Get
                Return m_document.Text.Substring(m_start, m_end - m_start)
            End Get
            Set(ByVal value As String)
                value = value.Replace(vbCrLf, vbCr)
                m_document.Text = m_document.Text.Remove(m_start, m_end - m_start).Insert(m_start, value)
                m_end = m_start + value.Length
            End Set
        End Property

        ''' <summary>
        ''' Inserts the text at the end of the range, which grows to hold it.
        ''' </summary>
        Public Sub InsertAfter(ByVal text As String)
            text = text.Replace(vbCrLf, vbCr)
            m_document.Text = m_document.Text.Insert(m_end, text)
            m_end += text.Length
        End Sub

        Public Sub InsertParagraphAfter()
            InsertAfter(vbCr)
        End Sub

        ''' <summary>
        ''' Inserts a paragraph mark at the start of the range, which grows to hold it.
        ''' </summary>
        Public Sub InsertParagraphBefore()
            m_document.Text = m_document.Text.Insert(m_start, vbCr)
            m_end += 1
        End Sub
    End Class

End Namespace
