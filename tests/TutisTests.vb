''' <summary>
''' Tutis's frmMain, shown as its start does, and driven through its channel: commands go out on
''' TutisCommand with the XDMessaging stand-in, and answers come back on OutlookCommand.
''' </summary>
<TestFixture>
Public Class TutisTests

    ''' <summary>
    ''' Every message text received on OutlookCommand, in arrival order. Index 0 and 1 are Tutis's
    ''' two start-up messages, so the answers a test provokes begin at index 2.
    ''' </summary>
    Private ReadOnly m_answers As New List(Of String)
    Private m_listener As XDMessaging.IXDListener
    Private m_broadcast As XDMessaging.IXDBroadcaster
    Private m_tutis As Tutis.frmMain
    ''' <summary>
    ''' The folder the tests run from. The licence test writes its DuplicateContacts.lic file here
    ''' and deletes it afterwards.
    ''' </summary>
    Private ReadOnly m_folder As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' This folder is recreated empty for each test and saved as the UpgradeFolder setting, so only
    ''' a test that puts a ModA.msi here gets an installer to find.
    ''' </summary>
    Private ReadOnly m_upgrades As String = IO.Path.Combine(IO.Path.GetTempPath(), "TutisTestsUpgrades")
    ''' <summary>
    ''' The log is deleted in setup, so the unknown-command test sees only lines written during that
    ''' test.
    ''' </summary>
    Private ReadOnly m_logFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ElnetoSoftware", "ElnetoSoftware.log")

    <SetUp>
    Public Sub StartTutis()
        ' Removing both channels' folders means nothing from an earlier test is still there when
        ' the new listener starts.
        For Each channel As String In {"TutisCommand", "OutlookCommand"}
            Dim channelFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "XDMessaging", channel)
            If IO.Directory.Exists(channelFolder) Then IO.Directory.Delete(channelFolder, True)
        Next
        If IO.File.Exists(m_logFile) Then IO.File.Delete(m_logFile)
        If IO.Directory.Exists(m_upgrades) Then IO.Directory.Delete(m_upgrades, True)
        IO.Directory.CreateDirectory(m_upgrades)
        ' The setting is saved before frmMain is constructed, so it is already in place when Tutis
        ' starts.
        SaveSetting("ElnetoSoftware", "ElnetoSoftware", "UpgradeFolder", m_upgrades)
        ClearSettings(AppTitle, "ElnetoSoftware", "ModA", "ModB", "ModI", "ModT", "DupBundle", "DuplicateContacts")
        m_answers.Clear()
        Dim client As New XDMessaging.XDMessagingClient
        m_listener = client.Listeners.GetListenerForMode(XDMessaging.XDTransportMode.Compatibility)
        m_listener.RegisterChannel("OutlookCommand")
        ' The handler is attached before Tutis is created, so neither of its start-up messages can
        ' arrive unheard.
        AddHandler m_listener.MessageReceived, Sub(sender, e) m_answers.Add(e.DataGram.Message)
        m_broadcast = client.Broadcasters.GetBroadcasterForMode(XDMessaging.XDTransportMode.Compatibility, False)
        m_tutis = New Tutis.frmMain
        ' Tutis is shown from inside the pumped condition on its first evaluation. Setup then
        ' waits, five seconds by default, until exactly two start-up messages have arrived.
        Assert.That(SendUntil("", Function()
                                      If Not m_tutis.Visible Then m_tutis.Show()
                                      Return m_answers.Count = 2
                                  End Function), "Tutis announces itself")
    End Sub

    ''' <summary>
    ''' Tutis's process would end here; in this one its timer and listener are stopped instead.
    ''' </summary>
    <TearDown>
    Public Sub StopTutis()
        ' These private fields are read by reflection and disposed, so that neither the timer nor
        ' Tutis's listener goes on running after the test.
        For Each field As String In {"_m_timer", "_m_listener"}
            CType(GetType(Tutis.frmMain).GetField(field, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m_tutis), IDisposable).Dispose()
        Next
        m_listener.Dispose()
        ' ToArray takes a copy first, because disposing a form removes it from OpenForms while the
        ' loop is still going through them.
        For Each window As Form In Application.OpenForms.Cast(Of Form).ToArray()
            window.Dispose()
        Next
        DeleteSetting("ElnetoSoftware", "ElnetoSoftware", "UpgradeFolder")
    End Sub

    ''' <summary>
    ''' Sends the command, if any, and pumps until the condition holds. A message box is closed,
    ''' so that an error Tutis reports fails the test.
    ''' </summary>
    Private Function SendUntil(ByVal command As String, ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim held As Boolean
        ' The send happens inside the action given to MessagesAnswered, so a message box raised
        ' while pumping is handled and counted. Only an empty list of box texts passes.
        Assert.That(MessagesAnswered("OK", Sub()
                                               ' An empty command sends nothing, so SendUntil("",
                                               ' condition) only pumps, as setup does.
                                               If command <> "" Then m_broadcast.SendToChannel("TutisCommand", command)
                                               ' The pump's result is captured in held, because the
                                               ' action itself has no way to return it.
                                               held = PumpUntil(condition, seconds)
                                           End Sub), [Is].Empty, "Tutis reported an error")
        Return held
    End Function

    Private Function LastUpdateCheck() As String
        ' This returns "" until Tutis has recorded an update check, which the upgrade tests wait
        ' on.
        Return GetSetting(AppTitle, "ElnetoSoftware", "LastUpdateCheck", "")
    End Function

    Private Function OpenWindow(ByVal typeName As String) As Form
        ' Only visible windows match, and the function returns Nothing when there is none.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(w) w.GetType().Name = typeName AndAlso w.Visible)
    End Function

    <Test>
    Public Sub StartAnnouncesReadyWithItsHandle()
        ' Start sends "7", then "0" followed by the window handle in decimal.
        Assert.That(m_answers, [Is].EqualTo({"7", "0" & m_tutis.Handle.ToString()}))
    End Sub

    <Test>
    Public Sub ReadyIsAnsweredAgainAndUnknownCommandsAreLogged()
        ' "Q" gets no answer, so success is detected from the log line instead.
        Assert.That(SendUntil("Q", Function() IO.File.ReadAllText(m_logFile).Contains("MessageReceived" & vbTab & "Unknown command")))
        ' "0" asks again, and the third answer must equal the start-up ready message.
        Assert.That(SendUntil("0", Function() m_answers.Count = 3))
        Assert.That(m_answers(2), [Is].EqualTo("0" & m_tutis.Handle.ToString()))
    End Sub

    ''' <summary>
    ''' Ids 40 and -1 pass; 32 reads the Duplicate*.lic files beside the program and records each
    ''' one's id by its first line; the licence stand-in refuses every other module, also in trial.
    ''' </summary>
    <Test>
    Public Sub LicenceCheckRefusesAllButTheFreeModules()
        SaveSetting(AppTitle, "ModA", "AddInId", "40")
        SaveSetting(AppTitle, "ModI", "AddInId", "-1")
        SaveSetting(AppTitle, "ModB", "AddInId", "55")
        SaveSetting(AppTitle, "ModT", "AddInId", "56")
        ' ModT is the one module given False under the ElnetoSoftware section, and it is the one
        ' expected in the trial window.
        SaveSetting(AppTitle, "ElnetoSoftware", "ModT", "False")
        SaveSetting(AppTitle, "DupBundle", "AddInId", "32")
        Dim licence As String = IO.Path.Combine(m_folder, "DuplicateContacts.lic")
        IO.File.WriteAllText(licence, "Duplicate Contacts Eliminator" & vbCrLf)
        Try
            ' After the command code 3, the text lists six groups of three fields; each group's
            ' third field names the settings section seeded above.
            Assert.That(SendUntil("3ElnetoSoftwareEngine; Engine; ElnetoSoftware; ModA; Module A; ModA; ModI; Internal; ModI; " &
                                  "ModB; Module B; ModB; ModT; Module T; ModT; DupBundle; Duplicate Bundle; DupBundle",
                                  Function() m_answers.Count = 5))
            ' Three refusals follow the two start-up messages, each "6" plus a name. For the
            ' duplicate module, the name is the .lic file's base name rather than DupBundle.
            Assert.That(m_answers.Skip(2), [Is].EqualTo({"6ModB", "6ModT", "6DuplicateContacts"}))
            Assert.That(GetSetting(AppTitle, "DuplicateContacts", "AddInId"), [Is].EqualTo("9"))
            Assert.That(OpenWindow("frmSecurity").Text, Does.Contain("Module B"))
            Assert.That(OpenWindow("frmTrialMode").Text, Does.Contain("Module T"))
        Finally
            ' The file is removed even when an assertion fails, so it cannot leak into other
            ' tests.
            IO.File.Delete(licence)
        End Try
    End Sub

    <Test>
    Public Sub UpgradeCheckWithoutAnInstallerTellsOnlyWhenProgressIsAsked()
        Assert.That(SendUntil("1ElnetoSoftware; 1.0; ABC123; ModA; 2.0; Module A", Function() LastUpdateCheck() <> ""))
        ' An always-false condition pumps for one more second, giving a completion window time to
        ' appear before the test asserts that none did.
        SendUntil("", Function() False, 1)
        Assert.That(OpenWindow("frmUpgradeCheckComplete"), [Is].Null)

        ' The same text under code 2 does open the completion window.
        Assert.That(SendUntil("2ElnetoSoftware; 1.0; ABC123; ModA; 2.0; Module A", Function() OpenWindow("frmUpgradeCheckComplete") IsNot Nothing))
        Dim complete As Form = OpenWindow("frmUpgradeCheckComplete")
        Assert.That(complete.Text, [Is].EqualTo("Upgrade Check Complete"))
        Assert.That(Find(complete, "lblInstructions").Text, [Is].EqualTo("The upgrade check is complete: every module is up to date."))
        Press(complete, "OK")
        Assert.That(complete.IsDisposed)
    End Sub

    ''' <summary>
    ''' No leaves it there; Yes starts UpgradeInstaller.exe from beside the program, with the path.
    ''' </summary>
    <Test>
    Public Sub UpgradeCheckWithAnInstallerAsksThenStartsTheUpgradeInstaller()
        Dim installer As String = IO.Path.Combine(m_upgrades, "ModA.msi")
        ' An empty .msi file is enough to bring up the upgrade prompt.
        IO.File.WriteAllText(installer, "")
        Dim prompts As New List(Of String)
        For Each answer As String In {"No", "Yes"}
            Answering("frmUpgradeAvailable", Sub(prompt)
                                                 prompts.Add(Find(prompt, "lblInstructions").Text)
                                                 Press(prompt, answer)
                                             End Sub,
                      Sub()
                          ' Prompts accumulate across both rounds, so the wait is for 1 prompt
                          ' after No and 2 after Yes, each time also waiting until Tutis is
                          ' hidden.
                          SendUntil("1ElnetoSoftware; 1.0; ABC123; ModA; 2.0; Module A", Function() prompts.Count = If(answer = "No", 1, 2) AndAlso Not m_tutis.Visible)
                      End Sub)
            ' After Yes, an installer process must show up within three seconds; after No, none
            ' may.
            Assert.That(InstallerRuns(installer), [Is].EqualTo(answer = "Yes"), answer)
        Next
        Assert.That(prompts, [Is].All.EqualTo("You have version 2.0 installed, and an upgrade is available. Would you like to install it now?"))
    End Sub

    ''' <summary>
    ''' Whether an UpgradeInstaller with that installer is running; it is stopped.
    ''' </summary>
    Private Function InstallerRuns(ByVal installer As String) As Boolean
        ' Matching processes are looked up again after the wait, so any that started in the
        ' meantime are killed as well.
        Dim found As Boolean = PumpUntil(Function() UpgradeInstallers(installer).Any(), 3)
        For Each running As Process In UpgradeInstallers(installer)
            running.Kill()
        Next
        Return found
    End Function

    Private Shared Function UpgradeInstallers(ByVal installer As String) As IEnumerable(Of Process)
        Return Process.GetProcesses().Where(Function(p)
                                                Dim commandLine As String = ""
                                                Try
                                                    ' The cmdline file separates arguments with NUL
                                                    ' characters, so a match needs UpgradeInstaller.exe
                                                    ' immediately followed by the installer path as the
                                                    ' next argument. An unreadable file leaves the
                                                    ' command line empty, so that process does not
                                                    ' match.
                                                    commandLine = IO.File.ReadAllText("/proc/" & p.Id & "/cmdline")
                                                Catch ex As IO.IOException
                                                End Try
                                                Return commandLine.Contains("UpgradeInstaller.exe" & vbNullChar & installer)
                                            End Function).ToList()
    End Function

    <Test>
    Public Sub CommandFourChecksTheLicenceThenUpgrades()
        ' Id 55 is refused as in the licence test, so command 4 must both record the update check
        ' and send a "6ModB" answer.
        SaveSetting(AppTitle, "ModB", "AddInId", "55")

        Assert.That(SendUntil("4ElnetoSoftware; 1.0; ABC123; ModB; 2.0; Module B", Function() LastUpdateCheck() <> "" AndAlso m_answers.Count = 3))
        Assert.That(m_answers(2), [Is].EqualTo("6ModB"))
    End Sub

    <Test>
    Public Sub ExitClosesTutis()
        ' "5" is expected to close Tutis, so the wait is for its form to be disposed.
        Assert.That(SendUntil("5", Function() m_tutis.IsDisposed))
    End Sub

End Class
