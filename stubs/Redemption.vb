' Stand-in for Redemption's MAPI utilities, which can't be had here. There is no MAPI session
' behind it, so Cleanup has nothing to release.
Namespace Redemption

    <System.Runtime.InteropServices.ProgId("SSOutlook.SSMAPIUtils")> _
    Public Class MAPIUtils
        Public Sub Cleanup()
        End Sub
    End Class

End Namespace
