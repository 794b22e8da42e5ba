' Stand-in for ElnetoRegistration, the maker's licence and update service client. Its licence
' server can't be had, so this one always refuses: ModuleCanRun is False, and every module is in a
' trial with no days left. No key, setting or date passes it. The update server is replaced by a
' local folder that the setting UpgradeFolder names (application and section "ElnetoSoftware"):
' an upgrade of a module is the file "<name>.msi" in that folder.
Namespace ElnetoRegistration

    Public Class frmSecurity
        Inherits Form

        Public Property AddInId() As Integer

        ''' <summary>
        ''' Shows that the licence of the module could not be confirmed, and refuses it.
        ''' </summary>
        Public Function ModuleCanRun(ByVal engine As Object, ByVal friendlyName As String, ByVal section As String) As Boolean
            Text = friendlyName & " - Licence"
            Controls.Add(New Label With {.Dock = DockStyle.Fill, .UseMnemonic = False, .Text = "The licence of " & friendlyName & " could not be confirmed."})
            Show()
            Return False
        End Function
    End Class

    Public Class CActivation
        Public Sub New(ByVal section As String, ByVal addInId As Integer)
        End Sub

        Public Function IsInTrialMode() As Boolean
            Return True
        End Function

        Public Function DaysLeftInTrial() As Integer
            Return 0
        End Function
    End Class

    Public Class frmTrialMode
        Inherits Form

        Public Property AddInId() As Integer
        Public Property friendlyName() As String
        Public Property AppTitle() As String
        Public Property Section() As String
        Public Property Engine() As Object
        Public Property Activation() As CActivation

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Text = friendlyName & " - Trial"
            Controls.Add(New Label With {.Dock = DockStyle.Fill, .UseMnemonic = False, .Text = "The trial of " & friendlyName & " has ended."})
            MyBase.OnLoad(e)
        End Sub
    End Class

    Public Class CUpgrade
        Private Function UpgradeFolder() As String
            Return GetSetting("ElnetoSoftware", "ElnetoSoftware", "UpgradeFolder", "")
        End Function

        ''' <summary>
        ''' "Yes" when the upgrade folder holds "&lt;name&gt;.msi", else "No".
        ''' </summary>
        Public Function IsUpgradeAvailable(ByVal name As String, ByVal id As String, ByVal showProgress As Boolean) As String
            If UpgradeFolder() <> "" AndAlso File.Exists(UpgradeLocation(name, "")) Then Return "Yes"
            Return "No"
        End Function

        Public Function UpgradeLocation(ByVal name As String, ByVal prefix As String) As String
            Return Path.Combine(UpgradeFolder(), name & ".msi")
        End Function

        ''' <summary>
        ''' Starts UpgradeInstaller.exe, beside the running program, with the installer's path.
        ''' </summary>
        Public Sub InstallUpdate(ByVal engine As Object, ByVal location As String, ByVal showProgress As Boolean)
            Process.Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpgradeInstaller.exe"), """" & location & """")
        End Sub
    End Class

End Namespace
