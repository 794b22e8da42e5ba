Option Explicit On

Imports ElnetoShared
Imports XDMessaging

Public Class frmMain

    ''' <summary>
    ''' Add-in ids compared with the AddInId value stored per module. CheckForSecurity lets 40 and
    ''' -1 through without a check. It sends 32 to the license-file scan in
    ''' CheckDuplicateEliminators, which also stores 32 for a bundle license.
    ''' </summary>
    Const m_addInIdContactsSortOrder As Integer = 40
    Const m_addInIdInternal As Integer = -1
    Const m_addInIdDuplicateEliminators As Integer = 32
    ''' <summary>
    ''' Every received message is read as one leading code character followed by its payload, so
    ''' each code must stay exactly one character. ProcessChannelMessage acts only on codes 0 to 5;
    ''' codes 0, 6 and 7 are also sent out by this form, and any other code falls to the
    ''' unknown-command branch.
    ''' </summary>
    Const m_commandReady As String = "0"
    Const m_commandCheckForUpdates As String = "1"
    Const m_commandCheckForUpdatesShowProgress As String = "2"
    Const m_commandCheckSecurity As String = "3"
    Const m_commandCheckForSecurityThenUpdates As String = "4"
    Const m_commandExit As String = "5"
    Const m_commandOutlookDisableOneModule As String = "6"
    Const m_commandOutlookTakeFocusBack As String = "7"
    Const m_commandOutlookSendMessageToModule As String = "8"
    Const m_commandOutlookSendEmail As String = "9"
    Const m_commandCheckSecurityOneModule As String = "A"

    Private m_command As Integer
    Private m_commandData As String
    ''' <summary>
    ''' Re-entrancy guard for the timer. While one queued message is being handled, DoEvents and
    ''' modal dialogs can let another Tick run, and this flag makes that tick return without
    ''' starting a second message.
    ''' </summary>
    Private m_currentlyProcessing As Boolean
    ''' <summary>
    ''' The receive event only stores message text here, and the timer drains it. This keeps all
    ''' processing out of the listener callback.
    ''' </summary>
    Private m_queue As Queue

    Private WithEvents m_timer As Timer
    Private m_broadcast As IXDBroadcaster
    Private m_client As XDMessagingClient
    Private WithEvents m_listener As IXDListener
    ''' <summary>
    ''' Product name, a colon and this window's handle; set in InitializeMode.
    ''' </summary>
    Private m_uniqueInstanceName As String
    ''' <summary>
    ''' Filled by YSUtil_LoadLanguageStrings before CheckForUpgrades looks strings up by number.
    ''' </summary>
    Private m_langStrings As Collection

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ProcError

        Cursor.Current = Cursors.WaitCursor
        CYSUtil.YSUtil_Initialize("ElnetoSoftware", "ElnetoSoftware")
        WriteToLog("Load", "Entering with " & Me.Handle.ToString())

        m_currentlyProcessing = False
        ' The queue must exist before InitializeMode registers the listener, or a message arriving
        ' at once would hit Enqueue on Nothing.
        m_queue = New Queue()

        m_timer = New Timer()
        m_timer.Interval = 1000
        m_timer.Start()

        ' Must run before GiveFocusBack and the ready broadcast, because it creates m_broadcast,
        ' which both use.
        InitializeMode(XDTransportMode.Compatibility)

        GiveFocusBack()
        ' Ready reply: code "0" followed by the window handle as decimal text. A handle of 132456
        ' gives "0132456". The same reply is sent whenever a "0" command arrives.
        m_broadcast.SendToChannel("OutlookCommand", m_commandReady & Me.Handle.ToString())
        ' The form stays hidden and is shown only by CheckForUpgrades when progress or an upgrade
        ' prompt needs it.
        Me.Visible = False
        Cursor.Current = Cursors.Default
        Exit Sub

ProcError:
        ' A failure here is only reported; whatever was set up before it stays in place and the
        ' form remains loaded.
        Cursor.Current = Cursors.Default
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "Tutis.Load")
    End Sub

    ''' <summary>
    ''' Disposing the old listener first means a repeated call leaves only one listener feeding the
    ''' queue. The new listener hears two channels, and the broadcaster is what every outgoing
    ''' command uses.
    ''' </summary>
    Private Sub InitializeMode(ByVal mode As XDTransportMode)
        m_uniqueInstanceName = My.Application.Info.ProductName & ":" & Me.Handle.ToString()

        ' Create new listener instance (based on transport mode) that will listen for the Exit message.   
        ' When initializing, releases any existing broadcaster/listeners and resets to the specified mode.
        If m_listener IsNot Nothing Then
            m_listener.Dispose()
            m_listener = Nothing
        End If

        ' Because m_listener is declared WithEvents, assigning it below attaches OnMessageReceived
        ' to the new listener's MessageReceived event.
        m_client = New XDMessagingClient
        m_listener = m_client.Listeners.GetListenerForMode(mode)
        m_listener.RegisterChannel("TutisCommand")
        m_listener.RegisterChannel("BinaryChannel1")
        m_broadcast = m_client.Broadcasters.GetBroadcasterForMode(mode, False)
    End Sub

    Private Sub OnMessageReceived(ByVal sender As Object, ByVal e As XDMessageEventArgs) Handles m_listener.MessageReceived
        On Error GoTo ProcError

        ' Only the raw text is kept; parsing waits for the timer.
        m_queue.Enqueue(e.DataGram.Message)

        Exit Sub
ProcError:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "Tutis.OnMessageReceived")
    End Sub

    ''' <summary>
    ''' Handles at most one message per tick at the 1000 ms interval set in Load. A burst of three
    ''' queued messages therefore takes about three seconds to clear.
    ''' </summary>
    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_timer.Tick
        On Error GoTo ProcError
        Dim commandMessage As String

        If Not m_currentlyProcessing Then
            m_currentlyProcessing = True

            If m_queue.Count > 0 Then
                WriteToLog("TimerTick", "Processing message")
                ' Queue is non-generic, so Dequeue returns Object and is converted to String on
                ' assignment.
                commandMessage = m_queue.Dequeue()
                ProcessChannelMessage(commandMessage)
            End If

            m_currentlyProcessing = False
        End If

        Exit Sub
ProcError:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "ElnetoSoftware.TimerTick")
        ' Clearing the flag on error keeps one failure from blocking every later tick.
        m_currentlyProcessing = False

    End Sub

    Private Sub ProcessChannelMessage(ByVal channelMessage As String)

        On Error GoTo ProcError

        Dim myCommand As String

        ' Splits the code from its payload. "4Sec; 2.1; X" gives code "4" and data "Sec; 2.1; X".
        ' An empty message makes Substring throw, and the handler below reports it.
        myCommand = channelMessage.Substring(0, 1)
        Dim myCommandData As String = channelMessage.Substring(1)

        Select Case myCommand
            Case m_commandCheckSecurity
                CheckForSecurity(myCommandData)
            Case m_commandCheckForSecurityThenUpdates
                ' Code 4 runs the security pass and then the update check on the same payload.
                ' Each catches its own errors, so a failure in the first still lets the second
                ' run.
                CheckForSecurity(myCommandData)
                CheckForUpgrades(myCommandData)
            Case m_commandCheckForUpdates
                CheckForUpgrades(myCommandData)
            Case m_commandCheckForUpdatesShowProgress
                CheckForUpgrades(myCommandData, True)
            Case m_commandReady
                m_broadcast.SendToChannel("OutlookCommand", m_commandReady & Me.Handle.ToString())
            Case m_commandExit
                Me.Close()
                Application.Exit()
            Case Else
                WriteToLog("MessageReceived", "Unknown command")
        End Select

        Exit Sub
ProcError:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "Tutis.ProcessChannelMessage")

    End Sub

    ''' <summary>
    ''' The payload is a "; "-separated list of triples: module name, friendly name, section. "ModA;
    ''' Friendly A; SecA; ModB; Friendly B; SecB" splits into six entries, and the loop visits
    ''' indexes 0 and 3. Returns True only if the loop finishes; otherwise it shows a message and
    ''' returns False.
    ''' </summary>
    Private Function CheckForSecurity(ByVal commandData As String) As Boolean
        On Error GoTo ProcError

        WriteToLog("Tick", "Entering")

        CheckForSecurity = False
        Dim section As String
        Dim ctr As Integer
        Dim moduleName As String
        Dim theNames() As String
        Dim currentFriendlyName As String
        Dim addInId As Integer

        ' errLine holds stage markers shown in the error message; they are not source line
        ' numbers.
        Dim errLine As Integer = 10
        Dim separators() As String = New String(0) {"; "}

        errLine = 12
        ' RemoveEmptyEntries drops empty fields instead of keeping them, so the triple alignment
        ' relies on every field being non-empty.
        theNames = commandData.Split(separators, System.StringSplitOptions.RemoveEmptyEntries)
        Dim allowed As Boolean
        allowed = False

        WriteToLog("Tick", "Names: " & commandData)

        For ctr = 0 To theNames.Length - 1 Step 3
            moduleName = theNames(ctr)
            Select Case moduleName
                ' This module name is skipped without any check.
                Case "ElnetoSoftwareEngine"
                Case Else
                    currentFriendlyName = theNames(ctr + 1)
                    section = theNames(ctr + 2)
                    ' The id comes from the registry key named after the module and defaults to 0
                    ' when absent. AllowedToRun treats 0 as allowed and logs a warning.
                    addInId = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), moduleName, "AddInId", 0))

                    If addInId = m_addInIdContactsSortOrder Or addInId = m_addInIdInternal Then
                        allowed = True
                    ElseIf addInId = m_addInIdDuplicateEliminators Then
                        errLine = 14
                        ' The result is not used, and allowed keeps its previous value for this
                        ' module.
                        CheckDuplicateEliminators(currentFriendlyName, moduleName)
                    Else
                        errLine = 16
                        allowed = AllowedToRun(currentFriendlyName, moduleName, addInId)

                        If Not allowed Then
                            errLine = 18
                            ' A refused module is disabled by sending code "6" plus its name, for
                            ' example "6ModB".
                            m_broadcast.SendToChannel("OutlookCommand", m_commandOutlookDisableOneModule & moduleName)
                        End If
                    End If

                    ' Lets window messages run between modules; timer ticks that arrive here are
                    ' turned away by m_currentlyProcessing.
                    My.Application.DoEvents()

            End Select

        Next

        CheckForSecurity = True

        WriteToLog("Tick", "Leaving")

        Exit Function

ProcError:
        Dim errMsg As String = "Error occurred at line " & errLine & ".  Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(errMsg, MsgBoxResult.Ok, "Tutis.CheckForTutis")
    End Function

    Private Function GiveFocusBack() As Boolean
        On Error GoTo ProcError

        GiveFocusBack = False
        ' Code "7" carries no payload. The function returns True only if the send does not raise.
        m_broadcast.SendToChannel("OutlookCommand", m_commandOutlookTakeFocusBack)
        GiveFocusBack = True
        Exit Function
ProcError:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "Tutis.GiveFocusBack")
    End Function

    Private Function AllowedToRun(ByVal friendlyName As String, ByVal section As String, ByVal addInId As Integer) As Boolean
        On Error GoTo ProcError

        ' Starting at True means the early exits for an empty section or a zero id both allow the
        ' module.
        AllowedToRun = True
        If section = "" Then
            WriteToLog("CheckSecurity", "Warning: No valid section name")
            Exit Function
        ElseIf addInId = 0 Then
            WriteToLog("CheckSecurity", "Warning: No valid addInId for " & section)
            Exit Function
        Else
            WriteToLog("CheckSecurity", "Checking " & section)
        End If

        ' Per-section flag under the shared key, default True. When set, the registration form
        ' decides; otherwise only the trial state is checked.
        If CBool(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "ElnetoSoftware", section, True)) Then
            Dim myName As String
            Dim x As Integer
            Dim isLoaded As Boolean = False

            ' OpenForms is zero-based, hence x - 1.
            For x = 1 To My.Application.OpenForms.Count
                With My.Application.OpenForms.Item(x - 1)
                    myName = .Text
                    ' A case-sensitive substring match: if any open window's caption contains the
                    ' friendly name, no second security window is opened and the result stays
                    ' True.
                    If myName.Contains(friendlyName) Then
                        WriteToLog("CheckSecurity", "Found already displayed: " & myName)
                        isLoaded = True
                        Exit For
                    End If
                End With
            Next

            If Not isLoaded Then
                Dim frm As ElnetoRegistration.frmSecurity = New ElnetoRegistration.frmSecurity
                frm.AddInId = addInId
                ' The registration form's ModuleCanRun becomes the result directly.
                Return frm.ModuleCanRun(m_broadcast, friendlyName, section)
            End If

        ElseIf addInId <> 0 Then
            Dim activation As ElnetoRegistration.CActivation
            activation = New ElnetoRegistration.CActivation(section, addInId)

            If activation.IsInTrialMode() Then
                ' Only an exhausted trial blocks; a trial with days left, or a non-trial
                ' activation, leaves the result True.
                If activation.DaysLeftInTrial() = 0 Then
                    Dim objfrmTrialMode As ElnetoRegistration.frmTrialMode
                    objfrmTrialMode = New ElnetoRegistration.frmTrialMode()
                    objfrmTrialMode.AddInId = addInId
                    objfrmTrialMode.friendlyName = friendlyName
                    objfrmTrialMode.AppTitle = CYSUtil.YSUtil_GetAppTitle()
                    objfrmTrialMode.Section = section
                    objfrmTrialMode.Engine = m_broadcast
                    objfrmTrialMode.Activation = activation
                    ' Show is non-modal, so the function returns False at once while the trial
                    ' window stays open.
                    objfrmTrialMode.Show()
                    objfrmTrialMode.TopLevel = True
                    objfrmTrialMode.BringToFront()
                    objfrmTrialMode.Refresh()
                    objfrmTrialMode.Activate()
                    AllowedToRun = False
                End If
            End If
        Else
            WriteToLog("CheckSecurity", "Warning: Invalid addInId found")
            AllowedToRun = False
        End If
        Exit Function
ProcError:
        ' After an error the function returns whatever was last assigned, which is True unless the
        ' trial branch had already set False.
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "Tutis.AllowedToRun")
    End Function

    ''' <summary>
    ''' Scans the application folder for Duplicate*.lic files. It takes the module name from the
    ''' file name minus its four-character extension, so "DuplicateNotes.lic" becomes
    ''' "DuplicateNotes". It maps the file's text to an add-in id, stores that id, then runs
    ''' AllowedToRun with the file text as the friendly name.
    ''' </summary>
    Private Function CheckDuplicateEliminators(ByVal originalFriendlyName As String, ByVal section As String) As Boolean
        On Error GoTo ProcError

        CheckDuplicateEliminators = False
        Dim fList As CFileList
        Dim ctr As Integer
        Dim moduleName As String
        Dim firstLine As String
        Dim addInId As Integer
        Dim errLine As Integer
        Dim path As String

        errLine = 4
        fList = New CFileList
        fList.FileNameMask = "Duplicate*.lic"
        fList.FolderName = My.Application.Info.DirectoryPath
        errLine = 20
        WriteToLog("CheckDuplicateEliminators", "Looking for " & My.Application.Info.DirectoryPath & "\*.lic")
        WriteToLog("CheckDuplicateEliminators", "Found " & fList.FileCount() & " candidates")

        ' CFileList is indexed here from 1 to FileCount.
        For ctr = 1 To fList.FileCount
            WriteToLog("CheckDuplicateEliminators", "Checking " & fList.FileName(ctr))
            errLine = 22
            moduleName = fList.FileName(ctr).Substring(0, Len(fList.FileName(ctr)) - 4)
            errLine = 24
            path = My.Application.Info.DirectoryPath & "\" & fList.FileName(ctr)
            ' The whole file text, less one trailing newline, is matched against the titles below.
            firstLine = ReadContents(path)
            errLine = 26
            Select Case firstLine
                Case "Duplicate Appointments Eliminator"
                    addInId = 8
                Case "Duplicate Contacts Eliminator"
                    addInId = 9
                Case "Duplicate Email Eliminator"
                    addInId = 10
                Case "Duplicate Email Eliminator Across Folders"
                    addInId = 11
                Case "Duplicate Journals Eliminator"
                    addInId = 12
                Case "Duplicate Notes Eliminator"
                    addInId = 13
                Case "Duplicate Posts Eliminator"
                    addInId = 14
                Case "Duplicate Tasks Eliminator"
                    addInId = 15
                Case "Duplicate Eliminator Bundle", "Eliminator Bundle"
                    addInId = m_addInIdDuplicateEliminators
            End Select

            errLine = 28
            ' Storing the id lets later CheckForSecurity passes read it for this module name.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle(), moduleName, "AddInId", addInId)
            errLine = 30

            If Not AllowedToRun(firstLine, moduleName, addInId) Then
                m_broadcast.SendToChannel("OutlookCommand", m_commandOutlookDisableOneModule & moduleName)
            End If
        Next

        Exit Function
ProcError:
        Dim errMsg As String = "Error occurred at line " & errLine & ". Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(errMsg, MsgBoxResult.Ok, "ElnetoSoftware.CheckDuplicateEliminators")
    End Function

    ''' <summary>
    ''' Reads the entire file and strips one trailing CR+LF pair, which is why 2 is subtracted.
    ''' "Duplicate Notes Eliminator" followed by a newline becomes "Duplicate Notes Eliminator".
    ''' Only one pair is removed. On error the path is shown and the result is Nothing.
    ''' </summary>
    Private Function ReadContents(ByRef filePath As String) As String
        On Error GoTo ProcError

        Dim fileReader As System.IO.StreamReader
        Dim fileContents As String

        fileReader = My.Computer.FileSystem.OpenTextFileReader(filePath)
        fileContents = fileReader.ReadToEnd()

        If fileContents.EndsWith(vbNewLine) Then
            ReadContents = fileContents.Substring(0, (Len(fileContents) - 2))
        Else
            ReadContents = fileContents
        End If

        fileReader.Close()
        fileReader.Dispose()
        fileReader = Nothing
        Exit Function
ProcError:
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "ElnetoSoftware.ReadContacts (" & filePath & ")")
    End Function

    ''' <summary>
    ''' The payload starts with section, version and sid, followed by triples of module name,
    ''' version and friendly name. "Sec; 2.1; ABC123; ModA; 2.0; Friendly A" gives section "Sec" and
    ''' sid "ABC123", and the loop starts at index 3. At most one update is installed per call,
    ''' because accepting one leaves the loop.
    ''' </summary>
    Private Sub CheckForUpgrades(ByVal myCommandData As String, Optional ByVal showProgress As Boolean = False)
        On Error GoTo ProcError

        Dim theVersion As String
        Dim addInId As Integer
        Dim section As String
        Dim ctr As Long
        Dim errLine As Integer = 2
        Dim theNames() As String
        Dim individualName As String
        Dim individualVersion As String
        Dim individualFriendlyName As String
        Dim moduleUpgradeAvailable As String
        Dim sectionUpgradeAvailable As String
        Dim separators() As String = New String(0) {"; "}
        Dim allPassed As Boolean
        Dim versionPrefix As String
        Dim sid As String
        Dim upg As ElnetoRegistration.CUpgrade
        Dim versionSuffix As String

        ' With progress requested, the hidden form is shown with a wait cursor while the check
        ' runs.
        If showProgress Then
            Cursor.Current = Cursors.WaitCursor
            Me.TopLevel = True
            Me.BringToFront()
            Me.Refresh()
            Me.Activate()
            Me.Visible = True
            My.Application.DoEvents()
        End If

        errLine = 4
        theNames = myCommandData.Split(separators, System.StringSplitOptions.RemoveEmptyEntries)
        section = theNames(0)
        theVersion = theNames(1)
        sid = theNames(2)
        errLine = 6

        allPassed = True

        SaveSetting(CYSUtil.YSUtil_GetAppTitle(), "ElnetoSoftware", "LastUpdateCheck", Today)

        upg = New ElnetoRegistration.CUpgrade()
        moduleUpgradeAvailable = "Unknown"
        ' Results are strings compared with "Yes".
        sectionUpgradeAvailable = upg.IsUpgradeAvailable(section, sid, showProgress)

        errLine = 8
        WriteToLog("CheckForUpgrades", "Names: " & myCommandData)

        For ctr = 3 To theNames.Length - 1 Step 3
            errLine = 10
            individualName = theNames(ctr)
            individualVersion = theNames(ctr + 1)
            individualFriendlyName = theNames(ctr + 2)
            addInId = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), individualName, "AddInId", 0))

            ' A module whose flag is False is skipped entirely.
            If CBool(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "ElnetoSoftware", individualName, "True")) Then

                ' A section-wide "Yes" prompts for every enabled module without asking about each
                ' one.
                If sectionUpgradeAvailable <> "Yes" Then
                    errLine = 12
                    moduleUpgradeAvailable = upg.IsUpgradeAvailable(individualName, individualFriendlyName, showProgress)
                End If

                If sectionUpgradeAvailable = "Yes" Or moduleUpgradeAvailable = "Yes" Then
                    errLine = 14
                    ' allPassed turns False as soon as any prompt is shown, whatever the answer.
                    allPassed = False
                    WriteToLog("CheckForUpgrades", "Asking to upgrade")
                    CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, "ElnetoSoftware")

                    versionPrefix = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 210)
                    versionSuffix = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 211)

                    If Me.WindowState = FormWindowState.Minimized Then
                        Me.WindowState = FormWindowState.Normal
                    End If

                    Me.TopLevel = True
                    Me.BringToFront()
                    Me.Refresh()
                    Me.Activate()
                    Me.Visible = True

                    Dim frm As frmUpgradeAvailable
                    frm = New frmUpgradeAvailable
                    frm.lblInstructions.Text = versionPrefix & " " & individualVersion & " " & versionSuffix
                    Dim result As MsgBoxResult
                    ' ShowDialog's DialogResult is compared as a MsgBoxResult; Yes has the value 6
                    ' in both enumerations.
                    result = frm.ShowDialog()
                    frm.Dispose()

                    If result = MsgBoxResult.Yes Then
                        errLine = 16
                        Dim url As String
                        ' Only the first three characters of sid are passed; "ABC123" gives "ABC".
                        url = upg.UpgradeLocation(individualName, sid.Substring(0, 3))
                        errLine = 18

                        WriteToLog("CheckForUpgrades", "URL: " & url & "; showProgress: " & showProgress)

                        upg.InstallUpdate(m_broadcast, url, showProgress)
                        Exit For
                    End If
                End If
            End If
        Next
        errLine = 20

        ' The completion notice appears only when no prompt was shown and progress was requested.
        If allPassed And showProgress Then
            Dim descr As String
            Dim headline As String
            CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, "ElnetoSoftware")
            headline = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 208)
            descr = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 209)
            Dim frm As New frmUpgradeCheckComplete()
            frm.lblInstructions.Text = descr
            frm.Text = headline
            frm.Show()
            frm.TopLevel = True
            frm.BringToFront()
            frm.Refresh()
            frm.Activate()
        End If

        ' The form goes back to hidden on the normal path and, below, on the error path too.
        Me.Visible = False
        Cursor.Current = Cursors.Default

        upg = Nothing
        Exit Sub
ProcError:
        Cursor.Current = Cursors.Default
        Me.Visible = False
        ' Err.LastDllError is included alongside the stage marker.
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & errLine & "(" & Err.LastDllError & ").  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "Tutis.CheckForUpgrades")
    End Sub

    ''' <summary>
    ''' Opens a trial window non-modally with a fixed id of 52, a fixed name and section, and this
    ''' form's broadcaster.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As ElnetoRegistration.frmTrialMode = New ElnetoRegistration.frmTrialMode
        frm.AddInId = 52
        frm.friendlyName = "Delete Stale Emails"
        frm.AppTitle = CYSUtil.YSUtil_GetAppTitle()
        frm.Section = "ElnetoSoftware"
        frm.Engine = m_broadcast
        frm.Show()
    End Sub

    Private Sub WriteToLog(ByVal functionName As String, ByVal message As String)
        ' A new CLog is created for every message.
        Dim objLog As New CLog
        objLog.SaveMessage("ElnetoSoftware", functionName, message, False)
    End Sub

End Class
