' Configures how a date/time stamp text is inserted. It loads the "InsertDateTime" settings of the
' application into combo boxes, text boxes, check boxes and option buttons, tracks user edits as a
' dirty flag, and writes every value back on Apply. A host object given through SetHost is told
' when the page turns dirty, and it receives localized help text for the control under the mouse.
' The Load handler runs language loading, help-table building, caption setup and value loading in
' that order with m_initializing set, so the code's own text changes do not mark the page dirty.
' Option Strict Off allows the late-bound calls on the host and on event senders.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports HookLibrary

''' <summary>
''' The ProgId lets COM clients create this control under the name UC1_NET.UC1.
''' </summary>
<System.Runtime.InteropServices.ProgId("UC1_NET.UC1")> _
Public Class UC1
    Implements IModulePropAPI

    ''' <summary>
    ''' Section under the application title for every GetSetting and SaveSetting here, and the
    ''' module name sent with messages to the engine.
    ''' </summary>
    Private Const m_section As String = "InsertDateTime"              ' module name to use with YSEngine
    ''' <summary>
    ''' Late-bound host: the code calls OnStatusChange, SetHotHelp and engine on it, and makes no
    ''' host calls while it is Nothing.
    ''' </summary>
    Private m_host As Object
    ''' <summary>
    ''' Set by SetDirty outside initialization; cleared at the end of the Load sequence and after
    ''' Apply.
    ''' </summary>
    Private m_isDirty As Boolean                        ' track if there are any changes the user has made that need to be saved
    Private m_isEnabled As Boolean
    ''' <summary>
    ''' True only during the Load sequence, so that text and check changes made by the code itself
    ''' neither set the dirty flag nor notify the host.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' Hotkey picked in the dialog or converted from the stored display text; Apply saves its
    ''' ToString form only when it is not Nothing.
    ''' </summary>
    Private m_hotkeyKeystroke As HookLibrary.KeyStroke
    ''' <summary>
    ''' Name of the control whose help was last sent to the host, so the same help is not resent
    ''' while the mouse stays on one control; empty means the next hover always sends.
    ''' </summary>
    Private m_lastHotHelp As String
    ''' <summary>
    ''' Passed to the host with every help update; RefreshErrorState resets it to an empty string.
    ''' </summary>
    Private m_errorState As String
    ''' <summary>
    ''' Help strings keyed by control name, built in LoadHelpText.
    ''' </summary>
    Private m_helpTexts As Collection
    ''' <summary>
    ''' Localized strings looked up by number for captions, help entries and the pair-count
    ''' validation message.
    ''' </summary>
    Private m_langStrings As Collection

    Public Sub New()
        InitializeComponent()
        ' The button's handlers are attached here at construction rather than through Handles
        ' clauses.
        AddHandler cmdChooseHotkeys.Click, AddressOf cmdChooseHotkeys_Click
        AddHandler cmdChooseHotkeys.MouseMove, AddressOf cmdChooseHotkeys_MouseMove
    End Sub

    ''' <summary>
    ''' Marks the page changed and notifies the host, except while m_initializing is set; the error
    ''' state and help line are refreshed in both cases. Any error is shown in a message box instead
    ''' of reaching the event that fired.
    ''' </summary>
    Private Sub SetDirty()
        On Error GoTo ErrorHandler
        
        If Not (m_initializing) Then
            m_isDirty = True
            'set host dirty first
            If Not m_host Is Nothing Then m_host.OnStatusChange()
        End If

        'refresh error
        RefreshErrorState()
        Exit Sub

ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred." & "  Reason: " & Err.Description, , "InsertDateTime.SetDirty")
    End Sub

    ''' <summary>
    ''' Compares with the stored value, not with the text at focus entry; with nothing stored, the
    ''' default "" makes any non-empty text count as a change.
    ''' </summary>
    Private Sub cboDateFormat_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cboDateFormat.Validating
        Dim currentValue As String = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "DateFormat", "")
        If currentValue <> cboDateFormat.Text Then SetDirty()
    End Sub

    Private Sub cboTimeFormat_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cboTimeFormat.Validating
        Dim currentValue As String = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TimeFormat", "")
        If currentValue <> cboTimeFormat.Text Then SetDirty()
    End Sub

    Private Sub chkEnableHotkey_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableHotkey.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub chkEnableInspectorButton_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableInspectorButton.CheckStateChanged
        SetDirty()
    End Sub

    Private Sub cboDateFormat_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDateFormat.TextChanged
        SetDirty()
    End Sub

    Private Sub cboTimeFormat_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTimeFormat.TextChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Opening the list runs the same check against the stored format as Validating does.
    ''' </summary>
    Private Sub cboTimeFormat_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTimeFormat.DropDown
        If GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TimeFormat", "") <> cboTimeFormat.Text Then SetDirty()
    End Sub

    Private Sub cboDateFormat_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDateFormat.DropDown
        If GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "DateFormat", "") <> cboDateFormat.Text Then SetDirty()
    End Sub

    ''' <summary>
    ''' lblHotkey changes when a hotkey is picked in the dialog, and this is how a new hotkey marks
    ''' the page dirty.
    ''' </summary>
    Private Sub lblHotkey_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lblHotkey.TextChanged
        SetDirty()
    End Sub
    
    ''' <summary>
    ''' Accepts only text that IsNumeric passes and that is one character long: "12" fails the
    ''' length test and "x" fails the numeric test. Cancelling keeps focus in the box, and string 40
    ''' explains the rule.
    ''' </summary>
    Private Sub txtBeforeCrLfPairs_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtBeforeCrLfPairs.Validating
        If Not IsNumeric(txtBeforeCrLfPairs.Text) Then
            MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 40))
            eventArgs.Cancel = True
        ElseIf Len(txtBeforeCrLfPairs.Text) > 1 Then
            MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 40))
            eventArgs.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Same one-character numeric rule as for the before-count box.
    ''' </summary>
    Private Sub txtAfterCrLfPairs_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAfterCrLfPairs.Validating
        If Not IsNumeric(txtAfterCrLfPairs.Text) Then
            MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 40))
            eventArgs.Cancel = True
        ElseIf Len(txtAfterCrLfPairs.Text) > 1 Then
            MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 40))
            eventArgs.Cancel = True
        End If
    End Sub

    Private Sub txtTextFormat_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTextFormat.TextChanged
        SetDirty()
    End Sub

    Private Sub txtBeforeCrLfPairs_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBeforeCrLfPairs.TextChanged
        SetDirty()
    End Sub

    Private Sub txtAfterCrLfPairs_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAfterCrLfPairs.TextChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on the option that loses its check, so reacting only to the newly
    ''' checked one gives a single SetDirty per location change.
    ''' </summary>
    Private Sub optLocationWherever_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLocationWherever.CheckedChanged
        If eventSender.Checked Then
            SetDirty()
        End If

    End Sub

    Private Sub optLocationTop_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLocationTop.CheckedChanged
        If eventSender.Checked Then
            SetDirty()
        End If

    End Sub

    Private Sub optLocationBottom_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optLocationBottom.CheckedChanged
        If eventSender.Checked Then
            SetDirty()
        End If

    End Sub

    ''' <summary>
    ''' Strings must be loaded before LoadHelpText and SetControlsWithLocalStrings read them.
    ''' LoadValues runs after the captions are set, so stored values replace the placeholder text
    ''' given to txtTextFormat and lblHotkey. The dirty flag is cleared last, so the page opens
    ''' clean.
    ''' </summary>
    Private Sub UserControl_Show() Handles Me.Load
        m_initializing = True
        CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, m_section)
        LoadHelpText()
        SetControlsWithLocalStrings()
        LoadValues()
        RefreshErrorState()
        m_isDirty = False
        m_initializing = False
    End Sub

    Private Sub UserControl_Terminate()
        m_helpTexts = Nothing
        m_host = Nothing
    End Sub
    ''' <summary>
    ''' Read by the host through IModulePropAPI; stays True from the first user edit until Apply.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean Implements IModulePropAPI.Dirty
        Get
            Dirty = m_isDirty
        End Get
    End Property

    ''' <summary>
    ''' Sets Enabled through late binding on each control directly in Me.Controls; controls inside
    ''' group boxes follow their container's state.
    ''' </summary>
    Public WriteOnly Property Enabled() As Boolean Implements IModulePropAPI.Enabled
        Set(ByVal Value As Boolean)

            For Each currentControl As Object In Me.Controls
                currentControl.Enabled = Value

            Next

        End Set
    End Property

    ''' <summary>
    ''' Until this is called, SetDirty and HandleMouseMove make no host calls.
    ''' </summary>
    Public Sub SetHost(ByRef theHost As Object) Implements IModulePropAPI.SetHost
        'save host
        m_host = theHost
    End Sub

    ''' <summary>
    ''' Writes every field to settings and clears the dirty flag. The old hotkey and
    ''' inspector-button values are read before they are overwritten, because the comparisons at the
    ''' end decide whether the engine is asked to refresh them.
    ''' </summary>
    Public Sub Apply() Implements IModulePropAPI.Apply
        'local variables
        Dim savedHotkeyEnabled As Integer
        Dim savedInspectorButtonEnabled As Integer
        Dim savedHotkeyDisplay As String
        Dim newHotkeyDisplay As String
        Dim location As String

        'get old value for hotkey enabled
        savedHotkeyEnabled = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableHotkey", 0)
        ' The default "" when nothing is stored means a first Apply with a keystroke present
        ' counts as a hotkey change.
        savedHotkeyDisplay = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "HotkeyKeystrokeDisplay", "")

        'save new value
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableHotkey", chkEnableHotkey.CheckState)

        'refresh hotkey if necessary
        savedInspectorButtonEnabled = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableInspectorButton", 1)
        ' CheckState is saved as its integer value (0 unchecked, 1 checked, 2 indeterminate), the
        ' same numbers LoadValues reads back.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableInspectorButton", chkEnableInspectorButton.CheckState)

        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "DateFormat", cboDateFormat.Text)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TimeFormat", cboTimeFormat.Text)

        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TextFormat", txtTextFormat.Text)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "BeforeCrLfPairs", txtBeforeCrLfPairs.Text)
        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "AfterCrLfPairs", txtAfterCrLfPairs.Text)

        ' Falls back to "wherever" when neither top nor bottom is checked; LoadValues maps any
        ' value it does not recognize back to the wherever option.
        location = "wherever"
        If optLocationTop.Checked = True Then
            location = "top"
        ElseIf optLocationBottom.Checked = True Then
            location = "bottom"
        End If

        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "InsertLocation", location)

        newHotkeyDisplay = ""
        ' With no keystroke, the stored display is left as it is but newHotkeyDisplay stays "", so
        ' a non-empty stored value still triggers a hotkey refresh below.
        If m_hotkeyKeystroke IsNot Nothing Then
            newHotkeyDisplay = m_hotkeyKeystroke.ToString()
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "HotkeyKeystrokeDisplay", newHotkeyDisplay)
        End If

        ' Example: with EnableHotkey stored as 0 and the box now checked (1), RefreshHotkey is
        ' sent even if the keystroke text is unchanged. Or does not short-circuit, so both
        ' comparisons are evaluated, and m_host must be set for the engine lookup.
        If (savedHotkeyEnabled <> chkEnableHotkey.CheckState) Or savedHotkeyDisplay <> newHotkeyDisplay Then
            TryCast(m_host.engine, IEngineAPI).YSSendMessageToModule(m_section, "RefreshHotkey")
        End If

        ' The refresh is sent only when the inspector-button setting actually changed.
        If savedInspectorButtonEnabled <> chkEnableInspectorButton.CheckState Then
            TryCast(m_host.engine, IEngineAPI).YSSendMessageToModule(m_section, "RefreshInspectorButton")
        End If

        m_isDirty = False

    End Sub

    ''' <summary>
    ''' Fills both format lists, writes a full set of defaults on first run, then copies the stored
    ''' values into the controls. When called outside the Load sequence, the TextChanged and
    ''' CheckStateChanged handlers mark the page dirty as each control is set. An error shows a
    ''' message box and skips the loads that remain.
    ''' </summary>
    Public Sub LoadValues() Implements IModulePropAPI.LoadValues
        'GET SETTINGS

        On Error GoTo ErrorHandler

        'for adding drop down items and default values
        Dim savedValue As String
        Dim textFormat As String

        ' The list items are only suggestions; the combo text can hold any format the user types,
        ' and Apply saves it as typed.
        cboDateFormat.Items.Add("M/d/yy")
        cboDateFormat.Items.Add("d/M/yy")
        cboDateFormat.Items.Add("MM/dd/yy")
        cboDateFormat.Items.Add("dd/MM/yy")
        cboDateFormat.Items.Add("MMM dd, yyyy")
        cboDateFormat.Items.Add("dd MMM, yyyy")
        cboDateFormat.Items.Add("ddd, MMM dd, yyyy")
        cboDateFormat.Items.Add("ddd, dd MMM, yyyy")
        cboDateFormat.Items.Add("M/d/yyyy")
        cboDateFormat.Items.Add("d/M/yyyy")
        cboDateFormat.Items.Add("MM/dd/yyyy")
        cboDateFormat.Items.Add("dd/MM/yyyy")

        cboDateFormat.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "DateFormat", "MM/dd/yyyy")

        cboTimeFormat.Items.Add("h:mm:ss tt")
        cboTimeFormat.Items.Add("hh:mm:ss tt")
        cboTimeFormat.Items.Add("h:mm tt")
        cboTimeFormat.Items.Add("hh:mm tt")
        cboTimeFormat.Items.Add("H:mm:ss")
        cboTimeFormat.Items.Add("HH:mm:ss")
        cboTimeFormat.Items.Add("H:mm")
        cboTimeFormat.Items.Add("HH:mm")

        cboTimeFormat.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TimeFormat", "h:mm tt")

        ' "Not Found" marks a TextFormat that was never saved, which is treated as a first run.
        ' Every key is then written, so later loads skip this block.
        textFormat = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TextFormat", "Not Found")
        If textFormat = "Not Found" Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableHotkey", 0)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableInspectorButton", 1)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TextFormat", "<Date> <Time> (<Author>): ")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "BeforeCrLfPairs", "0")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "AfterCrLfPairs", "0")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "InsertLocation", "top")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "DateFormat", "MM/dd/yyyy")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TimeFormat", "h:mm tt")

            'January 20, 2013 - new version of InsertDateTime
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "HotKeyDisplay", "F6 key")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "HotKeyMods", "0")
        End If
        ' CInt turns the stored string into the CheckState number; stored text that is not numeric
        ' raises an error, which goes to ErrorHandler.
        chkEnableHotkey.CheckState = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableHotkey", 0))
        chkEnableInspectorButton.CheckState = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "EnableInspectorButton", 1))

        txtTextFormat.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "TextFormat", "<Date> <Time> (<Author>): ")
        txtBeforeCrLfPairs.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "BeforeCrLfPairs", "0")
        txtAfterCrLfPairs.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "AfterCrLfPairs", "0")
        ' Only the exact values "top" and "bottom" select those options; anything else selects
        ' wherever.
        savedValue = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "InsertLocation", "top")
        If savedValue = "top" Then
            optLocationTop.Checked = True
        ElseIf savedValue = "bottom" Then
            optLocationBottom.Checked = True
        Else
            optLocationWherever.Checked = True
        End If

        'load hotkey beneath host
        savedValue = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "HotkeyKeystrokeDisplay", "F6")
        ' The stored display text, or "F6" when nothing is stored, is converted into the keystroke
        ' object that Apply saves, and it is also shown as it is in lblHotkey.
        m_hotkeyKeystroke = CYSUtil.YSUtil_ConvertToHotkey(savedValue)

        'show
        lblHotkey.Text = savedValue
        Exit Sub
        
ErrorHandler:
        CYSUtil.YSUtil_MsgBox("Error occurred." & "  Reason: " & Err.Description, , "InsertDateTime.LoadValues")
    End Sub

    ''' <summary>
    ''' Only "ResetHelpText" has an effect: clearing m_lastHotHelp makes the next hover resend help
    ''' even for the same control. Every message returns "ok".
    ''' </summary>
    Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements IModulePropAPI.SendPropMessage
        If theMessage = "ResetHelpText" Then
            m_lastHotHelp = ""
        End If

        SendPropMessage = "ok"
    End Function

    ''' <summary>
    ''' Resets m_errorState to empty, and passes an empty control name so that the host's help line
    ''' is blanked.
    ''' </summary>
    Private Sub RefreshErrorState()
        m_errorState = ""
        HandleMouseMove("")
    End Sub

    ''' <summary>
    ''' Does nothing while there is no host. An empty name clears the help line and forgets the last
    ''' control. A name different from m_lastHotHelp has its help looked up and sent. The same name
    ''' again makes no call, so repeated MouseMove events over one control reach the host once.
    ''' </summary>
    Private Sub HandleMouseMove(ByRef theControlName As String)
        ' if host is set then show hot help
        Dim hotText As String
        hotText = ""
        If Not m_host Is Nothing Then
            If theControlName = "" Then
                'blank out status line
                m_lastHotHelp = ""
                m_host.SetHotHelp(hotText, m_errorState)
            ElseIf m_lastHotHelp <> theControlName Then
                m_lastHotHelp = theControlName
                ' The name must be a key that LoadHelpText added.
                hotText = CYSUtil.YSUtil_GetHelpForControl(m_helpTexts, theControlName)
                m_host.SetHotHelp(hotText, m_errorState)
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Caption indexes interleave with the help indexes used in LoadHelpText, and index 17 serves
    ''' as both txtTextFormat's text here and its help entry. LoadValues later replaces the text set
    ''' here for txtTextFormat and lblHotkey.
    ''' </summary>
    Private Sub SetControlsWithLocalStrings()
        frmInvoking.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 1)
        cmdChooseHotkeys.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 3)
        chkEnableHotkey.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 5)
        chkEnableInspectorButton.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 7)
        lblHotkey.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 10)
        frmWhatToInsert.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 12)
        Label1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 14)
        Label2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 16)
        txtTextFormat.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 17)
        Label8.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 20)
        Label9.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 23)
        frmWhereToInsert.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 25)
        optLocationWherever.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 27)
        optLocationTop.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 29)
        optLocationBottom.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 31)
        Label5.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 35)
        Label4.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 37)
        Label3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 39)
    End Sub

    ''' <summary>
    ''' Each help string is added with its control's Name as the Collection key, which
    ''' HandleMouseMove passes back for lookup. The collection is rebuilt from scratch on each call,
    ''' and adding two entries under one key would raise an error.
    ''' </summary>
    Private Sub LoadHelpText()
        m_helpTexts = New Collection
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 0), frmInvoking.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 2), cmdChooseHotkeys.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 4), chkEnableHotkey.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 6), chkEnableInspectorButton.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 9), lblHotkey.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 11), frmWhatToInsert.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 13), Label1.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 15), Label2.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 17), txtTextFormat.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 18), cboDateFormat.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 19), Label8.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 21), cboTimeFormat.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 22), Label9.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 24), frmWhereToInsert.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 26), optLocationWherever.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 28), optLocationTop.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 30), optLocationBottom.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 32), txtAfterCrLfPairs.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 33), txtBeforeCrLfPairs.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 34), Label5.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 36), Label4.Name)
        m_helpTexts.Add(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 38), Label3.Name)

    End Sub


    ''' <summary>
    ''' The hotkey chosen in the dialog is held and shown in lblHotkey, whose change marks the page
    ''' dirty; Apply stores its text. Cancel changes nothing.
    ''' </summary>
    Private Sub cmdChooseHotkeys_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim frm As New frmChooseHotkey
        If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso frm.Keystroke IsNot Nothing Then
            m_hotkeyKeystroke = frm.Keystroke
            lblHotkey.Text = m_hotkeyKeystroke.ToString()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' whichever button closed it.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Like the MouseMove handlers below, it only reports the control's name; HandleMouseMove
    ''' decides whether the host gets new text.
    ''' </summary>
    Private Sub cmdChooseHotkeys_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        HandleMouseMove(cmdChooseHotkeys.Name)

    End Sub

    Private Sub chkEnableHotkey_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableHotkey.MouseMove
        HandleMouseMove(chkEnableHotkey.Name)

    End Sub

    Private Sub chkEnableInspectorButton_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnableInspectorButton.MouseMove
        HandleMouseMove(chkEnableInspectorButton.Name)

    End Sub

    Private Sub lblHotkey_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblHotkey.MouseMove
        HandleMouseMove(lblHotkey.Name)

    End Sub

    Private Sub cboTimeFormat_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        HandleMouseMove(cboTimeFormat.Name)

    End Sub

    Private Sub cboDateFormat_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        HandleMouseMove(cboDateFormat.Name)

    End Sub

    Private Sub txtTextFormat_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtTextFormat.MouseMove
        HandleMouseMove(txtTextFormat.Name)

    End Sub

    Private Sub Label9_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        HandleMouseMove(Label9.Name)

    End Sub

    Private Sub Label8_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
        HandleMouseMove(Label8.Name)

    End Sub

    Private Sub Label1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        HandleMouseMove(Label1.Name)

    End Sub

    Private Sub Label2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        HandleMouseMove(Label2.Name)

    End Sub

    Private Sub optLocationWherever_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optLocationWherever.MouseMove
        HandleMouseMove(optLocationWherever.Name)

    End Sub

    Private Sub optLocationTop_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optLocationTop.MouseMove
        HandleMouseMove(optLocationTop.Name)

    End Sub

    Private Sub optLocationBottom_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optLocationBottom.MouseMove
        HandleMouseMove(optLocationBottom.Name)

    End Sub

    Private Sub txtAfterCrLfPairs_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAfterCrLfPairs.MouseMove
        HandleMouseMove(txtAfterCrLfPairs.Name)

    End Sub

    Private Sub txtBeforeCrLfPairs_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtBeforeCrLfPairs.MouseMove
        HandleMouseMove(txtBeforeCrLfPairs.Name)

    End Sub

    Private Sub Label5_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        HandleMouseMove(Label5.Name)

    End Sub

    Private Sub Label4_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        HandleMouseMove(Label4.Name)

    End Sub

    Private Sub Label3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        HandleMouseMove(Label3.Name)

    End Sub

    ''' <summary>
    ''' Enter fires when focus moves into the group box, so keyboard navigation also shows the
    ''' group's help.
    ''' </summary>
    Private Sub frmInvoking_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmInvoking.Enter
        HandleMouseMove(frmInvoking.Name)
    End Sub

    Private Sub frmWhatToInsert_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmWhatToInsert.Enter
        HandleMouseMove(frmWhatToInsert.Name)
    End Sub
End Class
