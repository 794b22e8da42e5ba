''' <summary>
''' Asks whether to install an upgrade: Yes and No close it with DialogResult.Yes or .No.
''' </summary>
Public Class frmUpgradeAvailable

End Class
