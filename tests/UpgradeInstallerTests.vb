''' <summary>
''' UpgradeInstaller, started through its own application object with the installer's path.
''' </summary>
<TestFixture>
Public Class UpgradeInstallerTests

    ''' <summary>
    ''' While a process named outlook runs, Continue asks first: No leaves the window open, Yes
    ''' runs the installer and closes it. The installer here is a script that leaves a mark.
    ''' </summary>
    <Test>
    Public Sub ContinueAsksWhileOutlookRunsThenRunsTheInstallerAndCloses()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "UpgradeInstallerTests")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        IO.Directory.CreateDirectory(folder)
        Dim installer As String = IO.Path.Combine(folder, "setup.sh")
        IO.File.WriteAllText(installer, "#!/bin/sh" & vbLf & "touch ""$0.done""" & vbLf)
        Process.Start("chmod", "+x " & installer).WaitForExit()
        IO.File.Copy("/bin/sleep", IO.Path.Combine(folder, "outlook"))
        Dim outlook As Process = Process.Start(IO.Path.Combine(folder, "outlook"), "60")
        Dim application As ApplicationServices.WindowsFormsApplicationBase = GetType(UpgradeInstaller.frmMain).Assembly _
            .GetType("UpgradeInstaller.My.MyProject").GetProperty("Application", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim messages As New List(Of String)
        Dim stillOpen As Boolean
        Try
            Answering("UpgradeInstaller.frmMain", Sub(window)
                                                      messages.AddRange(MessagesAnswered("No", Sub() Press(window, "Continue...")))
                                                      stillOpen = window.Visible AndAlso Not IO.File.Exists(installer & ".done")
                                                      messages.AddRange(MessagesAnswered("Yes", Sub() Press(window, "Continue...")))
                                                  End Sub, Sub() application.Run({installer}))
        Finally
            outlook.Kill()
        End Try

        Assert.That(stillOpen)
        Assert.That(messages, [Is].EqualTo({"Outlook is still running.  Continue anyway?", "Outlook is still running.  Continue anyway?"}))
        Assert.That(PumpUntil(Function() IO.File.Exists(installer & ".done")))
    End Sub

End Class
