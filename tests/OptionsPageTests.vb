''' <summary>
''' UC1, the options page, created by its ProgId and handed a host as the engine's dialog does.
''' </summary>
<TestFixture>
Public Class OptionsPageTests

    ''' <summary>
    ''' The page sits on a real form so that it is created and shown as it would be in the dialog.
    ''' </summary>
    Private m_window As Form
    Private m_host As PageHost
    ''' <summary>
    ''' The page is held as Object, so Dirty, Apply, SetHost and SendPropMessage are bound by name
    ''' at run time.
    ''' </summary>
    Private m_page As Object

    <SetUp>
    Public Sub ClearPageSettings()
        ' Only this section is cleared, so each test begins as a first run unless it saves values
        ' before Open.
        ClearSettings(AppTitle, "InsertDateTime")
    End Sub

    <TearDown>
    Public Sub ClosePage()
        ' Disposing the form also disposes the page inside it, so no window outlives the test.
        If m_window IsNot Nothing Then m_window.Dispose()
        m_window = Nothing
    End Sub

    Private Function Open() As Control
        m_host = New PageHost
        m_page = CreatePlugIn("InsertDateTimeProp", "UC1_NET.UC1")
        ' The host is given before the page is shown, so any status change during loading would be
        ' counted; the first test expects none.
        m_page.SetHost(m_host)
        m_window = New Form
        m_window.Controls.Add(m_page)
        m_window.Show()
        ' This processes pending messages so loading has finished before the test reads any
        ' control.
        Application.DoEvents()
        Return m_page
    End Function

    Private Function Setting(ByVal key As String) As String
        ' "(none)" tells a missing key apart from an empty value.
        Return GetSetting(AppTitle, "InsertDateTime", key, "(none)")
    End Function

    <Test>
    Public Sub FirstOpenShowsLanguageStringsAndSeedsDefaults()
        Dim page As Control = Open()

        Assert.That(Find(page, "frmInvoking").Text, [Is].EqualTo("Invoking Date/Time Insertion"))
        Assert.That(Find(page, "optLocationBottom").Text, [Is].EqualTo("Always insert at the bottom"))
        Assert.That(Setting("TextFormat"), [Is].EqualTo("<Date> <Time> (<Author>): "))
        Assert.That(Setting("InsertLocation"), [Is].EqualTo("top"))
        Assert.That(Setting("EnableInspectorButton"), [Is].EqualTo("1"))
        Assert.That(CType(Find(page, "optLocationTop"), RadioButton).Checked)
        Assert.That(Find(page, "lblHotkey").Text, [Is].EqualTo("F6"))
        ' Seeding the defaults is not expected to count as an edit.
        Assert.That(m_page.Dirty, [Is].False)
        Assert.That(m_host.StatusChanges, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub OpenShowsSavedValues()
        SaveSetting(AppTitle, "InsertDateTime", "TextFormat", "At <Time>")
        SaveSetting(AppTitle, "InsertDateTime", "InsertLocation", "wherever")
        SaveSetting(AppTitle, "InsertDateTime", "BeforeCrLfPairs", "2")
        SaveSetting(AppTitle, "InsertDateTime", "EnableHotkey", "1")
        SaveSetting(AppTitle, "InsertDateTime", "HotkeyKeystrokeDisplay", "Ctrl+F9")
        Dim page As Control = Open()

        Assert.That(Find(page, "txtTextFormat").Text, [Is].EqualTo("At <Time>"))
        Assert.That(CType(Find(page, "optLocationWherever"), RadioButton).Checked)
        Assert.That(Find(page, "txtBeforeCrLfPairs").Text, [Is].EqualTo("2"))
        Assert.That(CType(Find(page, "chkEnableHotkey"), CheckBox).Checked)
        Assert.That(Find(page, "lblHotkey").Text, [Is].EqualTo("Ctrl+F9"))
        ' Because other values were already saved, the defaults are expected not to be seeded.
        Assert.That(Setting("EnableInspectorButton"), [Is].EqualTo("(none)"), "only a first run seeds the defaults")
    End Sub

    <Test>
    Public Sub EditMarksThePageDirtyAndTellsTheHost()
        Dim page As Control = Open()

        Find(page, "txtTextFormat").Text = "<Date>"

        Assert.That(m_page.Dirty, [Is].True)
        ' The test checks only that at least one change reached the host, not how many.
        Assert.That(m_host.StatusChanges, [Is].GreaterThan(0))
    End Sub

    <Test>
    Public Sub BlankLineCountsAcceptOneDigitOnly()
        Dim page As Control = Open()
        Dim message As String = "The number of blank lines must be a single digit, 0 to 9."

        For Each wrong As String In {"12", "x", ""}
            Find(page, "txtAfterCrLfPairs").Text = wrong
            ' Each wrong value, the empty text included, gives exactly one message.
            Assert.That(MessagesAnswered("OK", Sub() CType(page, ContainerControl).ValidateChildren()), [Is].EqualTo({message}), wrong)
        Next
        Find(page, "txtAfterCrLfPairs").Text = "7"
        Find(page, "txtBeforeCrLfPairs").Text = "12"
        ' Once the after-count is valid, only the before-count's "12" is reported.
        Assert.That(MessagesAnswered("OK", Sub() CType(page, ContainerControl).ValidateChildren()), [Is].EqualTo({message}))
        Find(page, "txtBeforeCrLfPairs").Text = "0"
        ' "0" is accepted, so zero lies inside the range.
        Assert.That(MessagesAnswered("OK", Sub() CType(page, ContainerControl).ValidateChildren()), [Is].Empty)
    End Sub

    ''' <summary>
    ''' The dialog takes the key pressed in its box; OK hands it to the page, Cancel does not.
    ''' </summary>
    <Test>
    Public Sub ChooseHotkeysShowsTheKeyAndApplyStoresIt()
        Dim page As Control = Open()
        ' The click opens the dialog modally, and Answering's timer answers the dialog while that
        ' modal loop runs. A bare Shift is pressed first; the expected label shows that only the
        ' later key becomes the hotkey.
        Dim chooseWith = Sub(keyData As Keys, buttonText As String)
                             Answering("frmChooseHotkey", Sub(dialog)
                                                              Raise(Find(dialog, "txtHotkey"), "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
                                                              Raise(Find(dialog, "txtHotkey"), "OnKeyDown", New KeyEventArgs(keyData))
                                                              Press(dialog, buttonText)
                                                          End Sub, Sub() CType(Find(page, "cmdChooseHotkeys"), Button).PerformClick())
                         End Sub

        chooseWith(Keys.Control Or Keys.Shift Or Keys.F7, "OK")
        ' Control, Shift and F7 are shown as "Ctrl+Shift+F7".
        Assert.That(Find(page, "lblHotkey").Text, [Is].EqualTo("Ctrl+Shift+F7"))
        Assert.That(m_page.Dirty, [Is].True)

        chooseWith(Keys.F8, "Cancel")
        Assert.That(Find(page, "lblHotkey").Text, [Is].EqualTo("Ctrl+Shift+F7"))

        m_page.Apply()
        Assert.That(Setting("HotkeyKeystrokeDisplay"), [Is].EqualTo("Ctrl+Shift+F7"))
        ' Only the hotkey changed, so Apply is expected to send RefreshHotkey alone.
        Assert.That(m_host.engine.Calls, [Is].EqualTo({"Message InsertDateTime RefreshHotkey"}))
    End Sub

    <Test>
    Public Sub ApplySavesTheValuesAndAsksForRefreshOnlyWhenTheyChanged()
        Dim page As Control = Open()
        ' The first Apply saves the seeded values so that later Apply calls compare against them.
        m_page.Apply()
        m_host.engine.Calls.Clear()

        Find(page, "txtTextFormat").Text = "On <Date>"
        CType(Find(page, "optLocationBottom"), RadioButton).Checked = True
        m_page.Apply()
        Assert.That(Setting("TextFormat"), [Is].EqualTo("On <Date>"))
        Assert.That(Setting("InsertLocation"), [Is].EqualTo("bottom"))
        Assert.That(m_page.Dirty, [Is].False)
        ' Text format and location changes alone are expected to send no refresh message.
        Assert.That(m_host.engine.Calls, [Is].Empty)

        CType(Find(page, "chkEnableHotkey"), CheckBox).Checked = True
        m_page.Apply()
        Assert.That(m_host.engine.Calls, [Is].EqualTo({"Message InsertDateTime RefreshHotkey"}))

        CType(Find(page, "chkEnableInspectorButton"), CheckBox).Checked = False
        CType(Find(page, "optLocationWherever"), RadioButton).Checked = True
        m_page.Apply()
        ' Only the last call is checked, so any calls before it are left free.
        Assert.That(m_host.engine.Calls.Last(), [Is].EqualTo("Message InsertDateTime RefreshInspectorButton"))
        Assert.That(Setting("InsertLocation"), [Is].EqualTo("wherever"))
    End Sub

    ''' <summary>
    ''' Moving over a control sends its help to the host once, until ResetHelpText.
    ''' </summary>
    <Test>
    Public Sub HotHelpGoesToTheHostOnceUntilReset()
        Dim page As Control = Open()
        ' This raises OnMouseMove with no button pressed, at point (1,1).
        Dim hover = Sub(name As String) Raise(Find(page, name), "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        ' Help sent while the page opened is cleared, so only hover help is counted.
        m_host.HotHelp.Clear()

        hover("chkEnableHotkey")
        hover("chkEnableHotkey")
        hover("cmdChooseHotkeys")
        Assert.That(m_page.SendPropMessage("ResetHelpText", ""), [Is].EqualTo("ok"))
        hover("cmdChooseHotkeys")

        Dim chooseHelp As String = "Choose the key, with Ctrl, Shift or Alt if you like, that inserts the date and time."
        ' A repeat hover on the same control sends nothing; after ResetHelpText, hovering that
        ' control sends its help again.
        Assert.That(m_host.HotHelp, [Is].EqualTo({"Turn on the hotkey that inserts the date and time.", chooseHelp, chooseHelp}))
    End Sub

    <Test>
    Public Sub EnabledSetsEveryGroup()
        Dim page As Control = Open()

        m_page.Enabled = False

        Assert.That(page.Controls.Cast(Of Control).Select(Function(c) c.Enabled), [Is].All.False)
        Assert.That(Find(page, "txtTextFormat").Enabled, [Is].False)
    End Sub

End Class
