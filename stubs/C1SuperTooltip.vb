' Stand-in for the ComponentOne super label (C1.Win.C1SuperTooltip), which can't be had here: a
' plain Windows Forms label.
Namespace C1.Win.C1SuperTooltip

    Public Class C1SuperLabel
        Inherits Label
    End Class

End Namespace
