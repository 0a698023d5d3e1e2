' Stands in for ComponentOne's C1FlexGrid (C1.Win.C1FlexGrid): the cell styles, cell ranges, columns
' and settings that the classic grid (C1FlexGridClassic.vb) uses.
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Win.C1FlexGrid

    ''' <summary>What Clear empties: UserData is the text and styles of the data rows.</summary>
    Public Enum ClearFlags
        UserData = 1
    End Enum

    ''' <summary>How the grid sorts; the stand-in sorts by one column at a time.</summary>
    Public Enum AllowSortingEnum
        SingleColumn = 1
    End Enum

    ''' <summary>
    ''' Where the sort glyph goes; the forms give only -1 (named Auto here, as Visual Basic needs a
    ''' member). The stand-in draws the glyph at the right of the sorted column's header.
    ''' </summary>
    Public Enum ShowSortPositionEnum
        Auto = -1
    End Enum

    ''' <summary>
    ''' A named cell style. What it does not set itself (font, fore colour) comes from the style it is
    ''' based on, and else from the grid.
    ''' </summary>
    Public Class CellStyle
        Private ReadOnly _baseStyle As CellStyle
        Private _font As Font
        Private _foreColor As Color = Color.Empty

        Friend Sub New(baseStyle As CellStyle)
            _baseStyle = baseStyle
        End Sub

        Public Property Font As Font
            Get
                If _font Is Nothing AndAlso _baseStyle IsNot Nothing Then Return _baseStyle.Font
                Return _font
            End Get
            Set(value As Font)
                _font = value
            End Set
        End Property

        ''' <summary>Color.Empty: not set, the grid's ForeColor applies.</summary>
        Public Property ForeColor As Color
            Get
                If _foreColor.IsEmpty AndAlso _baseStyle IsNot Nothing Then Return _baseStyle.ForeColor
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
            End Set
        End Property
    End Class

    ''' <summary>The grid's styles by name (case sensitive).</summary>
    Public Class CellStyleCollection
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)

        ''' <summary>Makes a new style under that name (replacing one of the same name).</summary>
        Public Function Add(name As String) As CellStyle
            Return Add(name, Nothing)
        End Function

        ''' <summary>Makes a new style based on the style baseName (none if there is no such style).</summary>
        Public Function Add(name As String, baseName As String) As CellStyle
            Dim style As New CellStyle(Item(baseName))
            _styles(name) = style
            Return style
        End Function

        ''' <summary>The style of that name, or Nothing.</summary>
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim style As CellStyle = Nothing
                If name IsNot Nothing Then _styles.TryGetValue(name, style)
                Return style
            End Get
        End Property

        ''' <summary>
        ''' Reads style definitions written as Name{Key:Value;Key:Value;} one after the other, e.g.
        ''' CustomStyle1{Font:Microsoft Sans Serif, 8.25pt, style=Bold;ForeColor:Red;}
        ''' Keys: Font (family, size in pt, then style=Bold and/or other FontStyle names) and
        ''' ForeColor (a colour name or #RRGGBB). A named style is made or extended.
        ''' </summary>
        Friend Sub Parse(text As String)
            If text Is Nothing Then Return
            For Each definition As Match In Regex.Matches(text, "(\w+)\s*\{([^}]*)\}")
                Dim style As CellStyle = If(Item(definition.Groups(1).Value), Add(definition.Groups(1).Value))
                For Each entry As String In definition.Groups(2).Value.Split(";"c)
                    Dim colon As Integer = entry.IndexOf(":"c)
                    If colon < 0 Then Continue For
                    Dim value As String = entry.Substring(colon + 1).Trim()
                    Select Case entry.Substring(0, colon).Trim()
                        Case "Font"
                            style.Font = ParseFont(value)
                        Case "ForeColor"
                            style.ForeColor = ColorTranslator.FromHtml(value)
                    End Select
                Next
            Next
        End Sub

        ''' <summary>"Microsoft Sans Serif, 8.25pt, style=Bold, Italic" to a Font.</summary>
        Private Shared Function ParseFont(text As String) As Font
            Dim parts() As String = text.Split(","c)
            Dim size As Single = 8.25F
            If parts.Length > 1 Then size = Single.Parse(parts(1).Replace("pt", "").Trim(), CultureInfo.InvariantCulture)
            Dim fontStyle As FontStyle = FontStyle.Regular
            For i As Integer = 2 To parts.Length - 1
                Dim name As String = parts(i).Replace("style=", "").Trim()
                fontStyle = fontStyle Or CType([Enum].Parse(GetType(FontStyle), name, True), FontStyle)
            Next
            Return New Font(parts(0).Trim(), size, fontStyle)
        End Function
    End Class

    ''' <summary>A block of cells of the grid; setting Style gives each of them that style.</summary>
    Public Class CellRange
        Private ReadOnly _grid As Classic.C1FlexGridClassic
        Private ReadOnly _r1, _c1, _r2, _c2 As Integer

        Friend Sub New(grid As Classic.C1FlexGridClassic, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            _grid = grid
            _r1 = Math.Min(r1, r2) : _r2 = Math.Max(r1, r2)
            _c1 = Math.Min(c1, c2) : _c2 = Math.Max(c1, c2)
        End Sub

        ''' <summary>The style of the top left cell; setting it styles every cell of the range.</summary>
        Public Property Style As CellStyle
            Get
                Return _grid.CellStyleAt(_r1, _c1)
            End Get
            Set(value As CellStyle)
                _grid.SetCellStyles(_r1, _c1, _r2, _c2, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A grid column. Caption is the text of its header cell (row 0). A DateTime column holds dates:
    ''' its cells show in Format and sort as dates; a text that is no date stays as it is.
    ''' </summary>
    Public Class Column
        Private ReadOnly _grid As Classic.C1FlexGridClassic
        Private _width As Integer = 85
        Private _visible As Boolean = True
        Private _dataType As Type = GetType(String)
        Private _format As String

        ''' <summary>The direction last given to this column by ColSort or a sort.</summary>
        Friend SortOrder As Classic.SortSettings

        Friend Sub New(grid As Classic.C1FlexGridClassic, index As Integer)
            _grid = grid
            Me.Index = index
        End Sub

        Public ReadOnly Property Index As Integer

        Public Property Name As String

        ''' <summary>The grid does no in-place editing, so every column is read-only there.</summary>
        Public Property AllowEditing As Boolean = True

        Public Property Caption As String
            Get
                Return _grid.TextMatrix(0, Index)
            End Get
            Set(value As String)
                _grid.TextMatrix(0, Index) = value
            End Set
        End Property

        ''' <summary>In pixels; 0 hides the column.</summary>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                _grid.Invalidate()
            End Set
        End Property

        Public Property DataType As Type
            Get
                Return _dataType
            End Get
            Set(value As Type)
                _dataType = value
                _grid.Invalidate()
            End Set
        End Property

        ''' <summary>The Date.ToString format of a DateTime column's cells.</summary>
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = value
                _grid.Invalidate()
            End Set
        End Property
    End Class

End Namespace
