''' <summary>
''' Shared look of the program's data grids.
''' </summary>
Module DatagridUtils

    ''' <summary>
    ''' Back colour of selected rows; Main sets it before the main window opens.
    ''' </summary>
    Friend cBACKCOLOR_DGV_ROW_SELECTED As Color = Color.FromArgb(215, 215, 255)

    ''' <summary>
    ''' CellPainting handler: selected cells are painted in cBACKCOLOR_DGV_ROW_SELECTED and keep their
    ''' own text colour.
    ''' </summary>
    Friend Sub hSelectedCellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex < 0 OrElse (e.State And DataGridViewElementStates.Selected) = 0 Then Exit Sub
        e.CellStyle.SelectionBackColor = cBACKCOLOR_DGV_ROW_SELECTED
        e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
        e.Paint(e.ClipBounds, e.PaintParts)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The grid's column widths as "w1;w2;...", kept in a pane's persist string.
    ''' </summary>
    Friend Function fsColumnWidths(dgv As DataGridView) As String
        Return String.Join(";", dgv.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Width.ToString))
    End Function

    ''' <summary>
    ''' Gives the grid back the widths fsColumnWidths kept; columns that fill the grid keep their size.
    ''' </summary>
    Friend Sub pApplyColumnWidths(dgv As DataGridView, widthsString As String)
        Dim widths() As String = widthsString.Split(";"c)
        Dim w As Integer
        For i As Integer = 0 To Math.Min(widths.Length, dgv.ColumnCount) - 1
            If Integer.TryParse(widths(i), w) AndAlso w > 0 AndAlso dgv.Columns(i).AutoSizeMode <> DataGridViewAutoSizeColumnMode.Fill Then
                dgv.Columns(i).Width = w
            End If
        Next
    End Sub

End Module
