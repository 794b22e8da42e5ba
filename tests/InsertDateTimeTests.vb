''' <summary>
''' CInsertDateTime, the module, created by its ProgId and started with an engine as the engine
''' does, inserting into the stand-in Outlook's active inspector.
''' </summary>
<TestFixture>
Public Class InsertDateTimeTests

    ''' <summary>
    ''' A new engine is made for each test, so its Calls and Log lists hold only what the module did
    ''' during that test.
    ''' </summary>
    Private m_engine As RecordingEngine
    Private m_module As IModuleAPI

    <SetUp>
    Public Sub StartModule()
        ' The section is wiped first so no value from an earlier test leaks in. The hour-only time
        ' format keeps the expected text fixed across the seconds a test takes, except when the
        ' run crosses the turn of an hour.
        ClearSettings(AppTitle, "InsertDateTime")
        SaveSetting(AppTitle, "InsertDateTime", "DateFormat", "yyyy-MM-dd")
        SaveSetting(AppTitle, "InsertDateTime", "TimeFormat", "HH")
        m_engine = New RecordingEngine
        ' The insert tests expect this name in place of <Author>.
        m_engine.Application.Session.CurrentUser.Name = "Pat"
        ' The module is created from its ProgId after its assembly is loaded, then started with
        ' the engine. Every test therefore works on a module that has already run YSStartup.
        m_module = CreatePlugIn("InsertDateTime", "CInsertDateTime_NET.CInsertDateTime")
        m_module.YSStartup(m_engine)
    End Sub

    ''' <summary>
    ''' Tests write settings between actions and expect the next action to see the new value, so the
    ''' module is expected to read settings when it acts.
    ''' </summary>
    Private Sub Setting(ByVal key As String, ByVal value As String)
        SaveSetting(AppTitle, "InsertDateTime", key, value)
    End Sub

    ''' <summary>
    ''' Opening an explorer lets the next insert through at once, as the first one of a session is.
    ''' </summary>
    Private Function Inserted(ByVal body As String, Optional ByVal cursor As Integer = 0) As String
        Dim item As Outlook.MailItem = NewMail(m_engine.Application, body, cursor)
        ' Without this, a second call within the same second would be skipped by the
        ' one-insert-a-second rule that OnlyOneInsertASecond checks.
        m_module.YSExplorerOpen(New Outlook.Explorer)
        m_module.YSButtonAction(1, False)
        ' This reads the editor's text rather than MailItem.Body, because the inspector insert is
        ' what the tests check.
        Return BodyOf(item)
    End Function

    ''' <summary>
    ''' This rebuilds the text that "&lt;Date&gt;|&lt;Time&gt;" gives under the formats set in
    ''' StartModule. Now is read twice, so a run exactly at midnight could split the two parts.
    ''' </summary>
    Private Shared Function Stamp() As String
        Return Format(Now, "yyyy-MM-dd") & "|" & Format(Now, "HH")
    End Function

    <Test>
    Public Sub StartupRecordsTheAddInIdAndGivesTheIdentity()
        ' The setting is written after YSStartup, so the User assertion expects the module to read
        ' UserName when asked.
        Setting("UserName", "Pat Doe")

        ' Startup is expected to store "20" under AddInId and to return the same value as Key.
        Assert.That(GetSetting(AppTitle, "InsertDateTime", "AddInId"), [Is].EqualTo("20"))
        Assert.That(m_module.Key, [Is].EqualTo("20"))
        Assert.That(m_module.RegistryName, [Is].EqualTo("InsertDateTime"))
        Assert.That(m_module.FriendlyName, [Is].EqualTo("Insert Date & Time"))
        Assert.That(m_module.User, [Is].EqualTo("Pat Doe"))
        ' Only a parsable version is required, so any well-formed number passes.
        Assert.That(Version.Parse(m_module.Version), [Is].Not.Null)
    End Sub

    ''' <summary>
    ''' The hotkey is the one the options page stores; the menu item comes whatever the button
    ''' setting, and shows the hotkey only while it is on.
    ''' </summary>
    <Test>
    Public Sub ExplorerAndInspectorOpenAddTheHotkeyButtonAndMenuItem()
        ' One inspector serves both rounds, so the recorded calls differ only by the settings.
        Dim inspector As Outlook.Inspector = NewMail(m_engine.Application, "").GetInspector
        Setting("EnableHotkey", "1")
        Setting("HotkeyKeystrokeDisplay", "Ctrl+F9")
        m_module.YSExplorerOpen(New Outlook.Explorer)
        m_module.YSInspectorOpen(inspector)
        ' Ampersands in the caption are doubled so the text shows a single & instead of marking an
        ' access key. The explorer open adds the hotkey; the inspector open adds the button, the
        ' hotkey again, and the menu with "[Ctrl+F9]".
        Assert.That(m_engine.Calls, [Is].EqualTo({"AddHotkey Ctrl+F9", "AddButton Insert Date && Time", "AddHotkey Ctrl+F9",
                                                "AddMenu &Actions/&Insert Date && Time [Ctrl+F9]"}))

        m_engine.Calls.Clear()
        Setting("EnableHotkey", "0")
        Setting("EnableInspectorButton", "0")
        m_module.YSExplorerOpen(New Outlook.Explorer)
        m_module.YSInspectorOpen(inspector)
        ' With both switches off, no hotkey or button is added, but the menu still is, with empty
        ' shortcut text.
        Assert.That(m_engine.Calls, [Is].EqualTo({"AddMenu &Actions/&Insert Date && Time []"}))
    End Sub

    <Test>
    Public Sub ButtonMenuAndHotkeyInsertTheFormattedText()
        ' The tags are written in other cases (<date>, <TIME>) and are still expected to be
        ' replaced.
        Setting("TextFormat", "<date>|<TIME> (<Author>): ")
        Dim item As Outlook.MailItem = NewMail(m_engine.Application, "Body")

        ' Each action is preceded by an explorer open; otherwise the second and third actions
        ' would fall within the same second and be skipped.
        m_module.YSExplorerOpen(New Outlook.Explorer)
        m_module.YSButtonAction(1, False)
        m_module.YSExplorerOpen(New Outlook.Explorer)
        m_module.YSMenuAction(1, False)
        m_module.YSExplorerOpen(New Outlook.Explorer)
        ' No hotkey is configured here, yet the hotkey action is expected to insert whatever
        ' keystroke it is given.
        m_module.YSHotkeyAction(New KeyStroke(Keys.F6))

        Dim line As String = Stamp() & " (Pat): "
        ' All three copies land before "Body", so with no InsertLocation setting the text goes at
        ' the top.
        Assert.That(BodyOf(item), [Is].EqualTo(line & line & line & "Body"))
    End Sub

    <Test>
    Public Sub WithoutAnAuthorTheAuthorPartIsDropped()
        Setting("TextFormat", "<Date>|<Time> (<Author>): ")
        m_engine.Application.Session.CurrentUser.Name = ""

        ' With an empty author, " (<Author>)" goes away together with its space and brackets, so
        ' "<Date>|<Time> (<Author>): " becomes the stamp followed by ": ".
        Assert.That(Inserted("Body"), [Is].EqualTo(Stamp() & ": Body"))
    End Sub

    <Test>
    Public Sub BlankLinesGoBeforeAndAfter()
        Setting("TextFormat", "<Date>|<Time>")
        Setting("BeforeCrLfPairs", "2")
        Setting("AfterCrLfPairs", "1")

        ' Each counted pair shows up as a single vbCr in the editor's text: 2 before, the stamp,
        ' then 1 after.
        Assert.That(Inserted("Body"), [Is].EqualTo(vbCr & vbCr & Stamp() & vbCr & "Body"))
    End Sub

    <Test>
    Public Sub TheLocationIsTheTopTheBottomOrTheCursor()
        Setting("TextFormat", "[<Date>|<Time>]")
        Dim text As String = "[" & Stamp() & "]"

        Setting("InsertLocation", "bottom")
        ' "bottom" appends at the end and ignores the cursor at offset 6.
        Assert.That(Inserted("Hello world", 6), [Is].EqualTo("Hello world" & text))
        Setting("InsertLocation", "wherever")
        ' Any unrecognised value inserts at the cursor; offset 6 falls between "Hello " and
        ' "world".
        Assert.That(Inserted("Hello world", 6), [Is].EqualTo("Hello " & text & "world"))
        Setting("InsertLocation", "Top")
        Assert.That(Inserted("Hello world", 6), [Is].EqualTo("Hello " & text & "world"), "the location is matched with case")
        Setting("InsertLocation", "top")
        ' Only the lower-case "top" puts the text before offset 0.
        Assert.That(Inserted("Hello world", 6), [Is].EqualTo(text & "Hello world"))
    End Sub

    <Test>
    Public Sub OnlyOneInsertASecond()
        ' Each insert adds just the hour and ";", so the count of inserts is easy to read from the
        ' body.
        Setting("TextFormat", "<Time>;")
        Dim item As Outlook.MailItem = NewMail(m_engine.Application, "")
        m_module.YSExplorerOpen(New Outlook.Explorer)

        m_module.YSButtonAction(1, False)
        ' The hotkey comes in the same second as the button, so it is skipped and the skip is
        ' logged under the name InsertDateTime.
        m_module.YSHotkeyAction(New KeyStroke(Keys.F6))

        Assert.That(BodyOf(item), [Is].EqualTo(Format(Now, "HH") & ";"))
        Assert.That(m_engine.Log, Has.Member("InsertDateTime: Duplicate hotkeys detected, skipping..."))
        ' Waiting over a second lets the next insert through without an explorer open.
        Threading.Thread.Sleep(1100)
        m_module.YSMenuAction(1, False)
        Assert.That(BodyOf(item), [Is].EqualTo(Format(Now, "HH") & ";" & Format(Now, "HH") & ";"))

        ' The last insert came just before the masked tick count went back to 0.
        m_module.GetType().GetField("m_lastTickCount", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(m_module, Integer.MaxValue)
        ' An elapsed time taken as the current count minus Integer.MaxValue comes out negative,
        ' yet the assertion expects this insert to happen.
        m_module.YSMenuAction(1, False)
        Assert.That(BodyOf(item), [Is].EqualTo(Format(Now, "HH") & ";" & Format(Now, "HH") & ";" & Format(Now, "HH") & ";"))
    End Sub

    <Test>
    Public Sub ABadBlankLineCountIsReportedAndNothingIsInserted()
        ' "x" is not a number, so building the blank lines fails.
        Setting("BeforeCrLfPairs", "x")
        ' Body starts as Nothing, so the assertion fails if the step never ran.
        Dim body As String = Nothing

        Dim messages As List(Of String) = MessagesAnswered("OK", Sub() body = Inserted("Body"))

        Assert.That(body, [Is].EqualTo("Body"))
        ' Only the start of the message is fixed; the rest of its text is left free.
        Assert.That(messages.Single(), Does.StartWith("Error occurred inserting date/time.  Last line number: 4;"))
    End Sub

    <Test>
    Public Sub RefreshMessagesRedoTheHotkeyAndTakeTheButtonAway()
        Setting("EnableHotkey", "1")
        Setting("HotkeyKeystrokeDisplay", "Alt+F2")

        Assert.That(m_module.YSSendMessage("RefreshHotkey"), [Is].EqualTo("noerror"))
        ' With EnableInspectorButton unset, this refresh records no call.
        Assert.That(m_module.YSSendMessage("RefreshInspectorButton"), [Is].EqualTo("noerror"))
        Setting("EnableInspectorButton", "0")
        m_module.YSSendMessage("RefreshInspectorButton")
        Setting("EnableHotkey", "0")
        ' With the hotkey turned off, the refresh removes it and adds nothing back.
        m_module.YSSendMessage("RefreshHotkey")

        ' RefreshHotkey removes before it adds, and turning the button off removes both the button
        ' and the menu.
        Assert.That(m_engine.Calls, [Is].EqualTo({"RemoveHotkey", "AddHotkey Alt+F2", "RemoveButton", "RemoveMenu", "RemoveHotkey"}))
    End Sub

    <Test>
    Public Sub ShutdownLogsThatTheModuleStops()
        ' The log file is deleted first so the assertion sees only this run's lines.
        Dim logFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ElnetoSoftware", "InsertDateTime.log")
        If IO.File.Exists(logFile) Then IO.File.Delete(logFile)

        ' Shutdown is expected to show no message box.
        Assert.That(MessagesAnswered("OK", Sub() m_module.YSShutdown()), [Is].Empty)

        ' Each entry is the function name, a tab, then the message.
        Assert.That(IO.File.ReadAllText(logFile), Does.Contain("Shutdown" & vbTab & "InsertDateTime is stopping"))
    End Sub

End Class
