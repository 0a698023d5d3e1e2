' Stands in for ComponentOne's C1SuperTooltip controls (C1.Win.C1SuperTooltip): the label the forms
' use, over a plain Windows Forms label (the forms give it plain text).
Namespace Win.C1SuperTooltip

    Public Class C1SuperLabel
        Inherits Label
    End Class

End Namespace
