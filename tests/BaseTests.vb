
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A new empty database file in a folder of its own, as the OleDb callers open it.
''' </summary>
Public Module TestFiles
    ''' <summary>
    ''' The GUID in "N" format gives each call a folder of its own under the temp folder's dwgtests.
    ''' The trailing "/" lets callers append a bare file name, as NewDatabaseFile does with
    ''' "DWG_Search.mdb".
    ''' </summary>
    Public Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "dwgtests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder & "/"
    End Function

    Public Function NewDatabase(ParamArray sStatements() As String) As BusinessObject
        Return Connect(New BusinessObject(), NewDatabaseFile(sStatements))
    End Function

    ''' <summary>
    ''' An empty file is an empty database; the statements then run in it.
    ''' </summary>
    Public Function NewDatabaseFile(ParamArray sStatements() As String) As String
        Dim sFile As String = NewFolder() & "DWG_Search.mdb"
        ' The zero-byte file must exist before connecting: A_missing_database_file_is_an_error
        ' shows that a connection to a file that is not there fails.
        File.WriteAllBytes(sFile, New Byte() {})
        Dim db As BusinessObject = Connect(New BusinessObject(), sFile)
        For Each sSQL As String In sStatements
            db.ExecuteNonQuery(sSQL)
        Next
        Return sFile
    End Function

    ''' <summary>
    ''' Generic so the caller gets its own subclass back, letting IndexerTests connect a
    ''' clsDataSetProcess in a field initializer.
    ''' </summary>
    Public Function Connect(Of T As BusinessObject)(ByVal db As T, ByVal sFile As String) As T
        db.SetConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile
        Return db
    End Function
End Module

Public Class BusinessObjectTests
    <Fact>
    Public Sub GetDataSet_names_its_table_and_SaveDataSet_inserts_then_updates()
        Dim db As BusinessObject = NewDatabase("CREATE TABLE tbItems (ItemID INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT)")
        db.TableName = "tbItems"
        ' tbItems is still empty, so this returns no rows but gives the table, named from
        ' TableName, and its columns, to which the test then adds rows.
        Dim ds As DataSet = db.GetDataSet("SELECT TOP 1 * FROM tbItems")
        Assert.Equal("tbItems", ds.Tables(0).TableName)

        ds.Tables(0).Rows.Add()("Name") = "first"
        ds.Tables(0).Rows.Add()("Name") = "second"
        ' SaveDataSet returns the number of rows it wrote: here the two added rows.
        Assert.Equal(2, db.SaveDataSet(ds))

        ds = db.GetDataSet("SELECT * FROM tbItems WHERE Name = 'second'")
        ds.Tables(0).Rows(0)("Name") = "changed"
        ' Only the one modified row is written, so the count is 1.
        Assert.Equal(1, db.SaveDataSet(ds))
        ' COUNT(*) comes back from ExecuteScalar as a Long, hence 1L.
        Assert.Equal(1L, db.ExecuteScalar("SELECT COUNT(*) FROM tbItems WHERE Name = 'changed'"))
        ' With two rows in the table, TOP 1 still limits the result to one row, even with " ;"
        ' after the query.
        Assert.Equal(1, db.GetDataSet("SELECT TOP 1 * FROM tbItems ;").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub ExecuteScalar_gives_minus_one_and_ExecuteNonQuery_throws_on_a_failing_query()
        Dim db As BusinessObject = NewDatabase()
        ' ExecuteScalar reports the missing table as -1 rather than throwing, while
        ' ExecuteNonQuery on the same kind of failure lets the error through.
        Assert.Equal(-1, db.ExecuteScalar("SELECT COUNT(*) FROM tbMissing"))
        Assert.ThrowsAny(Of Exception)(Function() db.ExecuteNonQuery("DELETE FROM tbMissing"))
    End Sub

    <Fact>
    Public Sub A_missing_database_file_is_an_error()
        Dim db As New BusinessObject("DataAccessOleDb")
        ' NewFolder makes only the folder, so none.mdb does not exist when GetDataSet connects.
        db.SetConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & NewFolder() & "none.mdb"
        Assert.ThrowsAny(Of Exception)(Function() db.GetDataSet("SELECT 1"))
    End Sub
End Class

Public Class OracleTests
    <Fact>
    Public Sub Standard_cost_and_part_locations()
        Dim sFile As String = NewDatabaseFile( _
            "CREATE TABLE part_seg_cost (part_no INTEGER, cost_type_cd TEXT, seg_no INTEGER, cost_amt REAL, oh_val REAL)", _
            "INSERT INTO part_seg_cost VALUES (7, 'STANDARD', 3, 10.5, NULL), (7, 'STANDARD', 3, 2, 1), (7, 'STANDARD', 2, 100, 0), (7, 'ACTUAL', 3, 50, 0)", _
            "CREATE TABLE PART (PART_NO INTEGER, USER_PART_NO TEXT, PART_DESC TEXT)", _
            "CREATE TABLE STO_RM_BIN_LOC (BIN_LOC_NO INTEGER, USER_BIN_LOC TEXT)", _
            "CREATE TABLE PART_BIN_LOC (PART_NO INTEGER, BIN_LOC_NO INTEGER, QTY INTEGER, STO_RM_ID INTEGER)", _
            "INSERT INTO PART VALUES (7, 'P''7', 'Bolt')", _
            "INSERT INTO STO_RM_BIN_LOC VALUES (1, 'A-1'), (2, 'B-2')", _
            "INSERT INTO PART_BIN_LOC VALUES (7, 1, 30, 1), (7, 2, NULL, 1)")
        Dim ora As New clsOracle()
        ora.SetConnectionString = "Provider=OraOLEDB.Oracle;Data Source=" & sFile & ";User Id=erp;Password=erp;"

        ' Of part 7's rows, only the three values of the STANDARD rows with seg_no 3 add up to the
        ' result: 10.5 + 2 + 1 (the NULL oh_val counting as nothing) = 13.5. The seg_no 2 row
        ' (100) and the ACTUAL row (50) are left out.
        Assert.Equal(13.5, ora.Get_Std_Cost(7))
        ' A part with no cost rows gives 0.0, not an error.
        Assert.Equal(0.0, ora.Get_Std_Cost(8))

        ' The user part number holds a single quote (stored as 'P''7'), so the lookup must handle
        ' a quote in its input.
        Dim dt As DataTable = ora.GetPartLocationInfo("P'7")
        Assert.Equal(2, dt.Rows.Count)
        ' B-2's bin row has a NULL QTY, which comes back in BIN_LOC_QTY as 0L, and that row is
        ' first here.
        Assert.Equal("B-2", dt.Rows(0)("USER_BIN_LOC"))
        Assert.Equal(0L, dt.Rows(0)("BIN_LOC_QTY"))
        ' The overload that takes the numeric PART_NO returns A-1 as its first row.
        dt = ora.GetPartLocationInfo(7)
        Assert.Equal("A-1", dt.Rows(0)("USER_BIN_LOC"))
    End Sub
End Class
