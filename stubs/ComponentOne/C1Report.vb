' Stands in for ComponentOne's C1Report (C1.C1Report): the report component of the View Reminders
' form, which holds the report definition that the designer gives it.
Imports System.ComponentModel

Namespace C1Report

    Public Class C1Report
        Inherits Component
        Implements ISupportInitialize

        ''' <summary>The report's definition text, read from the form's .resx.</summary>
        Public Property ReportDefinition As String

        Public Property ReportName As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
