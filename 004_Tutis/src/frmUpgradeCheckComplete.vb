''' <summary>
''' Tells that the upgrade check is complete; it is shown without waiting, so OK closes it.
''' </summary>
Public Class frmUpgradeCheckComplete

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub
End Class
