' Runs on Continue: it asks a companion process to exit if it is running, asks the user whether to
' go on when a second named process is still running, then hides the form, launches the first
' command-line argument and closes. The companion is reached through a window handle stored in
' saved settings under a profile name that is itself read from settings. Failures are shown in
' message boxes.
Imports System.Runtime.InteropServices

Public Class frmMain
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As String
    End Structure
    Const WM_COPYDATA As Integer = &H4A

    ''' <summary>
    ''' SendMessage is synchronous: the call returns only after the target window has handled the
    ''' message.
    ''' </summary>
    <DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, CharSet:=CharSet.Ansi, _
        SetLastError:=True)> Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As UInt32, _
        ByVal wParam As IntPtr, ByRef lParam As COPYDATASTRUCT) As Int32
    End Function

    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
        On Error GoTo ErrorHandler

        Dim ret As Boolean
        ret = IsProcessRunning("Tutis")
        If ret = True Then
            ' shutdown Tutis
            ShutdownTutis()
        End If

        ret = IsProcessRunning("outlook")
        If ret = True Then
            Dim response As MsgBoxResult
            response = MsgBox("Outlook is still running.  Continue anyway?", MsgBoxStyle.YesNo, "Upgrade Installer")
            If response = MsgBoxResult.Yes Then
                ' yes
                ret = False
            Else
                Exit Sub
            End If

        End If

        ' Hiding and repainting first clears the form from the screen before the launched program
        ' appears.
        Me.Visible = False
        Me.Refresh()

        ' Now run the passed in msi installer
        ExecuteInstaller()

        ' Process.Start does not wait for the launched program, so the form closes right after
        ' starting it.
        Me.Close()
        Exit Sub

ErrorHandler:
        MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkCancel, "Upgrade Installer")
    End Sub

    Private Function ExecuteInstaller() As Boolean
        On Error GoTo ErrorHandler

        ' With no command-line argument this index raises an error, which goes to the handler
        ' below.
        Dim cmd As String = My.Application.CommandLineArgs(0)
        System.Diagnostics.Process.Start(cmd)

        Return True

ErrorHandler:
        MsgBox("Error occurred starting installer at " & cmd & ".  Reason: " & Err.Description, _
            MsgBoxStyle.OkCancel, "ExecuteInstaller")
        Return False
    End Function

    Private Function IsProcessRunning(ByVal processExeName As String) As Boolean
        On Error GoTo ErrorHandler

        Dim processes() As Process

        processes = Process.GetProcessesByName(processExeName)
        If processes.GetLength(0) > 0 Then
            ' found process
            Return True
        End If

        ' Falling out here returns the Boolean default, False.
        Exit Function
ErrorHandler:

        MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "IsProcessRunning")

        Return False
    End Function

    Function ShutdownTutis() As Boolean
        On Error GoTo ErrorHandler

        Dim strProfile As String

        strProfile = GetSetting("ElnetoSoftware", "ElnetoSoftware", "CurrentProfile", "Elneto Software - Outlook")

        Dim tutisHwnd As Integer
        ' The stored string is converted to Integer; the default 0 means no handle was recorded,
        ' so nothing is sent.
        tutisHwnd = GetSetting(strProfile, "ElnetoSoftware", "TutisHwnd", 0)
        If tutisHwnd <> 0 Then
            Dim data As New COPYDATASTRUCT
            data.lpData = "Exit"
            ' The count includes the terminating null: "Exit" has 4 characters, so cbData is 5.
            data.cbData = data.lpData.Length + 1
            SendMessage(tutisHwnd, WM_COPYDATA, tutisHwnd, data)
        End If

        Exit Function
ErrorHandler:
        Exit Function
    End Function

End Class
