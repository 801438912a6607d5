
''' <summary>
''' Exercises Base's utility code through xUnit facts. clsZip packs two files and unpacks them into
''' a new folder, and must throw on an entry that climbs out of the target folder.
''' clsPower_Encode.Strip_The_Pad is checked against passwords padded by the local Pad helper.
''' clsUtil's rounding, comparison, duplicate-marking, bit and conversion helpers are checked with
''' small worked values, and UserDGV1's Clear List button and row drag are driven on a shown form.
''' Each test takes its own folder from TestFiles.NewFolder, and the culture test restores the
''' thread culture it changes.
''' </summary>
Public Class ZipTests
    <Fact>
    Public Sub DoZip_then_UnZip_gives_the_files_back()
        Dim sFolder As String = NewFolder()
        Directory.CreateDirectory(sFolder & "src")
        File.WriteAllText(sFolder & "src/a.txt", "alpha")
        ' 3000 bytes cycling 0 to 255 include the values 128 to 255, which are negative as SByte,
        ' so the round trip shows they survive clsZip's buffers.
        File.WriteAllBytes(sFolder & "src/b.bin", Enumerable.Range(0, 3000).Select(Function(i) CByte(i Mod 256)).ToArray())
        Dim sNames() As String = {sFolder & "src/a.txt", sFolder & "src/b.bin"}
        Dim iDone As Integer = 0
        Dim oZip As New clsZip()
        ' DoneWithFile's first argument is the number of files done so far, so after both files
        ' iDone is 2.
        AddHandler oZip.DoneWithFile, Sub(i, s) iDone = i
        Assert.True(oZip.DoZip(sNames, sFolder & "all.zip"))
        Assert.Equal(2, iDone)

        ' A new folder: UnZip makes the folders that the entries name.
        Dim sOut As String = sFolder & "out/"
        Assert.True(clsZip.UnZip(sFolder & "all.zip", sOut))
        ' Entries keep the full source path minus its leading "/": with sFolder as
        ' /tmp/dwgtests/<guid>/, a.txt unpacks to out/tmp/dwgtests/<guid>/src/a.txt.
        Assert.Equal("alpha", File.ReadAllText(sOut & sFolder.Substring(1) & "src/a.txt"))
        Assert.Equal(File.ReadAllBytes(sFolder & "src/b.bin"), File.ReadAllBytes(sOut & sFolder.Substring(1) & "src/b.bin"))
    End Sub

    <Fact>
    Public Sub UnZip_refuses_an_entry_outside_the_folder()
        Dim sFolder As String = NewFolder()
        ' ZipFile writes the entry name "../evil.txt" as given, which clsZip.DoZip is not used for
        ' here.
        Using zip As ZipArchive = ZipFile.Open(sFolder & "evil.zip", ZipArchiveMode.Create)
            zip.CreateEntry("../evil.txt")
        End Using
        Directory.CreateDirectory(sFolder & "out")
        ' UnZip must throw here rather than return False.
        Assert.ThrowsAny(Of Exception)(Function() clsZip.UnZip(sFolder & "evil.zip", sFolder & "out/"))
        ' "../" from out/ points at sFolder itself, so no evil.txt there shows nothing was written
        ' before the throw.
        Assert.False(File.Exists(sFolder & "evil.txt"))
    End Sub
End Class

Public Class UtilTests
    ''' <summary>
    ''' Pads a password the way Strip_The_Pad's comments read it: shift character, shifted
    ''' characters, reversed, the first nine at even places raised by one.
    ''' </summary>
    Private Shared Function Pad(ByVal sPassword As String, ByVal iOffset As Integer) As String
        ' The first character carries the offset: 70 + 2 gives "H" for offset 2.
        Dim sEncoded As String = Chr(70 + iOffset)
        For i As Integer = 1 To sPassword.Length
            ' Character i (1-based) is raised by the length + (i Mod 10) + 1 + offset. For "abc"
            ' at offset 0: a 97+3+1+1 = f, b 98+3+2+1 = h, c 99+3+3+1 = j, giving "Ffhj".
            sEncoded &= Chr(Asc(sPassword(i - 1)) + sPassword.Length + (i Mod 10) + 1 + iOffset)
        Next
        Dim sTemp As String = StrReverse(sEncoded)
        ' The upper bound is length + 8, so the array has length + 9 slots, all "#" at first:
        ' "jhfF" (4 characters) gives 13.
        Dim sPadded(sTemp.Length + 8) As Char
        For i As Integer = 0 To sPadded.Length - 1
            sPadded(i) = "#"c
        Next
        For i As Integer = 1 To sTemp.Length
            ' The first nine characters go to odd slots 1, 3 … 17, each raised by one, and later
            ' ones go to slot i + 8, right after slot 17. "jhfF" becomes "#k#i#g#G#####", and
            ' "Secret-2026" at offset 2 (12 characters) fills a 21-slot string.
            If i <= 9 Then sPadded(i * 2 - 1) = Chr(Asc(sTemp(i - 1)) + 1) Else sPadded(i + 8) = sTemp(i - 1)
        Next
        Return New String(sPadded)
    End Function

    <Fact>
    Public Sub Strip_The_Pad_decodes_a_padded_password()
        Assert.Equal("Secret-2026", clsPower_Encode.Strip_The_Pad(Pad("Secret-2026", 2)))
        Assert.Equal("abc", clsPower_Encode.Strip_The_Pad(Pad("abc", 0)))
        ' Nine characters with no padded password in them decode to "".
        Assert.Equal("", clsPower_Encode.Strip_The_Pad("123456789"))
    End Sub

    <Fact>
    Public Sub dRound_rounds_halves_away_from_zero()
        ' A half goes up to 3, not to the even 2, and with no digits given the result is a whole
        ' number.
        Assert.Equal(3.0, clsUtil.dRound(2.5))
        ' Negative halves go away from zero: -2.345 becomes -2.35, not -2.34.
        Assert.Equal(-2.35, clsUtil.dRound(-2.345, 2))
        Assert.Equal(2.34, clsUtil.dRound(2.344, 2))
        Assert.Equal(0.0, clsUtil.dRound(0, 2))
    End Sub

    <Fact>
    Public Sub IIFStr_compares_values()
        Assert.Equal("a", clsUtil.IIFStr(1, 1, "a", "b"))
        ' "x" & 1 is the string "x1", so values are compared after both become equal text.
        Assert.Equal("a", clsUtil.IIFStr("x" & 1, "x1", "a", "b"))
        Assert.Equal("b", clsUtil.IIFStr(1, 2, "a", "b"))
        ' Nothing as the first value gives "", neither of the two choices.
        Assert.Equal("", clsUtil.IIFStr(Nothing, 2, "a", "b"))
    End Sub

    <Fact>
    Public Sub Duplicates_and_unique_items_are_marked_ignoring_case()
        Dim b() As Boolean = Nothing
        ' "A" at index 2 repeats "a" ignoring case, so only the later occurrence is marked; the
        ' array is filled through the ByRef argument.
        clsUtil.MarkDuplicatesInArrray({"a", "B", "A", "c"}, b)
        Assert.Equal({False, False, True, False}, b)
        ' Unique marking is the complement: first occurrences True, the repeat False.
        clsUtil.MarkUniqueInArrray({"a", "B", "A", "c"}, b)
        Assert.Equal({True, True, False, True}, b)
    End Sub

    <Fact>
    Public Sub BitIsSet_reads_zero_based_bits()
        ' 5 is binary 101, so bit 2 is set and bit 1 is not.
        Assert.True(clsUtil.BitIsSet(5, 2))
        Assert.False(clsUtil.BitIsSet(5, 1))
        ' Integer.MinValue has only the sign bit, bit 31, set.
        Assert.True(clsUtil.BitIsSet(Integer.MinValue, 31))
        Assert.True(New clsUtil().BitIsSet(5L, 0L))
        Assert.Equal(5L, New clsUtil().BitSet(4, 0))
        ' Setting bit 31 of 0 gives 2147483648 as a positive Long, so the instance version works
        ' in 64 bits without sign extension.
        Assert.Equal(2147483648L, New clsUtil().BitSet(0, 31))
        ' 1 << 32 has only bit 32 set, so bit 31 reads clear.
        Assert.False(New clsUtil().BitIsSet(1L << 32, 31))
    End Sub

    <Fact>
    Public Sub Conversions_give_defaults_for_Nothing_and_convert_between_number_types()
        Assert.Equal(0.0, clsUtil.BetterCDbl(Nothing))
        Assert.False(clsUtil.BetterCBool(Nothing))
        Assert.Equal(5.0, clsUtil.GetValue(Of Double)(5))
        ' A Decimal 5 converts to Long 5.
        Assert.Equal(5L, clsUtil.GetValue(Of Long)(5D))
    End Sub

    <Fact>
    Public Sub DateMMddyyyy_gives_eight_digits_in_a_culture_with_dots()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' de-DE writes dates with dots and day first ("16.12.2026"), yet the result must still
            ' be month, day, year digits only.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Assert.Equal("12162026", clsUtil.DateMMddyyyy(#12/16/2026#))
        Finally
            ' The thread culture is restored so that later tests, which run one at a time under
            ' the assembly's DisableTestParallelization, keep their own culture.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class

Public Class UserDGV1Tests
    <Fact>
    Public Sub Clear_List_removes_the_selected_rows_or_all_rows_and_a_dragged_row_moves()
        Using frm As New Form()
            Dim grid As New UserDGV1()
            frm.Controls.Add(grid)
            ' With no new-row placeholder, the totals count only the four data rows.
            grid.DataGridView1.AllowUserToAddRows = False
            grid.DataGridView1.Columns.Add("File", "File")
            grid.DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' Showing the form gives the grid its handle and laid-out rows, which the selection
            ' and the display rectangles below use.
            frm.Show()
            For Each s As String In {"a", "b", "c", "d"}
                grid.DataGridView1.Rows.Add(s)
            Next
            grid.DataGridView1.ClearSelection()
            grid.DataGridView1.Rows(1).Selected = True
            grid.DataGridView1.Rows(2).Selected = True
            ' Label1 follows the selection: four rows, b and c selected.
            Assert.Equal("Total: 4, Selected: 2", grid.Label1.Text)

            ' With rows selected, Clear List removes just those rows, leaving a and d.
            grid.btnClearList.PerformClick()
            Assert.Equal({"a", "d"}, grid.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value.ToString).ToArray())
            Assert.Equal("Total: 2, Selected: 0", grid.Label1.Text)

            ' With nothing selected, Clear List removes every row.
            grid.btnClearList.PerformClick()
            Assert.Equal(0, grid.DataGridView1.Rows.Count)
            Assert.Equal("Total: 0, Selected: 0", grid.Label1.Text)

            ' Base's example: a cell of b, then rows a and c selected, Clear List; then b again, Clear List.
            grid.DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            For Each s As String In {"a", "b", "c", "d"}
                grid.DataGridView1.Rows.Add(s)
            Next
            grid.DataGridView1.CurrentCell = grid.DataGridView1.Rows(1).Cells(0)
            grid.DataGridView1.Rows(0).Selected = True
            grid.DataGridView1.Rows(2).Selected = True
            grid.btnClearList.PerformClick()
            grid.DataGridView1.CurrentCell = grid.DataGridView1.Rows(0).Cells(0)
            grid.btnClearList.PerformClick()
            ' Only the row count after both clicks is checked: none may remain.
            Assert.Equal(0, grid.DataGridView1.Rows.Count)

            ' The current row pressed (which opens its cell's edit) and dropped on another row lands there;
            ' the rows between shift by one.
            For Each s As String In {"a", "b", "c", "d"}
                grid.DataGridView1.Rows.Add(s)
            Next
            ' Calls the grid's protected OnMouseDown and OnDragDrop by reflection, which raises
            ' the events that UserDGV1 handles without a real mouse or drag.
            Dim OnGridEvent = Sub(sName As String, e As EventArgs) GetType(DataGridView).GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid.DataGridView1, New Object() {e})
            Dim rcSource As Rectangle = grid.DataGridView1.GetCellDisplayRectangle(0, 1, False)
            ' The drop point is in screen coordinates, 5 pixels inside row 3's first cell, while
            ' the mouse-down below uses grid coordinates inside row 1.
            Dim ptTarget As Point = grid.DataGridView1.PointToScreen(grid.DataGridView1.GetCellDisplayRectangle(0, 3, False).Location + New Size(5, 5))
            grid.DataGridView1.CurrentCell = grid.DataGridView1.Rows(1).Cells(0)
            OnGridEvent("OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rcSource.X + 5, rcSource.Y + 5, 0))
            OnGridEvent("OnDragDrop", New DragEventArgs(New DataObject(grid.DataGridView1.Rows(1)), 0, ptTarget.X, ptTarget.Y, DragDropEffects.Move, DragDropEffects.Move))
            ' b moves from index 1 to the last row, and c and d shift up by one.
            Assert.Equal({"a", "c", "d", "b"}, grid.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value.ToString).ToArray())

            ' While users may add rows, Clear List with nothing selected leaves only the new-row placeholder.
            grid.DataGridView1.AllowUserToAddRows = True
            grid.DataGridView1.ClearSelection()
            grid.btnClearList.PerformClick()
            ' Single fails unless exactly one row, the placeholder, remains.
            Assert.True(grid.DataGridView1.Rows.Cast(Of DataGridViewRow).Single().IsNewRow)
        End Using
    End Sub
End Class
