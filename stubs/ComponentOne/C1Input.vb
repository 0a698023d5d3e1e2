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

        ''' <summary>
        ''' Mono's button draws no text when it is shorter than the font plus its margins, as the
        ''' designer's 20-pixel snooze buttons are; the text is drawn across the whole face then.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Text <> "" AndAlso ClientSize.Height - 8 < Font.Height Then
                TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, If(Enabled, ForeColor, SystemColors.GrayText), _
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
            End If
        End Sub

        ''' <summary>
        ''' As in Windows Forms on Windows, a modal form closes with the button's DialogResult only
        ''' after the Click handlers have run; Mono's button closes it before them.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            Dim form As Form = FindForm()
            Dim result As DialogResult = DialogResult
            If form Is Nothing OrElse Not form.Modal OrElse result = DialogResult.None Then
                MyBase.OnClick(e)
                Return
            End If
            DialogResult = DialogResult.None
            Try
                MyBase.OnClick(e)
            Finally
                DialogResult = result
            End Try
            form.DialogResult = result
        End Sub
    End Class

End Namespace
