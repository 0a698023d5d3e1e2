' Stands in for ComponentOne's C1Input controls (C1.Win.C1Input): the button the forms and the
' options page use, over a plain Windows Forms button.
Namespace Win.C1Input

    ''' <summary>The look that the designer picks for a C1Button.</summary>
    Public Enum VisualStyle
        Office2007Blue
    End Enum

    ''' <summary>
    ''' A Windows Forms button that keeps the designer's visual style setting; it draws as the
    ''' standard button.
    ''' </summary>
    Public Class C1Button
        Inherits Button

        Public Property VisualStyleBaseStyle As VisualStyle
    End Class

End Namespace
