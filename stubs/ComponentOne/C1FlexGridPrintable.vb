' Stands in for ComponentOne's C1FlexGridPrintable (C1.Win.C1FlexGrid): Mono finds no printer here,
' so PrintPreview lays the grid out on pages itself and shows them in a window.
Namespace Win.C1FlexGrid

    Public Class C1FlexGridPrintable
        Private Const PageWidth As Integer = 816 ' Letter at 96 dots per inch
        Private Const PageHeight As Integer = 1056
        Private Const Margin As Integer = 48

        Private ReadOnly _grid As Classic.C1FlexGridClassic

        Public Sub New(grid As Classic.C1FlexGridClassic)
            _grid = grid
        End Sub

        ''' <summary>
        ''' Shows the "Print Preview" window (modal, owned by the grid's form): white pages with the
        ''' header of the grid's visible columns and its rows, the header repeated on each page.
        ''' </summary>
        Public Sub PrintPreview()
            Dim pages As List(Of Bitmap) = DrawPages()
            Using preview As New Form With {.Text = "Print Preview", .Size = New Size(PageWidth + 80, 760),
                                            .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False}
                Dim view As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
                For i As Integer = 0 To pages.Count - 1
                    view.Controls.Add(New PictureBox With {.Image = pages(i), .SizeMode = PictureBoxSizeMode.AutoSize,
                                                           .Location = New Point(20, 20 + i * (PageHeight + 20))})
                Next
                Dim tools As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
                ' The tool strip offers only Close, so these pages cannot be printed from this
                ' window, unlike the library's print preview, which can send the grid to a
                ' printer.
                tools.Items.Add("&Close", Nothing, Sub() preview.Close())
                preview.Controls.Add(view)
                preview.Controls.Add(tools)
                preview.ShowDialog(_grid.FindForm())
            End Using
            For Each page As Bitmap In pages
                page.Dispose()
            Next
        End Sub

        Private Function DrawPages() As List(Of Bitmap)
            Dim printWidth As Integer = PageWidth - 2 * Margin
            Dim spans As List(Of Classic.C1FlexGridClassic.ColumnSpan) = _grid.ColumnSpans(printWidth)
            Dim total As Integer = 0
            If spans.Count > 0 Then total = spans(spans.Count - 1).Left + spans(spans.Count - 1).Width
            Dim scale As Double = If(total > printWidth, printWidth / total, 1.0) ' too wide: narrower columns
            Dim h As Integer = _grid.RowHeight
            Dim rowsPerPage As Integer = (PageHeight - 2 * Margin - 2 * h) \ h
            Dim pageCount As Integer = Math.Max(1, CInt(Math.Ceiling((_grid.Rows - 1) / rowsPerPage)))
            Dim pages As New List(Of Bitmap)
            For p As Integer = 0 To pageCount - 1
                Dim page As New Bitmap(PageWidth, PageHeight)
                Using g As Graphics = Graphics.FromImage(page)
                    g.Clear(Color.White)
                    Dim y As Integer = Margin
                    If _grid.Rows > 0 Then
                        DrawRow(g, 0, spans, scale, y, h)
                        y += h
                    End If
                    For r As Integer = 1 + p * rowsPerPage To Math.Min(_grid.Rows - 1, (p + 1) * rowsPerPage)
                        DrawRow(g, r, spans, scale, y, h)
                        y += h
                    Next
                    Classic.C1FlexGridClassic.DrawCellText(g, String.Format("Page {0} of {1}", p + 1, pageCount), _grid.Font, Color.Black,
                                                           New Rectangle(PageWidth \ 2 - 50, PageHeight - Margin, 100, h))
                End Using
                pages.Add(page)
            Next
            Return pages
        End Function

        ''' <summary>One row of cells: the header on grey, data rows in their styles' fonts and colours.</summary>
        Private Sub DrawRow(g As Graphics, row As Integer, spans As List(Of Classic.C1FlexGridClassic.ColumnSpan), scale As Double, y As Integer, h As Integer)
            For Each s As Classic.C1FlexGridClassic.ColumnSpan In spans
                Dim cell As New Rectangle(Margin + CInt(s.Left * scale), y, CInt(s.Width * scale), h)
                Dim style As CellStyle = If(row > 0, _grid.CellStyleAt(row, s.Column.Index), Nothing)
                Dim color As Color = If(style Is Nothing OrElse style.ForeColor.IsEmpty, Color.Black, style.ForeColor)
                If row = 0 Then g.FillRectangle(Brushes.Gainsboro, cell)
                g.DrawRectangle(Pens.DarkGray, cell)
                Classic.C1FlexGridClassic.DrawCellText(g, _grid.DisplayText(row, s.Column.Index), If(style?.Font, _grid.Font), color, cell)
            Next
        End Sub
    End Class

End Namespace
