Option Explicit On
Option Strict On


''' <summary>
''' Helpers for reading and writing DataRow columns and for querying a DataGridView. Each grid
''' helper reads only the grid passed in and keeps nothing between calls.
''' </summary>
Public Module clsDataSetUtility

#Region " DataRow Helper Functions "

#Region " Return Values from DataRow "

  ' Parses DataRow and extracts a string from the specified
  ' column, trimming any trailing spaces.
  Public Function GetColumnFromRowString(ByVal row As DataRow, _
                            ByVal columnName As String) As String

    Dim sReturn As String

    ' CStr throws InvalidCastException when the column holds DBNull, so the column must have a
    ' value.
    sReturn = CStr(row(columnName))

    If Not sReturn Is Nothing Then sReturn = sReturn.TrimEnd
    Return sReturn

  End Function

  Public Function GetColumnFromRowObject(ByVal row As DataRow, _
                            ByVal columnName As String) As Object

    Return row(columnName)

  End Function

  Public Function GetVersionFromRow(ByVal row As DataRow, _
                          ByVal columnName As String) As Int16

    Dim iReturn As Integer

    ' CInt rounds fractional values to the nearest even integer, so 2.5 becomes 2.
    iReturn = CInt(row(columnName))

    Return CType(iReturn, Int16)

  End Function

#End Region

#Region " Update Row "

  ' Sets the value of a row with the specified datapoint and value
  Public Sub SetRowValue(ByVal row As DataRow, _
                         ByVal columnName As String, _
                         ByVal value As String, _
                         ByVal endOfChain As Boolean)

    row(columnName) = value

    row.EndEdit()

  End Sub

  Public Sub SetRowVersion(ByVal row As DataRow, _
                           ByVal columnName As String, _
                           ByVal version As Integer)

    row(columnName) = version

    row.EndEdit()

  End Sub

#End Region

#End Region

#Region " DataView Helper Functions "

#Region " Manage Data Views "

  Public Sub AddRowToDataGrid(ByVal dataview As DataView, _
                              ByVal actualTable As DataTable, _
                              ByVal rowToAdd As DataRow)

    ' *** NOTES ***
    ' The DataView MUST have the same schema as the underlying DataTable
    ' for this code to work properly.
    '
    ' A visual component that is bound to a DataView will update itself
    ' when rows are added to the DataView - you DO NOT need to add the
    ' row to the Component's control collection.  If you try this, it
    ' will throw an exception.

    ' Grab a reference to the DataView's database table.
    Dim tableForView As DataTable = dataview.Table

    ' Insert a row in the same structure.
    Dim viewRow As DataRow = tableForView.NewRow()

    ' Columns are copied by position, so rowToAdd needs no more columns than the view's table, in
    ' the same order. DBNull values are skipped and leave the new row's default in place.
    Dim iColumn As Integer
    ' Harvest row data
    For iColumn = 0 To rowToAdd.ItemArray.Length - 1
      ' Safe Copy the data from actual row to view row.
      If Not TypeOf rowToAdd(iColumn) Is System.DBNull Then
        viewRow(iColumn) = rowToAdd(iColumn)
      End If
    Next

    ' Insert the viewRow into the DataView's table.
    tableForView.Rows.Add(viewRow)

    ' The values are read above before this Remove, so the row is moved rather than copied.
    actualTable.Rows.Remove(rowToAdd)

  End Sub

#End Region

#End Region

#Region " Manage Components That Display DataView Data "

  Public Sub SortDataGridView(ByVal dgView As DataGridView, _
                              ByVal rsData As DataView, _
                              ByVal keyColumnName As String, _
                              ByVal selectionRow As Integer, _
                              ByVal indexColumn As Integer)

    ' Avoids exception if connection is not open
    If rsData Is Nothing Then

      Exit Sub

    Else

      ' Avoids exception if refresh is run in middle of clear
      If rsData.Table Is Nothing Then

        Exit Sub

      End If
    End If

    ' Reset the DataView off of the DataTable
    dgView.SuspendLayout()

    ' Clearing the source first makes the grid drop its rows and columns and rebuild them from
    ' rsData, even when rsData is already the bound view.
    dgView.DataSource = Nothing
    dgView.DataSource = rsData

    dgView.ResumeLayout()

  End Sub

  Public Sub InitializeDataGridView(ByVal dgView As DataGridView, _
                                    ByVal rsData As DataView, _
                                    ByVal indexColumn As Integer)

    dgView.DataSource = rsData

  End Sub

  Public Function GetSelectedRow(ByVal dgView As DataGridView) _
                                                        As DataGridViewRow

    Dim row As DataGridViewRow

    ' Only one row in the datagridview can be selected at a time.
    ' Since the datagridview's values were cleared and repopulated,
    ' there will be no selected rows.  In this case, return the entire
    ' first row.  Otherwise, return the row that was found.
    If dgView.SelectedRows.Count = 0 Then

      ' Selecting row 0 is a side effect that callers see. An empty grid makes Rows(0) throw
      ' ArgumentOutOfRangeException.
      dgView.Rows(0).Selected = True

      row = dgView.Rows(0)

    Else

      ' With several rows selected, this is the first entry in SelectedRows, which need not be the
      ' lowest index. GetSelectedRowIndex returns the lowest.
      row = dgView.SelectedRows.Item(0)

    End If

    Return row

  End Function

  Public Function GetSelectedRowIndex(ByVal dgView As DataGridView) As Integer

    Dim index As Integer = -1

    For index = 0 To dgView.Rows.Count - 1
      If dgView.Rows(index).Selected = True Then
        Return index
      End If
    Next

    Return -1

  End Function

  Public Function GetRowIndex(ByVal dgView As DataGridView, _
                              ByVal indexColumn As Integer, _
                              ByVal keyColumnName As String, _
                              ByVal key As String) As Integer

    Dim index As Integer
    Dim keyField As String

    For index = 0 To dgView.Rows.Count - 1

      ' Every row's key cell must hold a value, because an empty cell gives Nothing and Trim then
      ' throws. Only the cell is trimmed, so key must come without padding. The comparison is
      ' case-sensitive.
      keyField = CStr(dgView.Rows(index).Cells(keyColumnName).Value)

      keyField = keyField.Trim()

      If String.Compare(keyField, key) = 0 Then

        Return index

      End If

    Next

    Return -1

  End Function

  ' Return the first selected row index
  Public Function GetTopSelectedRowIndex(ByVal dgView As DataGridView, _
                                         ByVal indexColumn As Integer) As Integer

    Dim row As Integer

    For row = 0 To GetRowCount(dgView) - 1

      If dgView.Rows(row).Selected = True Then

        Return row

      End If

    Next

    Return -1

  End Function

  Public Function GetSelectedRowsCount(ByVal dgView As DataGridView) As Integer

    Return dgView.SelectedRows.Count

  End Function

  Public Function GetSelectedCellsCount(ByVal dgView As DataGridView) As Integer

    Return dgView.SelectedCells.Count

  End Function

  Public Function GetRowCount(ByVal dgView As DataGridView) As Integer

    ' The count includes the new-row placeholder while the grid shows one.
    Return dgView.Rows.Count

  End Function

  Public Function GetColumnCount(ByVal dgView As DataGridView) As Integer

    Return dgView.Columns.Count

  End Function

#End Region

End Module
