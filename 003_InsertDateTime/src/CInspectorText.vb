' Writes text into the Word editor behind an Outlook inspector: at the cursor, at the start, at
' the end, or above the first quoted reply header. Each placement has an Inspector overload that
' does the Word work and a MailItem overload that gets the item's inspector and delegates to it;
' the cursor, start and end variants then save the item. When no header is found, the header
' variant falls back to InsertTextAtEnd. Every method traps errors with On Error GoTo, shows a
' message box naming the last lLineNumber checkpoint, and returns retval, which is False unless it
' was set earlier.
Option Explicit On
Imports Microsoft.Office.Interop
Imports ElnetoShared.CYSUtil
Imports System.Windows.Forms

Public Class CInspectorText

    ''' <summary>
    ''' Insert text at current position
    ''' </summary>
    Public Function InsertTextAtCurrentPosition(ByRef olMailItem As Outlook.MailItem _
                                                       , ByVal textToInsert As String) As Boolean

        ' Any error jumps to ErrHandler, which shows a message box and returns the last retval,
        ' normally False.
        On Error GoTo ErrHandler

        ' retval is set only from the inner call. If that call fails, its own handler reports the
        ' error and returns False, so execution continues here and Save still runs.
        Dim retval As Boolean = False
        ' lLineNumber is only a progress marker that the error message reports. It does not match
        ' a source line.
        Dim lLineNumber As Long = 2

        Dim insp As Outlook.Inspector
        insp = olMailItem.GetInspector

        lLineNumber = 2
        ' The inspector overload does the editing. The MailItem is then saved so the change is
        ' kept on the item.
        retval = InsertTextAtCurrentPosition(insp, textToInsert)

        '' Save the mailitem now
        olMailItem.Save()

        insp = Nothing


        Return retval
ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextAtCurrentPosition(mailitem)")

        Return retval

    End Function


    ''' <summary>
    ''' Insert text in the inspector editor after current cursor position
    ''' </summary>
    Public Function InsertTextAtCurrentPosition(ByRef insp As Outlook.Inspector _
                                             , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False

        Dim lLineNumber As Long = 2
        Dim doc As Word.Document
        Dim rng As Word.Range

        doc = insp.WordEditor

        lLineNumber = 4



        ' The Selection belongs to the Word application behind this editor. Its Range covers the
        ' selected text, or is empty at the caret when nothing is selected.
        rng = doc.Application.Selection.Range


        ' Activate brings this inspector to the front so that the keystrokes sent below reach it.
        insp.Activate()
        lLineNumber = 6

        lLineNumber = 7
        ' Assigning Text replaces any selected text. With an empty selection, the text is inserted
        ' at the caret.
        rng.Text = textToInsert

        lLineNumber = 9

        ' SendKeys goes to whichever window has focus. Ctrl+Home followed by End leaves the caret
        ' at the end of the document's first line.
        SendKeys.Send("^{HOME}")
        SendKeys.Send("{END}")

        rng = Nothing
        doc = Nothing
        ' The success path returns True directly. retval is only read in the error handler.
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextAtStart")
        Return retval

    End Function

    ''' <summary>
    ''' Insert text in the inspector editor at the Start
    ''' </summary>
    Public Function InsertTextAtStart(ByRef insp As Outlook.Inspector _
                                             , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False

        Dim lLineNumber As Long = 2
        Dim doc As Word.Document
        Dim rng As Word.Range

        doc = insp.WordEditor

        lLineNumber = 4

        ' Range(0, 0) is an empty range at the very start of the document, so assigning Text puts
        ' the text before all existing content.
        rng = doc.Range(0, 0)

        lLineNumber = 6

        lLineNumber = 7
        rng.Text = textToInsert

        lLineNumber = 9


        ' No Activate is done here, so these keys reach whatever window currently has focus.
        SendKeys.Send("^{HOME}")
        SendKeys.Send("{END}")


        rng = Nothing
        doc = Nothing
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextAtStart")
        Return retval

    End Function

    ''' <summary>
    ''' Insert a string at start of a mailItem being inspected
    ''' </summary>
    Public Function InsertTextAtStart(ByRef olMailItem As Outlook.MailItem _
                                           , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False
        Dim lLineNumber As Integer = 2
        Dim insp As Outlook.Inspector
        insp = olMailItem.GetInspector

        lLineNumber = 4

        ' Any error inside the inner call is reported there, and it returns False. The item is
        ' saved either way.
        retval = InsertTextAtStart(insp, textToInsert)

        '' Save the mailitem now
        olMailItem.Save()

        insp = Nothing

        Return retval

ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextAtEnd(MailItem)")

        Return retval

    End Function

    ''' <summary>
    ''' Insert text in the inspector editor at the end
    ''' </summary>
    Public Function InsertTextAtEnd(ByRef insp As Outlook.Inspector _
                                             , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False

        Dim lLineNumber As Integer = 2
        Dim doc As Word.Document

        doc = insp.WordEditor

        lLineNumber = 4

        ' Content spans the whole main text, so InsertAfter appends the text at the end of the
        ' body.
        doc.Content.InsertAfter(textToInsert)


        lLineNumber = 6

        ' Ctrl+End moves the caret to the end of the document in the focused window.
        SendKeys.Send("^{END}")

        SendKeys.Send("{END}")

        doc = Nothing
        Return True
ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextAtEnd(Inspector)")
        Return retval

    End Function

    ''' <summary>
    ''' Insert a string at end of a mailItem being inspected
    ''' </summary>
    Public Function InsertTextAtEnd(ByRef olMailItem As Outlook.MailItem _
                                                , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False
        Dim lLineNumber As Integer = 2
        Dim insp As Outlook.Inspector
        insp = olMailItem.GetInspector

        lLineNumber = 2

        retval = InsertTextAtEnd(insp, textToInsert)

        '' Save the mailitem now
        olMailItem.Save()

        insp = Nothing
        Return retval

ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextAtEnd(MailItem)")

        Return retval

    End Function

    ''' <summary>
    ''' Insert textbefore the next email header in the thread
    ''' </summary>
    Public Function InsertTextBeforeNextEmailHeader(ByRef insp As Outlook.Inspector _
                                                  , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False

        Dim lLineNumber As Integer = 2
        Dim doc As Word.Document
        Dim rng As Word.Range
        Dim sInputText As String
        Dim bFound As Boolean


        doc = insp.WordEditor

        lLineNumber = 4

        bFound = False

        Dim lPara As Integer
        Dim lNewPara As Integer

        ' Word's Paragraphs collection is 1-based. Count is read once, when the loop starts.
        For lPara = 1 To doc.Paragraphs.Count
            rng = doc.Paragraphs(lPara).Range
            sInputText = rng.Text

            ' A paragraph counts as a quoted header if it begins with one of the two reply
            ' markers. Only the first match is used, because the loop exits after handling it.
            If sInputText.StartsWith("From:") _
                        Or sInputText.StartsWith("-----Original Message") Then

                ' Example: a header in paragraph 5 gives lNewPara 3. Two empty paragraphs are
                ' opened after paragraph 3, the text is written into what is now paragraph 4, and
                ' the header moves further down.
                If lPara > 2 Then

                    lNewPara = lPara - 2

                    rng = doc.Paragraphs(lNewPara).Range

                    rng.InsertParagraphAfter()
                    rng.InsertParagraphAfter()

                    ' InsertParagraphAfter extends rng over the new paragraphs, so the first new one
                    ' is fetched before writing, and the anchor paragraph keeps its text.
                    rng = doc.Paragraphs(lNewPara + 1).Range
                    rng.Text = textToInsert
                    rng.InsertParagraphAfter()

                Else

                    ' The header is one of the first two paragraphs, so empty paragraphs are opened
                    ' above the first one and the text goes into the new first paragraph.
                    lNewPara = 1

                    ' A header in paragraph 1 or 2 cannot use lPara - 2, so the new paragraphs are
                    ' opened before paragraph 1 instead.
                    rng = doc.Paragraphs(lNewPara).Range

                    rng.InsertParagraphBefore()
                    rng.InsertParagraphBefore()

                    rng = Nothing

                    ' After the two InsertParagraphBefore calls, paragraph 1 is a new empty
                    ' paragraph, and the old first paragraph has moved down by two.
                    rng = doc.Paragraphs(1).Range
                    rng.Text = textToInsert
                    rng.InsertParagraphAfter()

                End If

                ' bFound tells the code after the loop that the text is already placed, so the
                ' end-of-document fallback is skipped.
                bFound = True
                rng = Nothing
                Exit For
            End If

            rng = Nothing
        Next lPara


        ' With no header in any paragraph, the text is appended at the end. That path also sends
        ' the Ctrl+End and End keystrokes.
        If bFound = False Then
            retval = InsertTextAtEnd(insp, textToInsert)
        Else
            retval = True
        End If

        doc = Nothing

        Return retval
ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextBeforeNextEmailHeader")
        Return retval

    End Function

    ''' <summary>
    ''' Insert a string before the next email header
    ''' </summary>
    Public Function InsertTextBeforeNextEmailHeader(ByRef olMailItem As Outlook.MailItem _
                                                , ByVal textToInsert As String) As Boolean

        On Error GoTo ErrHandler

        Dim retval As Boolean = False
        Dim lLineNumber As Integer = 2
        Dim insp As Outlook.Inspector
        insp = olMailItem.GetInspector

        lLineNumber = 2

        ' Unlike the other MailItem overloads, this one does not call Save on the item after
        ' delegating.
        retval = InsertTextBeforeNextEmailHeader(insp, textToInsert)

        insp = Nothing
        Return retval

ErrHandler:

        YSUtil_MsgBox("Error occurred at line " & CStr(lLineNumber) _
                    & ".  Reason: " & Err.Description, vbOK _
                  , "CInspectorText.InsertTextBeforeNextEmailHeader(MailItem)")

        Return retval

    End Function


End Class
