' Stands in for ComponentOne's classic flex grid (C1.Win.C1FlexGrid.Classic.C1FlexGridClassic): a
' custom-drawn Windows Forms grid whose row 0 is the header row.
Imports System.ComponentModel

Namespace Win.C1FlexGrid.Classic

    Public Enum SortSettings
        GenericAscending = 1
        GenericDescending = 2
    End Enum

    ''' <summary>SortShow: a click on a column header sorts by that column and shows the sort glyph.</summary>
    Public Enum ExplorerBarSettings
        SortShow = 1
    End Enum

    ''' <summary>ListBox: Ctrl and Shift clicks select several rows. Otherwise one row is selected at a time.</summary>
    Public Enum SelModeSettings
        ListBox = 1
    End Enum

    ''' <summary>
    ''' The grid. Cells hold text (AddItem, TextMatrix); a DateTime column shows and sorts its cells as
    ''' dates. The selection is a set of data rows; Row is the current row. Mouse: a click selects a
    ''' row (Ctrl adds or removes it, Shift selects from the last clicked row, in ListBox mode); a click
    ''' on a header sorts (ExplorerBar SortShow). Keys: Up and Down move the current row (Shift
    ''' extends the selection). DoubleClick and KeyDown are the control's own events.
    ''' </summary>
    Public Class C1FlexGridClassic
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>One row: its cells' text and styles, and whether it is selected.</summary>
        Private Class GridRow
            Public Cells() As String
            Public Styles() As CellStyle
            Public Selected As Boolean

            Public Sub New(cols As Integer)
                ReDim Cells(cols - 1)
                ReDim Styles(cols - 1)
            End Sub

            Public Sub Resize(cols As Integer)
                ReDim Preserve Cells(cols - 1)
                ReDim Preserve Styles(cols - 1)
            End Sub
        End Class

        Private ReadOnly _rows As New List(Of GridRow) From {New GridRow(0)}
        Private ReadOnly _columns As New List(Of Column)
        Private _row As Integer
        Private _col As Integer
        Private _anchor As Integer = -1 ' the row a Shift selection starts from
        Private _topRow As Integer = 1 ' the first data row shown
        Private ReadOnly _vScroll As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private _sortColumn As Column
        Private _glyphCol As Integer = -1
        Private _glyphOrder As SortSettings
        Private _styleInfo As String
        Private _extendLastCol As Boolean
        Private _scrollBars As ScrollBars = System.Windows.Forms.ScrollBars.Both

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            AddHandler _vScroll.ValueChanged, Sub()
                                                  _topRow = _vScroll.Value
                                                  Invalidate()
                                              End Sub
            Controls.Add(_vScroll)
        End Sub

#Region "Settings from the designer and the forms"
        ''' <summary>The designer's column layout text, kept as given; the columns are set up in code.</summary>
        Public Property ColumnInfo As String
        ''' <summary>The grid has no fixed columns; the designer gives 0.</summary>
        Public Property FixedCols As Integer
        ''' <summary>The outline (tree) settings; the grid shows no outline (OutlineCol -1).</summary>
        Public Property OutlineCol As Integer = -1
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property TreeColor As Color
        ''' <summary>The colour of the header cells' borders.</summary>
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        ''' <summary>The stand-in sorts by one column at a time whatever this says.</summary>
        Public Property AllowSorting As AllowSortingEnum
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property ExplorerBar As ExplorerBarSettings
        Public Property SelectionMode As SelModeSettings

        ''' <summary>The last visible column reaches the right edge.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(value As Boolean)
                _extendLastCol = value
                Invalidate()
            End Set
        End Property

        ''' <summary>With Vertical (or Both) a scroll bar shows when the rows do not fit.</summary>
        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value
                Changed()
            End Set
        End Property
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

#Region "Rows, columns and cells"
        ''' <summary>The number of rows, the header row 0 included.</summary>
        Public Property Rows As Integer
            Get
                Return _rows.Count
            End Get
            Set(value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(Rows))
                While _rows.Count > value
                    _rows.RemoveAt(_rows.Count - 1)
                End While
                While _rows.Count < value
                    _rows.Add(New GridRow(Cols))
                End While
                If _row >= value Then _row = value - 1
                _anchor = -1
                Changed()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return _columns.Count
            End Get
            Set(value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(Cols))
                While _columns.Count > value
                    _columns.RemoveAt(_columns.Count - 1)
                End While
                While _columns.Count < value
                    _columns.Add(New Column(Me, _columns.Count))
                End While
                For Each r As GridRow In _rows
                    r.Resize(value)
                Next
                If _col >= value Then _col = value - 1
                If _sortColumn IsNot Nothing AndAlso _sortColumn.Index >= value Then _sortColumn = Nothing
                Changed()
            End Set
        End Property

        ''' <summary>The current row. Setting it to a data row selects that row alone and shows it.</summary>
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= Rows Then Throw New ArgumentOutOfRangeException(NameOf(Row))
                _row = value
                For Each r As GridRow In _rows
                    r.Selected = False
                Next
                If value > 0 Then
                    _rows(value).Selected = True
                    _anchor = value
                    EnsureVisible(value)
                End If
                Invalidate()
            End Set
        End Property

        ''' <summary>The current column.</summary>
        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= Cols Then Throw New ArgumentOutOfRangeException(NameOf(Col))
                _col = value
            End Set
        End Property

        Public ReadOnly Property ColumnCollection(index As Integer) As Column
            Get
                Return _columns(index)
            End Get
        End Property

        ''' <summary>
        ''' A cell's text as the grid shows it (a date in its column's Format). Row 0 holds the
        ''' column captions.
        ''' </summary>
        Public Property TextMatrix(row As Integer, col As Integer) As String
            Get
                CheckCell(row, col)
                Return DisplayText(row, col)
            End Get
            Set(value As String)
                CheckCell(row, col)
                _rows(row).Cells(col) = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Appends a row; the tab-separated fields fill its cells from column 0.</summary>
        Public Sub AddItem(item As String)
            Dim newRow As New GridRow(Cols)
            Dim fields() As String = If(item, "").Split(ControlChars.Tab)
            For c As Integer = 0 To Math.Min(fields.Length, Cols) - 1
                newRow.Cells(c) = fields(c)
            Next
            _rows.Add(newRow)
            Changed()
        End Sub

        ''' <summary>Removes a data row; the rows below move up.</summary>
        Public Sub RemoveItem(row As Integer)
            If row < 1 OrElse row >= Rows Then Throw New ArgumentOutOfRangeException(NameOf(row))
            _rows.RemoveAt(row)
            If _row > row OrElse _row >= Rows Then _row -= 1
            _anchor = -1
            Changed()
        End Sub

        ''' <summary>Empties the data rows' cells (text and styles); the header row stays.</summary>
        Public Sub Clear(what As ClearFlags)
            For r As Integer = 1 To _rows.Count - 1
                Array.Clear(_rows(r).Cells, 0, _rows(r).Cells.Length)
                Array.Clear(_rows(r).Styles, 0, _rows(r).Styles.Length)
            Next
            Invalidate()
        End Sub

        ''' <summary>The number of selected data rows.</summary>
        Public ReadOnly Property SelectedRows As Integer
            Get
                Return SelectedRowList().Count
            End Get
        End Property

        ''' <summary>The grid row number of the index-th (from 0) selected data row, top to bottom.</summary>
        Public ReadOnly Property SelectedRow(index As Integer) As Integer
            Get
                Return SelectedRowList()(index)
            End Get
        End Property

        Private Function SelectedRowList() As List(Of Integer)
            Dim list As New List(Of Integer)
            For r As Integer = 1 To _rows.Count - 1
                If _rows(r).Selected Then list.Add(r)
            Next
            Return list
        End Function

        Private Sub CheckCell(row As Integer, col As Integer)
            If row < 0 OrElse row >= Rows Then Throw New ArgumentOutOfRangeException(NameOf(row))
            If col < 0 OrElse col >= Cols Then Throw New ArgumentOutOfRangeException(NameOf(col))
        End Sub

        Private Function IsDateColumn(col As Integer) As Boolean
            Return _columns(col).DataType Is GetType(Date)
        End Function

        Friend Function DisplayText(row As Integer, col As Integer) As String
            Dim text As String = If(_rows(row).Cells(col), "")
            Dim value As Date
            If row > 0 AndAlso IsDateColumn(col) AndAlso Date.TryParse(text, value) Then
                Dim format As String = _columns(col).Format
                Return If(String.IsNullOrEmpty(format), CStr(value), value.ToString(format))
            End If
            Return text
        End Function
#End Region

#Region "Styles"
        Public ReadOnly Property Styles As New CellStyleCollection

        ''' <summary>
        ''' Style definitions (as in the form's .resx), read into Styles; the text format is described
        ''' at CellStyleCollection.Parse.
        ''' </summary>
        Public Property StyleInfo As String
            Get
                Return _styleInfo
            End Get
            Set(value As String)
                _styleInfo = value
                Styles.Parse(value)
                Invalidate()
            End Set
        End Property

        Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
            CheckCell(r1, c1)
            CheckCell(r2, c2)
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        Friend Function CellStyleAt(row As Integer, col As Integer) As CellStyle
            Return _rows(row).Styles(col)
        End Function

        Friend Sub SetCellStyles(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, style As CellStyle)
            For r As Integer = r1 To r2
                For c As Integer = c1 To c2
                    _rows(r).Styles(c) = style
                Next
            Next
            Invalidate()
        End Sub
#End Region

#Region "Sorting"
        ''' <summary>The column last sorted by, or Nothing.</summary>
        Public ReadOnly Property SortColumn As Column
            Get
                Return _sortColumn
            End Get
        End Property

        Public Property ColSort(col As Integer) As SortSettings
            Get
                Return _columns(col).SortOrder
            End Get
            Set(value As SortSettings)
                _columns(col).SortOrder = value
            End Set
        End Property

        ''' <summary>
        ''' Sorts the data rows by the column col (a DateTime column by date, texts that are no date
        ''' after the dates; others by text, ignoring case). Equal rows keep their order; the selection
        ''' and the current row move with their rows. col becomes SortColumn with ColSort order, and
        ''' its header shows the glyph.
        ''' </summary>
        Public Sub Sort(order As SortSettings, col As Integer)
            If col < 0 OrElse col >= Cols Then Throw New ArgumentOutOfRangeException(NameOf(col))
            Dim current As GridRow = If(_row > 0, _rows(_row), Nothing)
            Dim byColumn As IComparer(Of GridRow) = Comparer(Of GridRow).Create(Function(a, b) CompareCells(a, b, col))
            Dim data As List(Of GridRow) = _rows.GetRange(1, _rows.Count - 1)
            Dim sorted As List(Of GridRow)
            If order = SortSettings.GenericDescending Then
                sorted = data.OrderByDescending(Function(r) r, byColumn).ToList()
            Else
                sorted = data.OrderBy(Function(r) r, byColumn).ToList()
            End If
            _rows.RemoveRange(1, data.Count)
            _rows.AddRange(sorted)
            If current IsNot Nothing Then _row = _rows.IndexOf(current)
            _anchor = _row
            _sortColumn = _columns(col)
            ColSort(col) = order
            ShowSortAt(order, col)
        End Sub

        Private Function CompareCells(a As GridRow, b As GridRow, col As Integer) As Integer
            Dim x As String = If(a.Cells(col), "")
            Dim y As String = If(b.Cells(col), "")
            If IsDateColumn(col) Then
                Dim dateX, dateY As Date
                Dim isDateX As Boolean = Date.TryParse(x, dateX)
                Dim isDateY As Boolean = Date.TryParse(y, dateY)
                If isDateX AndAlso isDateY Then Return Date.Compare(dateX, dateY)
                If isDateX <> isDateY Then Return If(isDateX, -1, 1)
            End If
            Return String.Compare(x, y, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>Shows the sort glyph (up: ascending, down: descending) on the header of col.</summary>
        Public Sub ShowSortAt(order As SortSettings, col As Integer)
            _glyphCol = col
            _glyphOrder = order
            Invalidate()
        End Sub
#End Region

#Region "Mouse and keys"
        ''' <summary>
        ''' What a left click on a cell does. On the header (row 0) with ExplorerBar SortShow: sorts by
        ''' that column, ascending, or descending when it is already sorted ascending. On a data row:
        ''' makes it the current row and selects it alone; in ListBox mode Ctrl adds or removes it and
        ''' Shift selects the rows from the last clicked one to it.
        ''' </summary>
        Protected Sub ClickCell(row As Integer, col As Integer, modifiers As Keys)
            If row = 0 Then
                If ExplorerBar = ExplorerBarSettings.SortShow AndAlso col >= 0 Then
                    Dim order As SortSettings = SortSettings.GenericAscending
                    If _sortColumn Is _columns(col) AndAlso ColSort(col) = SortSettings.GenericAscending Then order = SortSettings.GenericDescending
                    Sort(order, col)
                End If
                Return
            End If
            If col >= 0 Then _col = col
            Dim listBox As Boolean = SelectionMode = SelModeSettings.ListBox
            If listBox AndAlso (modifiers And Keys.Shift) = Keys.Shift AndAlso _anchor > 0 Then
                For r As Integer = 1 To _rows.Count - 1
                    _rows(r).Selected = r >= Math.Min(_anchor, row) AndAlso r <= Math.Max(_anchor, row)
                Next
                _row = row
            ElseIf listBox AndAlso (modifiers And Keys.Control) = Keys.Control Then
                _rows(row).Selected = Not _rows(row).Selected
                _row = row
                _anchor = row
            Else
                Me.Row = row
            End If
            EnsureVisible(row)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            ' The second press of a double click leaves the selection as the first one made it.
            If e.Button <> MouseButtons.Left OrElse e.Clicks > 1 Then Return
            Dim row As Integer = RowAt(e.Y)
            If row >= 0 Then ClickCell(row, ColAt(e.X), ModifierKeys)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If _vScroll.Visible Then
                _topRow -= Math.Sign(e.Delta) * 3
                UpdateScrollBar()
                Invalidate()
            End If
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Dim key As Keys = keyData And Keys.KeyCode
            If key = Keys.Up OrElse key = Keys.Down Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>Raises KeyDown; then, unless a handler took the key, Up and Down move the current row.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim target As Integer
            If e.KeyCode = Keys.Down Then
                target = _row + 1
            ElseIf e.KeyCode = Keys.Up Then
                target = _row - 1
            Else
                Return
            End If
            If target >= 1 AndAlso target < Rows Then ClickCell(target, _col, e.Modifiers And Keys.Shift)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
#End Region

#Region "Drawing"
        ''' <summary>A visible column's place: left edge and width in pixels.</summary>
        Friend Class ColumnSpan
            Public Column As Column
            Public Left As Integer
            Public Width As Integer
        End Class

        ''' <summary>The visible columns side by side; with ExtendLastCol the last one reaches width.</summary>
        Friend Function ColumnSpans(width As Integer) As List(Of ColumnSpan)
            Dim spans As New List(Of ColumnSpan)
            Dim x As Integer = 0
            For Each c As Column In _columns
                If c.Visible AndAlso c.Width > 0 Then
                    spans.Add(New ColumnSpan With {.Column = c, .Left = x, .Width = c.Width})
                    x += c.Width
                End If
            Next
            If ExtendLastCol AndAlso spans.Count > 0 Then
                Dim last As ColumnSpan = spans(spans.Count - 1)
                last.Width = Math.Max(last.Width, width - last.Left)
            End If
            Return spans
        End Function

        Friend ReadOnly Property RowHeight As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Private ReadOnly Property VisibleDataRows As Integer
            Get
                Return Math.Max(1, (ClientSize.Height - RowHeight) \ RowHeight)
            End Get
        End Property

        Private Function RowAt(y As Integer) As Integer
            If y < RowHeight Then Return If(Rows > 0, 0, -1)
            Dim r As Integer = _topRow + (y - RowHeight) \ RowHeight
            Return If(r < Rows, r, -1)
        End Function

        Private Function ColAt(x As Integer) As Integer
            For Each s As ColumnSpan In ColumnSpans(DataWidth)
                If x >= s.Left AndAlso x < s.Left + s.Width Then Return s.Column.Index
            Next
            Return -1
        End Function

        Private ReadOnly Property DataWidth As Integer
            Get
                Return ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            End Get
        End Property

        Private Sub EnsureVisible(row As Integer)
            If row < _topRow Then
                _topRow = row
            ElseIf row >= _topRow + VisibleDataRows Then
                _topRow = row - VisibleDataRows + 1
            End If
            UpdateScrollBar()
        End Sub

        ''' <summary>After rows or sizes change: the scroll bar and the picture.</summary>
        Private Sub Changed()
            UpdateScrollBar()
            Invalidate()
        End Sub

        Private Sub UpdateScrollBar()
            Dim dataRows As Integer = Rows - 1
            Dim show As Boolean = (_scrollBars And System.Windows.Forms.ScrollBars.Vertical) <> 0 AndAlso dataRows > VisibleDataRows
            If show Then
                Dim top As Integer = Math.Max(1, Math.Min(_topRow, dataRows - VisibleDataRows + 1))
                _vScroll.Minimum = 1
                _vScroll.Maximum = dataRows
                _vScroll.LargeChange = VisibleDataRows
                _vScroll.Value = top
                _topRow = top
            Else
                _topRow = 1
            End If
            _vScroll.Visible = show
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBar()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Changed()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Rows = 0 Then Return
            Dim g As Graphics = e.Graphics
            Dim spans As List(Of ColumnSpan) = ColumnSpans(DataWidth)
            Dim h As Integer = RowHeight
            Using headerPen As New Pen(GridColorFixed)
                For Each s As ColumnSpan In spans
                    Dim cell As New Rectangle(s.Left, 0, s.Width, h)
                    g.FillRectangle(SystemBrushes.Control, cell)
                    g.DrawRectangle(headerPen, cell.X, cell.Y, cell.Width - 1, cell.Height - 1)
                    DrawCellText(g, DisplayText(0, s.Column.Index), Font, ForeColor, cell)
                    If s.Column.Index = _glyphCol Then DrawSortGlyph(g, cell, _glyphOrder)
                Next
            End Using
            Dim y As Integer = h
            For r As Integer = _topRow To Rows - 1
                If y >= ClientSize.Height Then Exit For
                For Each s As ColumnSpan In spans
                    Dim cell As New Rectangle(s.Left, y, s.Width, h)
                    Dim style As CellStyle = _rows(r).Styles(s.Column.Index)
                    Dim color As Color = If(style Is Nothing OrElse style.ForeColor.IsEmpty, ForeColor, style.ForeColor)
                    If _rows(r).Selected Then
                        g.FillRectangle(SystemBrushes.Highlight, cell)
                        color = SystemColors.HighlightText
                    End If
                    g.DrawRectangle(Pens.Gainsboro, cell.X, cell.Y, cell.Width - 1, cell.Height - 1)
                    DrawCellText(g, DisplayText(r, s.Column.Index), If(style?.Font, Font), color, cell)
                Next
                If r = _row AndAlso Focused AndAlso spans.Count > 0 Then
                    Dim last As ColumnSpan = spans(spans.Count - 1)
                    ControlPaint.DrawFocusRectangle(g, New Rectangle(0, y, last.Left + last.Width, h))
                End If
                y += h
            Next
        End Sub

        Friend Shared Sub DrawCellText(g As Graphics, text As String, font As Font, color As Color, cell As Rectangle)
            Using format As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                Using brush As New SolidBrush(color)
                    g.DrawString(text, font, brush, New RectangleF(cell.X + 3, cell.Y, cell.Width - 6, cell.Height), format)
                End Using
            End Using
        End Sub

        Private Shared Sub DrawSortGlyph(g As Graphics, cell As Rectangle, order As SortSettings)
            Dim x As Integer = cell.Right - 12
            Dim y As Integer = cell.Top + cell.Height \ 2
            Dim points() As Point
            If order = SortSettings.GenericDescending Then
                points = {New Point(x - 4, y - 2), New Point(x + 4, y - 2), New Point(x, y + 3)}
            Else
                points = {New Point(x - 4, y + 2), New Point(x + 4, y + 2), New Point(x, y - 3)}
            End If
            g.FillPolygon(SystemBrushes.ControlDarkDark, points)
        End Sub
#End Region
    End Class

End Namespace
