''' <summary>
''' CInspectorText, the editor work of the module, on the stand-in Word document of an inspector.
''' </summary>
<TestFixture>
Public Class InspectorTextTests

    ''' <summary>
    ''' CInspectorText is called directly, so the tests need only an application and no engine.
    ''' </summary>
    Private ReadOnly m_olApp As New Outlook.Application
    Private ReadOnly m_text As New InsertDateTime.CInspectorText

    <Test>
    Public Sub BeforeTheNextEmailHeader()
        Dim reply As Outlook.MailItem = NewMail(m_olApp, "Hi" & vbCr & "Thanks" & vbCr & vbCr & "From: Ann" & vbCr & "Old text")
        Assert.That(m_text.InsertTextBeforeNextEmailHeader(reply.GetInspector, "NEW"), [Is].True)
        ' The header follows a blank line; "NEW" goes in where that blank line starts, followed by
        ' two added vbCr.
        Assert.That(BodyOf(reply), [Is].EqualTo("Hi" & vbCr & "Thanks" & vbCr & "NEW" & vbCr & vbCr & vbCr & "From: Ann" & vbCr & "Old text"))

        Dim secondHeader As Outlook.MailItem = NewMail(m_olApp, "Hi" & vbCr & "From: Ann")
        Assert.That(MessagesAnswered("OK", Sub() m_text.InsertTextBeforeNextEmailHeader(secondHeader.GetInspector, "NEW")), [Is].Empty)
        ' With no blank line before the header, no message box is expected, and the text goes at
        ' the very start followed by two vbCr.
        Assert.That(BodyOf(secondHeader), [Is].EqualTo("NEW" & vbCr & vbCr & "Hi" & vbCr & "From: Ann"))

        Dim forward As Outlook.MailItem = NewMail(m_olApp, "-----Original Message-----" & vbCr & "Old text")
        Assert.That(m_text.InsertTextBeforeNextEmailHeader(forward.GetInspector, "NEW"), [Is].True)
        ' "-----Original Message-----" also counts as a header, and here it is on the first line.
        Assert.That(BodyOf(forward), [Is].EqualTo("NEW" & vbCr & vbCr & "-----Original Message-----" & vbCr & "Old text"))

        Dim fresh As Outlook.MailItem = NewMail(m_olApp, "Hello")
        Assert.That(m_text.InsertTextBeforeNextEmailHeader(fresh.GetInspector, "NEW"), [Is].True)
        ' With no header, the text is appended with no line ends.
        Assert.That(BodyOf(fresh), [Is].EqualTo("HelloNEW"))
    End Sub

    ''' <summary>
    ''' The MailItem forms insert through the item's inspector and then save the item, all but the
    ''' one before the next header.
    ''' </summary>
    <Test>
    Public Sub MailItemFormsSaveTheItem()
        ' The cursor sits at offset 5, between "Hello" and " world".
        Dim item As Outlook.MailItem = NewMail(m_olApp, "Hello world", 5)

        Assert.That(m_text.InsertTextAtStart(item, "<"), [Is].True)
        Assert.That(item.Body, [Is].EqualTo("<Hello world"))
        Assert.That(m_text.InsertTextAtEnd(item, ">"), [Is].True)
        Assert.That(item.Body, [Is].EqualTo("<Hello world>"))
        Assert.That(m_text.InsertTextAtCurrentPosition(item, ","), [Is].True)
        ' The earlier insert at the start did not move the cursor offset, so "," lands at offset 5
        ' of the new text, after "<Hell".
        Assert.That(item.Body, [Is].EqualTo("<Hell,o world>"))
        Assert.That(m_text.InsertTextBeforeNextEmailHeader(item, "!"), [Is].True)
        Assert.That(item.Body, [Is].EqualTo("<Hell,o world>"))
        ' This form changes only the editor's text; Body keeps the value from the last save,
        ' without "!".
        Assert.That(BodyOf(item), [Is].EqualTo("<Hell,o world>!"))
    End Sub

End Class
