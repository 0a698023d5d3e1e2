' Stands in for ComponentOne's C1Sizer (C1.Win.C1Sizer): the light sizer, which scales a form's
' controls with the form.
Imports System.ComponentModel

Namespace Win.C1Sizer

    ''' <summary>
    ''' While Enabled, scales the controls of the form given to SetAutoResize (and the controls inside
    ''' its group boxes and panels) with the form's client area, measured from the layout the form had
    ''' when Enabled was turned on. With ResizeFonts the fonts scale too.
    ''' </summary>
    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        ''' <summary>A control's bounds and font size when scaling starts.</summary>
        Private Class Placement
            Public Control As Control
            Public Bounds As Rectangle
            Public FontSize As Single
        End Class

        Private _form As Form
        Private _enabled As Boolean
        Private _startClient As Size
        Private ReadOnly _placements As New List(Of Placement)

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ResizeFonts As Boolean

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                If value = _enabled Then Return
                _enabled = value
                If _enabled Then TakeLayout()
            End Set
        End Property

        ''' <summary>
        ''' Names the form whose controls the sizer scales. The designer's flag is accepted as given;
        ''' Enabled decides whether the controls scale.
        ''' </summary>
        Public Sub SetAutoResize(form As Form, autoResize As Boolean)
            If _form IsNot Nothing Then RemoveHandler _form.Resize, AddressOf Form_Resize
            _form = form
            AddHandler _form.Resize, AddressOf Form_Resize
            If _enabled Then TakeLayout()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Sub TakeLayout()
            _placements.Clear()
            If _form Is Nothing Then Return
            _startClient = _form.ClientSize
            TakeLayout(_form)
        End Sub

        ''' <summary>Parents come before their children, so a child is placed after its parent moved.</summary>
        Private Sub TakeLayout(parent As Control)
            For Each child As Control In parent.Controls
                _placements.Add(New Placement With {.Control = child, .Bounds = child.Bounds, .FontSize = child.Font.SizeInPoints})
                If TypeOf child Is GroupBox OrElse TypeOf child Is Panel Then TakeLayout(child)
            Next
        End Sub

        Private Sub Form_Resize(sender As Object, e As EventArgs)
            If Not _enabled OrElse _startClient.Width = 0 OrElse _startClient.Height = 0 Then Return
            Dim now As Size = _form.ClientSize
            If now.Width = 0 OrElse now.Height = 0 Then Return ' minimized
            Dim rx As Double = now.Width / _startClient.Width
            Dim ry As Double = now.Height / _startClient.Height
            _form.SuspendLayout()
            For Each p As Placement In _placements
                If p.Control.IsDisposed Then Continue For
                p.Control.Bounds = New Rectangle(CInt(p.Bounds.X * rx), CInt(p.Bounds.Y * ry),
                                                 CInt(p.Bounds.Width * rx), CInt(p.Bounds.Height * ry))
                If ResizeFonts Then
                    p.Control.Font = New Font(p.Control.Font.FontFamily, CSng(p.FontSize * Math.Min(rx, ry)), p.Control.Font.Style)
                End If
            Next
            _form.ResumeLayout()
        End Sub
    End Class

End Namespace
