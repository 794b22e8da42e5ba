' The engine's part for the two plug-ins, as one short example. The engine (the maker's Outlook
' add-in) and Outlook can't be had here, so this program plays both, over the Outlook stand-in of
' stubs/: it creates the module and its options page by their ProgIds, gives each inspector window
' the module's toolbar button, menu item and hotkey, and passes clicks and key presses on.
Module Program

    Sub Main()
        Application.EnableVisualStyles()
        ' The plug-ins lie beside this program; once loaded, CreateObject finds them by ProgId.
        Reflection.Assembly.Load("InsertDateTime")
        Reflection.Assembly.Load("InsertDateTimeProp")
        Dim host As New EngineHost
        host.Start(CreateObject("CInsertDateTime_NET.CInsertDateTime"))
        Application.Run()
    End Sub

End Module

Public Class EngineHost
    Implements IEngineAPI

    Private ReadOnly m_olApp As New Outlook.Application
    Private ReadOnly m_modules As New List(Of IModuleAPI)
    Private ReadOnly m_windows As New List(Of InspectorWindow)
    Public ReadOnly Hotkeys As New List(Of KeyValuePair(Of IModuleAPI, KeyStroke))

    Public Sub Start(ByVal theModule As IModuleAPI)
        m_modules.Add(theModule)
        theModule.YSStartup(Me)
        theModule.YSExplorerOpen(New Outlook.Explorer)
        NewInspector()
    End Sub

    Public Sub NewInspector()
        Dim window As New InspectorWindow(Me, m_olApp)
        m_windows.Add(window)
        AddHandler window.FormClosed, AddressOf InspectorClosed
        window.Show()
        For Each theModule As IModuleAPI In m_modules
            theModule.YSInspectorOpen(window.Item.GetInspector)
        Next
    End Sub

    ''' <summary>
    ''' Closing the last inspector window shuts the modules down and ends the program.
    ''' </summary>
    Private Sub InspectorClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Dim window As InspectorWindow = sender
        m_windows.Remove(window)
        For Each theModule As IModuleAPI In m_modules
            theModule.YSInspectorClose(window.Item.GetInspector)
            If m_windows.Count = 0 Then theModule.YSShutdown()
        Next
        If m_windows.Count = 0 Then Application.ExitThread()
    End Sub

    Public Sub ShowOptions(ByVal owner As Form)
        Using dialog As New OptionsDialog(Me)
            dialog.ShowDialog(owner)
        End Using
    End Sub

    Private Function WindowOf(ByVal inspector As Outlook.Inspector) As InspectorWindow
        Return m_windows.Find(Function(w) w.Item.GetInspector Is inspector)
    End Function

    ''' <summary>
    ''' Takes away the items of the module, only those with that caption unless it is "".
    ''' </summary>
    Private Shared Sub RemoveItems(ByVal items As ToolStripItemCollection, ByVal theModule As IModuleAPI, ByVal caption As String)
        For Each item As ToolStripItem In items.Cast(Of ToolStripItem).ToArray()
            If item.Tag Is theModule AndAlso (caption = "" OrElse item.Text = caption) Then items.Remove(item)
        Next
    End Sub

    Public ReadOnly Property olApp() As Outlook.Application Implements IEngineAPI.olApp
        Get
            Return m_olApp
        End Get
    End Property

    Public Function YSAddHotkey(ByVal theModule As IModuleAPI, ByVal theHotkey As KeyStroke) As Integer Implements IEngineAPI.YSAddHotkey
        Hotkeys.Add(New KeyValuePair(Of IModuleAPI, KeyStroke)(theModule, theHotkey))
    End Function

    Public Function YSRemoveHotkey(ByVal theModule As IModuleAPI, ByVal theHotkey As KeyStroke) As Integer Implements IEngineAPI.YSRemoveHotkey
        Hotkeys.RemoveAll(Function(h) h.Key Is theModule AndAlso (theHotkey Is Nothing OrElse h.Value.KeyData = theHotkey.KeyData))
    End Function

    Public Function YSAddButtonInspector(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal inspector As Outlook.Inspector, ByVal tag As String, ByVal toolTip As String) As Integer Implements IEngineAPI.YSAddButtonInspector
        Dim window As InspectorWindow = WindowOf(inspector)
        Dim button As New ToolStripButton(caption) With {.Tag = theModule, .ToolTipText = toolTip}
        AddHandler button.Click, Sub() window.RunAction(Sub() theModule.YSButtonAction(buttonId, False))
        window.Toolbar.Items.Add(button)
    End Function

    Public Function YSRemoveButtonInspector(ByVal theModule As IModuleAPI, ByVal caption As String) As Integer Implements IEngineAPI.YSRemoveButtonInspector
        For Each window As InspectorWindow In m_windows
            RemoveItems(window.Toolbar.Items, theModule, caption)
        Next
    End Function

    Public Function YSAddMenuInspector(ByVal theModule As IModuleAPI, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal parentMenu As String, ByVal inspector As Outlook.Inspector, ByVal shortcutText As String, ByVal tag As String, ByVal toolTip As String) As Integer Implements IEngineAPI.YSAddMenuInspector
        Dim window As InspectorWindow = WindowOf(inspector)
        Dim parent As ToolStripMenuItem = window.MenuBar.Items.Cast(Of ToolStripMenuItem).FirstOrDefault(Function(m) m.Text = parentMenu)
        If parent Is Nothing Then
            parent = New ToolStripMenuItem(parentMenu)
            window.MenuBar.Items.Add(parent)
        End If
        Dim item As New ToolStripMenuItem(caption) With {.Tag = theModule, .ShortcutKeyDisplayString = shortcutText, .ToolTipText = toolTip}
        AddHandler item.Click, Sub() window.RunAction(Sub() theModule.YSMenuAction(menuId, False))
        parent.DropDownItems.Add(item)
    End Function

    Public Function YSRemoveMenuInspector(ByVal theModule As IModuleAPI, ByVal caption As String) As Integer Implements IEngineAPI.YSRemoveMenuInspector
        For Each window As InspectorWindow In m_windows
            For Each menu As ToolStripMenuItem In window.MenuBar.Items
                RemoveItems(menu.DropDownItems, theModule, caption)
            Next
        Next
    End Function

    Public Function YSSendMessageToModule(ByVal registryName As String, ByVal theMessage As String) As String Implements IEngineAPI.YSSendMessageToModule
        For Each theModule As IModuleAPI In m_modules
            If theModule.RegistryName = registryName Then Return theModule.YSSendMessage(theMessage)
        Next
        Return ""
    End Function

    Public Sub WriteToLog(ByVal theModule As IModuleAPI, ByVal functionName As String, ByVal message As String) Implements IEngineAPI.WriteToLog
        Console.WriteLine(theModule.FriendlyName & " | " & functionName & " | " & message)
    End Sub

End Class

''' <summary>
''' An inspector: a window over one mail item, whose body box shows the item's stand-in Word
''' document, with the caret as the document's cursor.
''' </summary>
Public Class InspectorWindow
    Inherits Form

    Public ReadOnly Item As Outlook.MailItem
    Public ReadOnly Toolbar As New ToolStrip
    Public ReadOnly MenuBar As New MenuStrip
    Private ReadOnly m_engine As EngineHost
    Private ReadOnly m_body As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}

    Public Sub New(ByVal engine As EngineHost, ByVal olApp As Outlook.Application)
        m_engine = engine
        Item = New Outlook.MailItem(olApp)
        Text = "Untitled - Message"
        Size = New Size(640, 400)
        KeyPreview = True
        Dim file As New ToolStripMenuItem("&File")
        file.DropDownItems.Add("&New Message", Nothing, Sub() engine.NewInspector())
        file.DropDownItems.Add("&Options...", Nothing, Sub() engine.ShowOptions(Me))
        MenuBar.Items.Add(file)
        Controls.Add(m_body)
        Controls.Add(Toolbar)
        Controls.Add(MenuBar)
        MainMenuStrip = MenuBar
    End Sub

    ''' <summary>
    ''' Runs an action of the module on this window's item: the body and the caret go into the
    ''' document first, the inspector becomes the active one, and the body shows the document after.
    ''' </summary>
    Public Sub RunAction(ByVal action As Action)
        Dim doc As Object = Item.GetInspector.WordEditor
        doc.Content.Text = m_body.Text
        doc.Application.Selection.Start = m_body.Text.Substring(0, m_body.SelectionStart).Replace(vbCrLf, vbCr).Length
        Item.GetInspector.Activate()
        action()
        m_body.Text = doc.Content.Text.Replace(vbCr, vbCrLf)
    End Sub

    ''' <summary>
    ''' A key press that matches a hotkey of a module is that module's.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        For Each hotkey As KeyValuePair(Of IModuleAPI, KeyStroke) In m_engine.Hotkeys.ToArray()
            If hotkey.Value.KeyData = e.KeyData Then
                e.SuppressKeyPress = True
                RunAction(Sub() hotkey.Key.YSHotkeyAction(hotkey.Value))
            End If
        Next
        MyBase.OnKeyDown(e)
    End Sub

End Class

''' <summary>
''' The engine's options dialog. It hosts the module's options page, created by its ProgId, and is
''' the host handed to the page: engine, SetHotHelp (the status line) and OnStatusChange.
''' </summary>
Public Class OptionsDialog
    Inherits Form

    Private ReadOnly m_page As IModulePropAPI
    Private ReadOnly m_status As New Label With {.Dock = DockStyle.Bottom, .BorderStyle = BorderStyle.Fixed3D, .UseMnemonic = False}
    Private ReadOnly m_apply As New Button With {.Text = "&Apply", .Enabled = False}

    Public ReadOnly Property engine() As IEngineAPI

    Public Sub New(ByVal engine As IEngineAPI)
        Me.engine = engine
        Text = "Options - Insert Date & Time"
        StartPosition = FormStartPosition.CenterParent
        m_page = CreateObject("UC1_NET.UC1")
        m_page.SetHost(Me)
        Dim page As Control = m_page
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        AddHandler ok.Click, Sub() If m_page.Dirty Then m_page.Apply()
        AddHandler m_apply.Click, Sub()
                                      m_page.Apply()
                                      OnStatusChange()
                                  End Sub
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        buttons.Controls.AddRange({m_apply, cancel, ok})
        Controls.AddRange({page, buttons, m_status})
        ClientSize = New Size(page.Width, page.Height + buttons.Height + m_status.Height)
    End Sub

    Public Sub SetHotHelp(ByVal text As String, ByVal errorText As String)
        m_status.Text = If(errorText <> "", errorText, text)
    End Sub

    Public Sub OnStatusChange()
        m_apply.Enabled = m_page.Dirty
    End Sub

End Class
