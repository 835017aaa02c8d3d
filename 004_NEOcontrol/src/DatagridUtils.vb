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
    Friend Sub dataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If e.RowIndex < 0 OrElse (e.State And DataGridViewElementStates.Selected) = 0 Then Exit Sub
        e.CellStyle.SelectionBackColor = cBACKCOLOR_DGV_ROW_SELECTED
        e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
        e.Paint(e.ClipBounds, e.PaintParts)
        e.Handled = True
    End Sub

End Module
