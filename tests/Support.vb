''' <summary>
''' What the tests share: pumping the Windows Forms message loop, answering the windows a step
''' opens, settings, and the engine and host objects that the plug-ins are handed.
''' </summary>
Public Module Support

    Public Const AppTitle As String = "Elneto Software - Outlook"

    ''' <summary>
    ''' Pumps messages until the condition holds or the seconds are up; says whether it held.
    ''' </summary>
    Public Function PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While Now < deadline
        Return False
    End Function

    ''' <summary>
    ''' Runs the step while a timer hands each window of that type that it opens to answer.
    ''' </summary>
    Public Sub Answering(ByVal typeName As String, ByVal answer As Action(Of Form), ByVal stepToRun As Action)
        Dim seen As New List(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each window As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If window.GetType().FullName.EndsWith(typeName) AndAlso window.Visible AndAlso Not seen.Contains(window) Then
                                               seen.Add(window)
                                               answer(window)
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            stepToRun()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the step, answering each message box with the button of that text; gives their texts.
    ''' </summary>
    Public Function MessagesAnswered(ByVal buttonText As String, ByVal stepToRun As Action) As List(Of String)
        Dim texts As New List(Of String)
        Answering("MessageBoxForm", Sub(box)
                                        texts.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                        Press(box, buttonText)
                                    End Sub, stepToRun)
        Return texts
    End Function

    Public Function Find(ByVal parent As Control, ByVal name As String) As Control
        Return parent.Controls.Find(name, True)(0)
    End Function

    Public Sub Press(ByVal parent As Control, ByVal buttonText As String)
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = buttonText Then
                CType(child, Button).PerformClick()
                Return
            End If
            Press(child, buttonText)
        Next
    End Sub

    ''' <summary>
    ''' Raises a control's event through its protected On... method, as Windows Forms does.
    ''' </summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Public Sub ClearSettings(ByVal appName As String, ByVal ParamArray sections() As String)
        For Each section As String In sections
            Try
                DeleteSetting(appName, section)
            Catch ex As ArgumentException
            End Try
        Next
    End Sub

    Public Function CreatePlugIn(ByVal assemblyName As String, ByVal progId As String) As Object
        Reflection.Assembly.Load(assemblyName)
        Return CreateObject(progId)
    End Function

    ''' <summary>
    ''' A mail item in its own inspector, made the active one, with that body and the cursor there.
    ''' </summary>
    Public Function NewMail(ByVal olApp As Outlook.Application, ByVal body As String, Optional ByVal cursor As Integer = 0) As Outlook.MailItem
        Dim item As New Outlook.MailItem(olApp)
        item.GetInspector.WordEditor.Content.Text = body
        item.GetInspector.WordEditor.Application.Selection.Start = cursor
        item.GetInspector.Activate()
        Return item
    End Function

    Public Function BodyOf(ByVal item As Outlook.MailItem) As String
        Return item.GetInspector.WordEditor.Content.Text
    End Function

End Module

''' <summary>
''' The engine as a module sees it, writing down each call.
''' </summary>
Public Class RecordingEngine
    Implements IEngineAPI

    Public ReadOnly Application As New Outlook.Application
    Public ReadOnly Calls As New List(Of String)
    Public ReadOnly Log As New List(Of String)

    Public ReadOnly Property olApp() As Outlook.Application Implements IEngineAPI.olApp
        Get
            Return Application
        End Get
    End Property

    Public Function YSAddHotkey(ByVal theModule As IModuleAPI, ByVal theHotkey As KeyStroke) As Integer Implements IEngineAPI.YSAddHotkey
        Calls.Add("AddHotkey " & theHotkey.ToString())
    End Function

    Public Function YSRemoveHotkey(ByVal theModule As IModuleAPI, ByVal theHotkey As KeyStroke) As Integer Implements IEngineAPI.YSRemoveHotkey
        Calls.Add("RemoveHotkey")
    End Function

    Public Function YSAddButtonInspector(ByVal theModule As IModuleAPI, ByVal buttonId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal beginGroup As Boolean, ByVal inspector As Outlook.Inspector, ByVal tag As String, ByVal toolTip As String) As Integer Implements IEngineAPI.YSAddButtonInspector
        Calls.Add("AddButton " & caption)
    End Function

    Public Function YSRemoveButtonInspector(ByVal theModule As IModuleAPI, ByVal caption As String) As Integer Implements IEngineAPI.YSRemoveButtonInspector
        Calls.Add("RemoveButton")
    End Function

    Public Function YSAddMenuInspector(ByVal theModule As IModuleAPI, ByVal menuId As Integer, ByVal faceId As Integer, ByVal caption As String, ByVal parentMenu As String, ByVal inspector As Outlook.Inspector, ByVal shortcutText As String, ByVal tag As String, ByVal toolTip As String) As Integer Implements IEngineAPI.YSAddMenuInspector
        Calls.Add("AddMenu " & parentMenu & "/" & caption & " [" & shortcutText & "]")
    End Function

    Public Function YSRemoveMenuInspector(ByVal theModule As IModuleAPI, ByVal caption As String) As Integer Implements IEngineAPI.YSRemoveMenuInspector
        Calls.Add("RemoveMenu")
    End Function

    Public Function YSSendMessageToModule(ByVal registryName As String, ByVal theMessage As String) As String Implements IEngineAPI.YSSendMessageToModule
        Calls.Add("Message " & registryName & " " & theMessage)
        Return "noerror"
    End Function

    Public Sub WriteToLog(ByVal theModule As IModuleAPI, ByVal functionName As String, ByVal message As String) Implements IEngineAPI.WriteToLog
        Log.Add(functionName & ": " & message)
    End Sub

End Class

''' <summary>
''' The engine's options dialog as the options page sees it.
''' </summary>
Public Class PageHost
    Public ReadOnly Property engine() As New RecordingEngine
    Public ReadOnly HotHelp As New List(Of String)
    Public StatusChanges As Integer

    Public Sub SetHotHelp(ByVal text As String, ByVal errorText As String)
        HotHelp.Add(text)
    End Sub

    Public Sub OnStatusChange()
        StatusChanges += 1
    End Sub
End Class
