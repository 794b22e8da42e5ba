' Stand-in for the ComponentOne input controls (C1.Win.C1Input), which can't be had here: a plain
' Windows Forms button that keeps the visual style it is given.
Namespace C1.Win.C1Input

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Class C1Button
        Inherits Button

        Public Property VisualStyleBaseStyle() As VisualStyle
    End Class

End Namespace
