' Stands in for ComponentOne's C1Ribbon (C1.Win.C1Ribbon): the ribbon is shown as a plain tool strip
' holding one ToolStripButton per ribbon button of its tabs' groups (a separator between groups);
' clicking one raises that RibbonButton's Click.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Win.C1Ribbon

    ''' <summary>A list that tells its owner when it changes, so the ribbon lays out its buttons again.</summary>
    Public Class RibbonCollection(Of T)
        Inherits Collection(Of T)

        Private ReadOnly _changed As Action

        Friend Sub New(changed As Action)
            _changed = changed
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            _changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _changed()
        End Sub
    End Class

    Public Class C1Ribbon
        Inherits ToolStrip
        Implements ISupportInitialize

        Private _applicationMenu As RibbonApplicationMenu
        Private _initializing As Boolean

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            Tabs = New RibbonCollection(Of RibbonTab)(AddressOf LayOutButtons)
            AutoSize = False ' keeps the designer's height, so the controls below stay where they were
            GripStyle = ToolStripGripStyle.Hidden
            ImageScalingSize = New Size(32, 32)
        End Sub

        Public ReadOnly Property Tabs As RibbonCollection(Of RibbonTab)

        ''' <summary>The application button; its LargeImage leads the tool strip.</summary>
        Public Property ApplicationMenuHolder As RibbonApplicationMenu
            Get
                Return _applicationMenu
            End Get
            Set(value As RibbonApplicationMenu)
                _applicationMenu = value
                If value IsNot Nothing Then value.Ribbon = Me
                LayOutButtons()
            End Set
        End Property

        Public Property ConfigToolBarHolder As RibbonConfigToolBar

        Public Property QatHolder As RibbonQat

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            LayOutButtons()
        End Sub

        ''' <summary>Fills the tool strip from the tabs, their groups and the groups' buttons.</summary>
        Friend Sub LayOutButtons()
            If _initializing Then Return
            SuspendLayout()
            Items.Clear()
            If _applicationMenu IsNot Nothing AndAlso _applicationMenu.LargeImage IsNot Nothing Then
                Items.Add(New ToolStripLabel(_applicationMenu.LargeImage))
            End If
            For Each tab As RibbonTab In Tabs
                tab.Ribbon = Me
                For Each group As RibbonGroup In tab.Groups
                    group.Ribbon = Me
                    If Items.Count > 0 Then Items.Add(New ToolStripSeparator())
                    For Each button As RibbonButton In group.Items
                        Items.Add(button.ToolStripButton)
                    Next
                Next
            Next
            ResumeLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Friend Ribbon As C1Ribbon

        Public Sub New()
            Groups = New RibbonCollection(Of RibbonGroup)(Sub() If Ribbon IsNot Nothing Then Ribbon.LayOutButtons())
        End Sub

        Public ReadOnly Property Groups As RibbonCollection(Of RibbonGroup)
        Public Property Text As String
        Public Property Name As String
    End Class

    Public Class RibbonGroup
        Friend Ribbon As C1Ribbon

        Public Sub New()
            Items = New RibbonCollection(Of RibbonButton)(Sub() If Ribbon IsNot Nothing Then Ribbon.LayOutButtons())
        End Sub

        Public ReadOnly Property Items As RibbonCollection(Of RibbonButton)
        Public Property Text As String
        Public Property Name As String
    End Class

    ''' <summary>
    ''' A ribbon button; it owns the ToolStripButton that shows it (text, tool tip, the large image or
    ''' else the small one) and raises Click when that is clicked.
    ''' </summary>
    Public Class RibbonButton
        Private _smallImage As Image
        Private _largeImage As Image

        Public Event Click As EventHandler

        Public Sub New()
            ToolStripButton = New ToolStripButton With {.TextImageRelation = TextImageRelation.ImageAboveText}
            AddHandler ToolStripButton.Click, Sub(sender, e) RaiseEvent Click(Me, e)
        End Sub

        Friend ReadOnly Property ToolStripButton As ToolStripButton

        Public Property Name As String
            Get
                Return ToolStripButton.Name
            End Get
            Set(value As String)
                ToolStripButton.Name = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return ToolStripButton.Text
            End Get
            Set(value As String)
                ToolStripButton.Text = value
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return ToolStripButton.ToolTipText
            End Get
            Set(value As String)
                ToolStripButton.ToolTipText = value
            End Set
        End Property

        Public Property SmallImage As Image
            Get
                Return _smallImage
            End Get
            Set(value As Image)
                _smallImage = value
                ToolStripButton.Image = If(_largeImage, _smallImage)
            End Set
        End Property

        Public Property LargeImage As Image
            Get
                Return _largeImage
            End Get
            Set(value As Image)
                _largeImage = value
                ToolStripButton.Image = If(_largeImage, _smallImage)
            End Set
        End Property
    End Class

    ''' <summary>The ribbon's application button, shown by its LargeImage at the start of the tool strip.</summary>
    Public Class RibbonApplicationMenu
        Friend Ribbon As C1Ribbon
        Private _largeImage As Image

        Public Property Name As String

        Public Property LargeImage As Image
            Get
                Return _largeImage
            End Get
            Set(value As Image)
                _largeImage = value
                If Ribbon IsNot Nothing Then Ribbon.LayOutButtons()
            End Set
        End Property
    End Class

    ''' <summary>The ribbon's configuration tool bar; the plain tool strip shows none.</summary>
    Public Class RibbonConfigToolBar
        Public Property Name As String
        Public Property Visible As Boolean = True
    End Class

    ''' <summary>The ribbon's quick access tool bar; the plain tool strip shows none.</summary>
    Public Class RibbonQat
        Public Property Name As String
    End Class

End Namespace
