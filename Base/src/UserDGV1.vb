Imports System.Drawing.Drawing2D

Partial Public Class UserDGV1

  ''' <summary>
  ''' Each event below is re-raised with the inner grid as sender and the grid's own argument
  ''' object, so a subscriber that sets ToolTipText, SortResult, Handled or Effect changes what the
  ''' grid does.
  ''' </summary>
  Public Event DataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
  Public Event DataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
  Public Event DataGridView_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
  Public Event DataGridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
  Public Event DataGridView_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
  Public Event DataGridView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
  Public Event DataGridView_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs)
  Public Event DataGridView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
  Public Event DataGridView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
  Public Event DataGridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
  Public Event RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
  Public Event DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
  Public Event DataGridView_SortCompare(ByVal sender As Object, ByVal e As DataGridViewSortCompareEventArgs)
  Public Event DataGridView_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs)
  Public Event DataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    ToolTip1.SetToolTip(btnClearList, "Clears selected items from the list or clears them all if no item is selected.")
    ' Tab moves focus out of the grid to the next control instead of moving between cells.
    DataGridView1.StandardTab = True
    AddHandler DataGridView1.MouseDown, AddressOf dataGridView1_MouseDown
  End Sub

#Region "DataGrid Events"

  Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
    RaiseEvent DataGridView_CellClick(sender, e)
  End Sub

  Private Sub DataGridView1_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
    RaiseEvent DataGridView_CellMouseEnter(sender, e)
  End Sub

  Public Sub DataGridView1_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    RaiseEvent DataGridView_CellContentClick(sender, e)
  End Sub

  Public Sub DataGridView1_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentDoubleClick
    RaiseEvent DataGridView_CellContentDoubleClick(sender, e)
  End Sub

  Public Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
    RaiseEvent DataGridView_CellDoubleClick(sender, e)
  End Sub

  Private Sub DataGridView1_CellToolTipTextNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridView1.CellToolTipTextNeeded
    RaiseEvent DataGridView_CellToolTipTextNeeded(sender, e)
  End Sub

  Private Sub DataGridView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseUp
    RaiseEvent DataGridView_MouseUp(sender, e)
  End Sub

  Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
    RaiseEvent DataGridView_DoubleClick(sender, e)
  End Sub

  Private Sub DataGridView1_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles DataGridView1.RowsAdded
    ' Rows.Count includes the new-row placeholder while users may add rows, so the total is then
    ' one higher than the number of items.
    Label1.Text = "Total: " & clsDataSetUtility.GetRowCount(DataGridView1).ToString & ", Selected: " & clsDataSetUtility.GetSelectedRowsCount(DataGridView1).ToString
    RaiseEvent DataGridView_RowsAdded(sender, e)
  End Sub

  Private Sub DataGridView1_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.RowHeaderMouseDoubleClick
    RaiseEvent RowHeaderMouseDoubleClick(sender, e)
  End Sub

  Private Sub DataGridView1_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
    Label1.Text = "Total: " & clsDataSetUtility.GetRowCount(DataGridView1).ToString & ", Selected: " & DataGridView1.SelectedRows.Count.ToString
    RaiseEvent DataGridView_RowsRemoved(sender, e)
  End Sub


  Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
    Label1.Text = "Total: " & clsDataSetUtility.GetRowCount(DataGridView1).ToString & ", Selected: " & clsDataSetUtility.GetSelectedRowsCount(DataGridView1).ToString
    RaiseEvent DataGridView_SelectionChanged(sender, e)
  End Sub

  Private Sub DataGridView1_SortCompare(ByVal sender As Object, ByVal e As DataGridViewSortCompareEventArgs) Handles DataGridView1.SortCompare
    RaiseEvent DataGridView_SortCompare(sender, e)
  End Sub

  Private Sub btnClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearList.Click

    ' Delete selected rows or all rows if nothing is selected
    If DataGridView1.SelectedRows.Count > 0 Then

      For Each row As DataGridViewRow In DataGridView1.SelectedRows
        ' The new-row placeholder cannot be removed, because Remove throws
        ' InvalidOperationException on it. SelectedRows returns a fresh collection, so removing
        ' rows inside the loop does not disturb the enumeration.
        If (Not row.IsNewRow) Then
          DataGridView1.Rows.Remove(row)
        End If
      Next

    Else

      Dim rowIdx As Integer
      ' Counting down keeps the indices of the rows not yet visited unchanged as rows are removed.
      ' The new-row placeholder stays, as above.
      For rowIdx = clsDataSetUtility.GetRowCount(DataGridView1) - 1 To 0 Step -1
        If (Not DataGridView1.Rows(rowIdx).IsNewRow) Then
          DataGridView1.Rows.RemoveAt(DataGridView1.Rows(rowIdx).Index)
        End If
      Next

    End If

    DataGridView1.ClearSelection()

  End Sub

#End Region

#Region " Variables used for dragging purposes "

  Private dragBoxSrc As Rectangle  'The rectangle targeted for starting a drag
  Private rowIndexSrc As Integer  'The index of row to be / or is being dragged
  Private rowIndexTar As Integer  'The index to move the dragged row to
  Private oldRowIndex As Integer = 0  'Last known current row index

#End Region

#Region " Drag drop column crap "

  ''' <summary>
  ''' Only body cells and row headers count as drag or drop positions. Column headers, scroll bars
  ''' and empty space do not.
  ''' </summary>
  Private Function IsCellOrRowHeader(ByVal x As Integer, ByVal y As Integer) As Boolean
    Select Case DataGridView1.HitTest(x, y).Type
      Case DataGridViewHitTestType.Cell, DataGridViewHitTestType.RowHeader
        Return True
    End Select
    Return False
  End Function

  ''' <summary>
  ''' Records the row under the pointer as the drag source, with a box of the system's drag size
  ''' around the point; off the rows no drag is pending.
  ''' </summary>
  Private Sub dataGridView1_MouseDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs)

    rowIndexSrc = DataGridView1.HitTest(e.X, e.Y).RowIndex
    If rowIndexSrc <> -1 Then
      Dim dragSize As Size = SystemInformation.DragSize
      dragBoxSrc = New Rectangle(New Point(e.X - (dragSize.Width \ 2), e.Y - (dragSize.Height \ 2)), dragSize)
    Else
      dragBoxSrc = Rectangle.Empty
    End If

  End Sub

  Private Sub dataGridView1_MouseMove(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles DataGridView1.MouseMove

    If (e.Button And MouseButtons.Left) = MouseButtons.Left Then

      ' Pressing outside the rows while a source row is set starts a drag that allows no effect,
      ' so no target can accept it.
      If (Not IsCellOrRowHeader(e.X, e.Y)) AndAlso rowIndexSrc >= 0 Then

        Dim effect = DataGridView1.DoDragDrop( _
                          DataGridView1.Rows(rowIndexSrc), _
                          DragDropEffects.None)

      Else

        ' An empty dragBoxSrc means no drag is pending. A move drag starts only once the pointer
        ' leaves that box, so small movements during a click do not start one. DoDragDrop blocks
        ' until the drop ends.
        If dragBoxSrc <> Rectangle.Empty AndAlso Not dragBoxSrc.Contains(e.X, e.Y) Then
          Dim effect = DataGridView1.DoDragDrop( _
                            DataGridView1.Rows(rowIndexSrc), _
                            DragDropEffects.Move)
        End If

      End If

    End If

  End Sub

  ''' <summary>
  ''' Writes the source value into the target cell and hands back the target's old value in tmp0.
  ''' The source cell is left as it is; ShiftRows fills it at the end of its walk.
  ''' </summary>
  Private Sub SwapCell(ByVal c As Integer, ByVal srcRow As Integer, ByVal tarRow As Integer, ByRef tmp0 As Object, ByRef tmp1 As Object)
    Dim cellSrc As DataGridViewCell
    Dim cellTar As DataGridViewCell

    cellSrc = DataGridView1.Rows(srcRow).Cells(c)
    cellTar = DataGridView1.Rows(tarRow).Cells(c)
    tmp0 = cellTar.Value
    tmp1 = cellSrc.Value
    cellTar.Value = tmp1
  End Sub

  ''' <summary>
  ''' Moves the row one column at a time. Every row must have as many cells as srcRow.
  ''' </summary>
  Private Sub MoveRow(ByVal srcRow As Integer, ByVal tarRow As Integer)
    Dim colsCount As Integer
    colsCount = DataGridView1.Rows(srcRow).Cells.Count
    Dim c As Integer
    For c = 0 To colsCount - 1
      ShiftRows(srcRow, tarRow, c)
    Next
  End Sub

  ''' <summary>
  ''' Pushes each displaced value one row toward srcRow. Example: srcRow 1 and tarRow 3 give inc -1,
  ''' so row 3 takes row 1's value, row 2 takes row 3's old value and row 1 takes row 2's old value;
  ''' rows 2 and 3 each move up by one.
  ''' </summary>
  Private Sub ShiftRows(ByVal srcRow As Integer, ByVal tarRow As Integer, ByVal c As Integer)
    Dim tmp0 As Object = Nothing
    Dim tmp1 As Object = Nothing

    SwapCell(c, srcRow, tarRow, tmp0, tmp1)
    Dim inc As Integer
    inc = If(tarRow < srcRow, 1, -1)
    Dim r As Integer
    r = tarRow + inc
    Do Until r = srcRow + inc
      tmp1 = DataGridView1.Rows(r).Cells(c).Value
      DataGridView1.Rows(r).Cells(c).Value = tmp0
      tmp0 = tmp1
      r = r + inc
    Loop
    ' Selects the row at its new place and makes it current, so the highlight follows the move.
    DataGridView1.Rows(tarRow).Selected = True
    DataGridView1.CurrentCell = DataGridView1.Rows(tarRow).Cells(0)
  End Sub

  Private Sub dataGridView1_DragOver(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles DataGridView1.DragOver

    ' Only a drag that allows exactly Move, which is the row drag started in MouseMove, is steered
    ' here. Other drags fall through with their effect unchanged.
    If e.AllowedEffect = (DragDropEffects.Move) Then

      Dim hitType As DataGridViewHitTestType = DataGridView1.HitTest( _
        DataGridView1.PointToClient(New Point(e.X, e.Y)).X, _
        DataGridView1.PointToClient(New Point(e.X, e.Y)).Y).Type

      ' e.X and e.Y are screen coordinates, so they are converted to grid client coordinates
      ' before the hit test.
      If IsCellOrRowHeader( _
          DataGridView1.PointToClient(New Point(e.X, e.Y)).X, _
          DataGridView1.PointToClient(New Point(e.X, e.Y)).Y) Then

        e.Effect = DragDropEffects.Move

      Else
        e.Effect = DragDropEffects.None
      End If

    ElseIf e.AllowedEffect = (DragDropEffects.Move Or DragDropEffects.Copy Or DragDropEffects.Link) Then
    End If

  End Sub

  Private Sub lstDragDrop_DragEnter(ByVal sender As System.Object, _
                                    ByVal e As System.Windows.Forms.DragEventArgs) _
                                    Handles DataGridView1.DragEnter

    ' Make sure data is a file drop.
    If e.Data.GetDataPresent(DataFormats.FileDrop) Then

      ' Data is a file drop.  change allowed effect to be All.
      e.Effect = DragDropEffects.All

    End If

    ' Raised after Effect is set, so subscribers see it and may override it.
    RaiseEvent DataGridView_DragEnter(sender, e)
  End Sub

  Private Sub dgvDragDrop_DragDrop(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DragEventArgs) _
    Handles DataGridView1.DragDrop
    Dim iFile As Integer
    If e.Data.GetDataPresent(DataFormats.FileDrop) Then

      ' Extract url array from cargo.
      Dim urlArray() As String = _
        CType(e.Data.GetData(DataFormats.FileDrop), String())

      ' Add number of files that were dragged over dialog box.
      For iFile = 0 To urlArray.Length - 1
        ' Each path becomes one new row with the path in the first column, so the grid needs at
        ' least one column.
        DataGridView1.Rows.Add(urlArray(iFile))
      Next

      DataGridView1.ClearSelection()

    End If

    ' RowIndex is -1 when the drop point is not over a row.
    rowIndexTar = DataGridView1.HitTest( _
        DataGridView1.PointToClient(New Point(e.X, e.Y)).X, _
        DataGridView1.PointToClient(New Point(e.X, e.Y)).Y).RowIndex

    If e.Effect = DragDropEffects.Move Then
      Dim rowToMove As DataGridViewRow = TryCast(e.Data.GetData( _
          GetType(DataGridViewRow)), DataGridViewRow)
      ' An edit still open in the source cell would write its old value back over the move.
      DataGridView1.EndEdit()
      MoveRow(rowIndexSrc, rowIndexTar)
    End If

    RaiseEvent DataGridView_DragDrop(sender, e)
  End Sub

  ''' <summary>
  ''' The gradient spans all visible columns, so a single width change alters every selected row and
  ''' the whole grid is repainted.
  ''' </summary>
  Public Sub dataGridView1_ColumnWidthChanged(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
    Handles DataGridView1.ColumnWidthChanged

    ' Redraw the entire DataGridView when there is a column width change 
    ' to correctly invalidate and redraw the row paint of the entire column
    DataGridView1.Invalidate()
  End Sub

  Public Sub dataGridView1_CurrentCellChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles DataGridView1.CurrentCellChanged

    ' Redraw the top old row only if it was not the new row
    If oldRowIndex <> -1 AndAlso oldRowIndex < DataGridView1.Rows.Count Then
      ' CurrentCellAddress.Y is -1 when there is no current cell, and a row removed since leaves
      ' an index past the rows, hence the check. Repainting the
      ' old row erases the focus rectangle that RowPostPaint drew across it.
      DataGridView1.InvalidateRow(oldRowIndex)
    End If

    ' Get the new row index
    oldRowIndex = DataGridView1.CurrentCellAddress.Y
  End Sub

  ''' <summary>
  ''' The grid's own focus rectangle is removed because RowPostPaint draws one across the whole
  ''' current row. Selected rows get a horizontal gradient from SelectionBackColor to the row's
  ''' ForeColor.
  ''' </summary>
  Public Sub dataGridView1_RowPrePaint(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) _
    Handles DataGridView1.RowPrePaint

    ' Remove the focus rectangle
    e.PaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus

    ' Paint the background of the selected row
    If (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then

      ' Define the bounds of the gradient brush by which the row should be painted.
      ' Note, the visible columns width is used in the width and the horizontal scrolling offset is considered.
      Dim r As New Rectangle(DataGridView1.RowHeadersWidth, e.RowBounds.Top, _
        DataGridView1.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) - DataGridView1.HorizontalScrollingOffset + 1, _
        e.RowBounds.Height)

      ' Paint the background using linear gradient brush
      Using gb As New LinearGradientBrush(r, DataGridView1.DefaultCellStyle.SelectionBackColor, _
        e.InheritedRowStyle.ForeColor, LinearGradientMode.Horizontal)

        ' The fill starts at the right edge of the row headers. With visible columns 100 and 150
        ' pixels wide scrolled by 40 pixels, it is 211 pixels wide.
        e.Graphics.FillRectangle(gb, r)


      End Using
    End If
  End Sub

  Public Sub dataGridView1_RowPostPaint(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint

    ' Define the bounds of the row. 
    ' Note, the visible columns width is used in the width and the horizontal scrolling offset is considered.
    Dim r As New Rectangle(DataGridView1.RowHeadersWidth, e.RowBounds.Top, _
    DataGridView1.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) - DataGridView1.HorizontalScrollingOffset + 1, _
    e.RowBounds.Height)

    ' Create the foreground brush depending on the row state and set it to the color of the row header foreground
    Using foreColorBrush As New SolidBrush( _
        If((e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected, _
            e.InheritedRowStyle.SelectionForeColor, e.InheritedRowStyle.ForeColor))

      ' if this is the current row which has the focus draw the focus
      If DataGridView1.CurrentCellAddress.Y = e.RowIndex Then
        ' Drawn on every repaint of the current row, using the same bounds as the selected-row
        ' gradient.
        e.DrawFocus(r, True)
      End If
    End Using
  End Sub

  Public Sub dataGridView1_RowHeightChanged(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) _
    Handles DataGridView1.RowHeightChanged

    ' Get the row header padding that accounts for the 
    ' difference between the height and the font height
    Dim offset As Integer = e.Row.GetPreferredHeight(e.Row.Index, _
      DataGridViewAutoSizeRowMode.AllCellsExceptHeader, True) - _
      e.Row.DefaultCellStyle.Padding.Bottom

    ' Adjust the row header padding by the difference between
    ' the current height and the height set in the row template.
    ' This is to correctly paint the row header due to the rounding
    ' error that might occur when setting the row height with 
    ' enhanced scaling due to higher DPI system font setting.
    Dim rowHeaderPadding As Padding = e.Row.DefaultCellStyle.Padding
    ' Example: a preferred height of 26 with a bottom padding of 4 gives an offset of 22, and a
    ' row 25 high then gets a bottom padding of 3.
    rowHeaderPadding.Bottom = e.Row.Height - offset

    ' Set the row header padding
    e.Row.DefaultCellStyle.Padding = rowHeaderPadding
  End Sub
#End Region


End Class
