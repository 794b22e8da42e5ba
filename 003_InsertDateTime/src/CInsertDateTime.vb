Imports HookLibrary
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports ElnetoShared.CYSUtil

<System.Runtime.InteropServices.ProgIdAttribute("CInsertDateTime_NET.CInsertDateTime")> _
Public Class CInsertDateTime
    Implements IModuleAPI

    Private Const m_addInId As Integer = 20

    ' used for settings and logging
    Private Const m_section As String = "InsertDateTime"
    Private Const m_friendlyName As String = "Insert Date & Time"
    ''' <summary>
    ''' The doubled ampersand shows as one "&amp;", because a single "&amp;" in a caption marks an
    ''' accelerator.
    ''' </summary>
    Private Const m_toolbarButtonCaption As String = "Insert Date && Time"

    Private m_lastTickCount As Integer

    Public m_engine As IEngineAPI

    Private Sub Class_Terminate_Renamed()
        m_engine = Nothing
    End Sub

    Private ReadOnly Property IModuleAPI_Key() As String Implements IModuleAPI.Key
        Get
            ' The integer id is converted to a string to serve as the module key.
            IModuleAPI_Key = m_addInId
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_RegistryName() As String Implements IModuleAPI.RegistryName
        Get
            IModuleAPI_RegistryName = m_section
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_FriendlyName() As String Implements IModuleAPI.FriendlyName
        Get
            IModuleAPI_FriendlyName = m_friendlyName
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_User() As String Implements IModuleAPI.User
        Get
            IModuleAPI_User = GetSetting(YSUtil_GetAppTitle(), m_section, "UserName", "")
        End Get
    End Property

    Private ReadOnly Property IModuleAPI_Version() As String Implements IModuleAPI.Version
        Get
            IModuleAPI_Version = My.Application.Info.Version.ToString()
        End Get
    End Property

    Private Function IModuleAPI_YSStartup(ByRef Engine As Object) As Integer _
    Implements IModuleAPI.YSStartup
        Dim theMsg As String
        ' we expect to receive m_engine here
        On Error GoTo ErrHandler
        ' Only the first engine passed in is kept. Later calls leave m_engine unchanged.
        If m_engine Is Nothing Then
            m_engine = Engine
        End If

        ' This records the add-in id under the app title and this section on every startup.
        SaveSetting(YSUtil_GetAppTitle(), m_section, "AddInId", CStr(m_addInId))
        Exit Function
ErrHandler:
        theMsg = "Error occurred.  Reason: " & Err.Description
        YSUtil_MsgBox(theMsg, , "InsertDateTime.Startup")
        ' Startup errors are shown and then cleared. The function returns the default 0.
        Err.Clear()
    End Function

    Private Function IModuleAPI_YSShutdown() As Integer Implements IModuleAPI.YSShutdown
        On Error GoTo ErrHandler
        Dim Util As Redemption.MAPIUtils
        Dim theMsg As String
        Dim objLog As CLog
        ' Redemption's MAPI utilities are cleaned up before the engine reference is released.
        Util = CreateObject("SSOutlook.SSMAPIUtils")
        Util.Cleanup()
        Util = Nothing

        ' ****removeable for testing only****
        objLog = New CLog
        objLog.SaveMessage(m_section, "Shutdown", "InsertDateTime is stopping", False)
        objLog = Nothing
        ' ***********************************

        m_engine = Nothing
        Exit Function
ErrHandler:
        theMsg = "Error ocurred during shutdown.  Reason: " & Err.Description
        YSUtil_MsgBox(theMsg, MsgBoxResult.Ok, "InsertDateTime.YSShutdown")
    End Function

    Private Function IModuleAPI_YSSendMessage(ByRef theMessage As String) As String Implements IModuleAPI.YSSendMessage
        On Error GoTo ErrHandler
        Dim theMsg As String
        ' The return value is set before any work, so unknown messages, and errors that reach the
        ' handler, still return "noerror".
        IModuleAPI_YSSendMessage = "noerror"

        If theMessage = "RefreshHotkey" Then
            RefreshHotkey()
        ElseIf theMessage = "RefreshInspectorButton" Then
            RefreshInspectorButton()
        End If

        Exit Function


ErrHandler:
        theMsg = "Error occurred.  Reason: " & Err.Description
        YSUtil_MsgBox(theMsg, MsgBoxResult.Ok, "InsertDateTime.SendMessage")
    End Function

    Private Function AddHotkey() As Integer
        Dim theHotkey As KeyStroke
        Dim keystroke As String
        Dim enableHotkeys As Integer

        ' The default of 0 keeps the hotkey off until the setting is turned on.
        enableHotkeys = GetSetting(YSUtil_GetAppTitle(), m_section, "EnableHotkey", 0)
        If enableHotkeys = 0 Then Exit Function

        keystroke = GetSetting(YSUtil_GetAppTitle(), m_section, "HotkeyKeystrokeDisplay", "F6")
        theHotkey = YSUtil_ConvertToHotkey(keystroke)
        m_engine.YSAddHotkey(Me, theHotkey)
    End Function

    Private Function RemoveHotkey() As Integer
        m_engine.YSRemoveHotkey(Me, Nothing)

    End Function

    Private Function RefreshHotkey() As Integer
        'remove the hotkeys and add them again, just incase the hotkey changed
        RemoveHotkey()
        AddHotkey()
    End Function
    Private Function RefreshInspectorButton() As Integer
        Dim enableInspectorButton As Integer
        enableInspectorButton = GetSetting(YSUtil_GetAppTitle(), m_section, "EnableInspectorButton", 1)
        ' This only removes the UI when disabled. Re-enabling takes effect when the next inspector
        ' opens, because YSInspectorOpen adds the button.
        If enableInspectorButton = 0 Then
            m_engine.YSRemoveButtonInspector(Me, "")
            m_engine.YSRemoveMenuInspector(Me, "")
        End If
    End Function

    Private Function IModuleAPI_YSExplorerOpen(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerOpen
        ' Add any menu items for explorer here.  We pass in the actual Outlook explorer
        '  object for each active explorer, then when the button selected in the explorer
        '  the explorer will be passed back to this class where you can extract selected items, etc.
        'this addin has no Explorer UI so nothing will be done here.
        'If hotkeys are enabled, however, do them here.
        AddHotkey()
        ' Setting this to 0 lets the next insert through, unless the masked tick count is itself
        ' under 1000.
        m_lastTickCount = 0
    End Function

    Private Function IModuleAPI_YSExplorerClose(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerClose
        ' Any explorer objects will be destroyed after this call.
    End Function
    Private Function IModuleAPI_YSExplorerActivate(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerActivate
        ' Any code to run when an explorer is activated
    End Function
    Private Function IModuleAPI_YSExplorerDeactivate(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As Integer Implements IModuleAPI.YSExplorerDeactivate
        ' Any code to run when an explorer is deactivated
    End Function

    Private Function YSInspectorDeactivate(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer
        ' Code that needs to be run when subclassing an inspector gets turned off should go here
    End Function

    Private Function IModuleAPI_YSInspectorOpen(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorOpen
        ' Add any menu items for inspectors here.  We pass in the actual Outlook inspector object
        '  for each active inspector, then when a button is selected in an inspector, the inspector
        '  will be passed back to this class where you can extract selected items from the inspector,
        '  manipulate the inspector, etc.

        On Error GoTo ErrHandler
        Dim enableInspectorButton As Integer
        Dim enableHotkeys As Integer
        Dim keystroke As String
        Dim theHotkey As KeyStroke

        enableInspectorButton = GetSetting(YSUtil_GetAppTitle(), m_section, "EnableInspectorButton", 1)
        If enableInspectorButton Then
            m_engine.YSAddButtonInspector(Me, 1, 606, m_toolbarButtonCaption, True, inspector, m_section, m_toolbarButtonCaption)
        End If

        ' When hotkeys are off, the keystroke stays empty, so the menu item shows no shortcut.
        keystroke = ""
        enableHotkeys = GetSetting(YSUtil_GetAppTitle(), m_section, "EnableHotkey", 0)
        If enableHotkeys Then
            keystroke = GetSetting(YSUtil_GetAppTitle(), m_section, "HotkeyKeystrokeDisplay", "F6")
            theHotkey = YSUtil_ConvertToHotkey(keystroke)
            m_engine.YSAddHotkey(Me, theHotkey)
        End If

        ' The menu item is added whatever the button setting. "&&" shows a literal ampersand,
        ' while a single "&" marks the accelerator key.
        m_engine.YSAddMenuInspector(Me, 1, 606, "&Insert Date && Time", "&Actions", inspector, keystroke, "", m_toolbarButtonCaption)


        Exit Function

ErrHandler:
        Dim theMsg As String
        theMsg = "Error occurred.  Reason: " & Err.Description
        YSUtil_MsgBox(theMsg, , "InsertDateTime.YSInspectorOpen")
    End Function

    Private Function IModuleAPI_YSInspectorClose(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorClose
        ' Inspector objects will be destroyed soon after this call.
    End Function
    Private Function IModuleAPI_YSInspectorActivate(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorActivate
        ' Code run when an inspector is active
    End Function
    Private Function IModuleAPI_YSInspectorDeactivate(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As Integer Implements IModuleAPI.YSInspectorDeactivate
        ' Code that needs to before an inspector gets deactivated should go here
    End Function


    Private Function IModuleAPI_YSButtonAction(ByRef buttonId As Integer, ByRef CancelDefault As Boolean) As Integer Implements IModuleAPI.YSButtonAction
        Call InsertDateTime()
    End Function


    Private Function IModuleAPI_YSMenuAction(ByRef menuId As Integer, ByRef CancelDefault As Boolean) As Integer Implements IModuleAPI.YSMenuAction
        Call InsertDateTime()
    End Function

    Private Function IModuleAPI_YSHotkeyAction(ByRef theHotkey As KeyStroke) As Integer Implements IModuleAPI.YSHotkeyAction
        Call InsertDateTime()
    End Function

    ' Item events are received here.  EventSelector will give you the event that
    '  is firing, the item is the Outlook item that caused the event.
    Private Function IModuleAPI_YSItemEvent(ByRef EventSelector As EventSelectors.EventSelectorType, ByRef item As Object, ByRef Cancel As Boolean, ByRef folderEntryId As String, ByRef folderStoreId As String) As Integer Implements IModuleAPI.YSItemEvent

    End Function

    '---------------------------------------------------------
    ' subroutine to insert the current date and time into the active inspector
    '
    '---------------------------------------------------------
    Private Sub InsertDateTime()
        On Error GoTo ErrHandler
        Dim textFormat As String
        Dim beforeCrLfs As Integer
        Dim afterCrLfs As Integer
        Dim tickCount As Integer
        Dim insertText As String
        Dim author As String
        Dim util As CExtendedMAPIProperties
        Dim dateFormat As String
        Dim timeFormat As String
        Dim dateText As String
        Dim timeText As String
        Dim pos As Integer
        Dim z As Integer
        Dim inspectorText As CInspectorText
        Dim location As String
        Dim result As Boolean
        Dim currentLine As Integer

        currentLine = 2
        ' Masking with Integer.MaxValue clears the sign bit, so the count stays between 0 and
        ' 2,147,483,647 and goes back to 0 after about 24.8 days.
        tickCount = CInt(Environment.TickCount() And Integer.MaxValue)

        ' TickCount increases from 0 -> 2,147,483,647 -> -2,147,483,648 -> -1 back to 0, where 0 to 2147483647
        '  represents 24.8 days.  The same mask on the difference keeps it right across the wrap.
        If ((tickCount - m_lastTickCount) And Integer.MaxValue) < 1000 Then
            'ignore the duplicate hotkey event
            WriteToLog(m_section, "Duplicate hotkeys detected, skipping...")
            ' Any call within 1000 ms of the last accepted one is dropped. The button, menu and
            ' hotkey all come through here, so they share this one-second window.
            Return
        End If
        WriteToLog(m_section, "Time since last keystroke: " & CStr((tickCount - m_lastTickCount) And Integer.MaxValue))
        ' Only accepted calls move the reference time, so holding a key down cannot keep pushing
        ' the window forward.
        m_lastTickCount = tickCount

        currentLine = 4
        textFormat = GetSetting(YSUtil_GetAppTitle(), m_section, "TextFormat", "<Date><Time> (<Author>): ")
        ' CInt throws on a non-numeric setting and sends control to the error handler. A zero or
        ' negative count adds no line breaks.
        beforeCrLfs = CInt(GetSetting(YSUtil_GetAppTitle(), m_section, "BeforeCrLfPairs", "0"))
        afterCrLfs = CInt(GetSetting(YSUtil_GetAppTitle(), m_section, "AfterCrLfPairs", "0"))

        currentLine = 6
        ' The MAPI lookup of the current user runs only when the format has an <Author> tag,
        ' matched without regard to case.
        pos = InStr(1, textFormat, "<Author>", CompareMethod.Text)
        author = ""
        If pos > 0 Then
            util = New CExtendedMAPIProperties
            author = util.GetCurrentUser(m_engine.olApp)
            util = Nothing
        End If

        dateFormat = GetSetting(YSUtil_GetAppTitle(), m_section, "DateFormat", "MM/dd/yyyy")
        timeFormat = GetSetting(YSUtil_GetAppTitle(), m_section, "TimeFormat", "h:mm tt")

        dateText = Format(Now, dateFormat)
        timeText = Format(Now, timeFormat)

        ' The tag replacements ignore case, so "<date>" and "<DATE>" work too.
        insertText = Replace(textFormat, "<Date>", dateText, 1, -1, CompareMethod.Text)
        insertText = Replace(insertText, "<Time>", timeText, 1, -1, CompareMethod.Text)
        If author = "" Then
            ' With no author, the whole " (<Author>)" is removed, leading space included. For
            ' example, "<Time> (<Author>): " becomes "<time>: ". A bare "<Author>" without that
            ' exact surrounding text is left in the output as literal text.
            insertText = Replace(insertText, " (<Author>)", author, 1, -1, CompareMethod.Text)
        Else
            insertText = Replace(insertText, "<Author>", author, 1, -1, CompareMethod.Text)
        End If

        ' currentLine is a marker shown in the error message to name the last step reached. Its
        ' values are labels, not source line numbers.
        currentLine = 40
        If beforeCrLfs > 0 Then
            ' Each pair is one vbCrLf. For example, BeforeCrLfPairs = 2 puts two blank-line breaks
            ' before the text.
            For z = 1 To beforeCrLfs
                insertText = vbCrLf & insertText
            Next
        End If

        currentLine = 60
        If afterCrLfs > 0 Then
            For z = 1 To afterCrLfs
                insertText = insertText & vbCrLf
            Next
        End If

        ' write back
        currentLine = 50
        ' This is logged under "Hotkey" whatever triggered the insert.
        WriteToLog("Hotkey", "Inserting text: " & insertText)

        inspectorText = New CInspectorText
        ' The location is compared with case sensitivity. Any value other than "bottom" or "top",
        ' "Top" included, inserts at the cursor.
        location = GetSetting(YSUtil_GetAppTitle(), m_section, "InsertLocation", "top")

        ' insert the data
        If location = "bottom" Then
            result = inspectorText.InsertTextAtEnd(m_engine.olApp.ActiveInspector(), insertText)
        ElseIf location = "top" Then
            result = inspectorText.InsertTextAtStart(m_engine.olApp.ActiveInspector(), insertText)
        Else
            result = inspectorText.InsertTextAtCurrentPosition(m_engine.olApp.ActiveInspector(), insertText)
        End If
        inspectorText = Nothing

        WriteToLog("Hotkey", "Inserted text: " & result.ToString())
        Exit Sub

ErrHandler:
        YSUtil_MsgBox("Error occurred inserting date/time.  Last line number: " & CStr(currentLine) & "; Reason: " &
              Err.Description, , "InsertDateTime.InsertDateTime")
    End Sub

    Private Function Strip(ByRef body As String) As String
        Dim pos As Integer
        Dim ch As String
        If body <> "" Then
            ' This scans backward past trailing CR and LF characters. If the string is all line
            ' breaks, pos ends at 0 and the result is "". For example, "ab" & vbCrLf gives "ab".
            For pos = Len(body) To 1 Step -1
                ch = Mid(body, pos, 1)
                If (ch <> vbCr) And (ch <> vbLf) Then
                    Exit For
                End If
            Next
            Strip = Mid(body, 1, pos)
        Else
            Strip = body
        End If
    End Function

    Private Sub WriteToLog(ByRef functionName As String, ByRef msg As String)
        ' Passing Me lets the engine attribute the entry to this module.
        m_engine.WriteToLog(Me, functionName, msg)
    End Sub

End Class
