
''' <summary>
''' clsMySQL on MariaDB through ODBC, in the tests' own database; each test makes the tables it reads.
''' </summary>
Public Class SaturneTests
    Private ReadOnly m_oMySql As New clsMySQL("Driver={MySQL ODBC 5.1 Driver};Server=localhost;Database=saturne_test;User=saturne_test;Password=saturne_test;Option=3;")

    ''' <summary>
    ''' Drops and recreates the table, then pastes each row string into VALUES as it stands, so text
    ''' values must carry their own SQL quotes.
    ''' </summary>
    Private Sub MakeTable(ByVal sName As String, ByVal sColumns As String, ParamArray sRows() As String)
        Dim ex As Exception = Nothing
        m_oMySql.Update_batch_proc("DROP TABLE IF EXISTS " & sName, ex)
        m_oMySql.Update_batch_proc("CREATE TABLE " & sName & " (" & sColumns & ")", ex)
        For Each sRow As String In sRows
            m_oMySql.Update_batch_proc("INSERT INTO " & sName & " VALUES (" & sRow & ")", ex)
        Next
    End Sub

    <Fact>
    Public Sub PROG_USERS_row_is_inserted_updated_and_closed()
        ' Seeds an old, already closed row for pers_no 5.
        MakeTable("PROG_USERS", "pers_no INT, disp_no INT, open_date DATETIME, close_date DATETIME", "5, 2, '2020-01-01', '2020-01-02'")
        ' Taking the second argument as pers_no: 12 has no row and gets a new open one, while 5
        ' already has a row, so the count stays at two.
        m_oMySql.AddUserTo_PROG_USERS(1, 12)
        m_oMySql.AddUserTo_PROG_USERS(2, 5)
        m_oMySql.TableName = "PROG_USERS"
        Dim dt As DataTable = m_oMySql.GetDataSet("SELECT pers_no, open_date, close_date FROM PROG_USERS ORDER BY pers_no").Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        ' The 2020 open date of pers_no 5 must have been moved to now.
        Assert.True(CDate(dt.Rows(0)("open_date")) > Now.AddDays(-1))
        Assert.True(CDate(dt.Rows(1)("open_date")) > Now.AddDays(-1))
        Assert.True(IsDBNull(dt.Rows(1)("close_date")))

        m_oMySql.RemoveUserFrom_PROG_USERS(2, 5)
        ' Closing pers_no 5 fills close_date again.
        Assert.False(IsDBNull(m_oMySql.ExecuteScalar("SELECT close_date FROM PROG_USERS WHERE pers_no = 5")))
    End Sub

    <Fact>
    Public Sub Constant_is_read_and_set_by_its_key()
        ' The key is stored lower-case with spaces around it and the value with a trailing space,
        ' so lookup must trim and ignore case on the key and trim the value.
        MakeTable("CONSTANT", "key_cd VARCHAR(20), valeur VARCHAR(100)", "' pt_database ', 'ptm '", "'OTHER', 'x'")
        Assert.Equal("ptm", m_oMySql.Get_Constant_Value("PT_DATABASE"))
        ' 1 is the number of rows changed; the backslash and apostrophe check that the value is
        ' quoted and round-trips unchanged.
        Assert.Equal(1, m_oMySql.Set_Constant_Value("pt_database", "C:\it's"))
        Assert.Equal("C:\it's", m_oMySql.Get_Constant_Value("pt_database"))
        Assert.Equal("x", m_oMySql.Get_Constant_Value("OTHER"))
    End Sub

    <Fact>
    Public Sub Working_days_skip_weekends_and_Canadian_holidays_both_ways()
        ' 25 Dec 2026 is a Friday and 26 Dec a Saturday; 22 Dec is listed but its CDN_FERIE is 0,
        ' so it must not be skipped.
        MakeTable("FERIE", "FERIE_NO INT, FERIE_DATE DATE", "1, '2026-12-25'", "2, '2026-12-22'", "3, '2026-12-26'")
        MakeTable("FERIE_DESC", "FERIE_NO INT, CDN_FERIE INT", "1, 1", "2, 0", "3, 1")
        Assert.Equal(#12/21/2026#, m_oMySql.AddDays_OffsetForHolidays(#12/18/2026#, 1))
        Assert.Equal(#12/22/2026#, m_oMySql.AddDays_OffsetForHolidays(#12/21/2026#, 1))
        ' Thursday 24 plus one skips the holiday on the 25th and the weekend of the 26th and 27th,
        ' landing on Monday 28.
        Assert.Equal(#12/28/2026#, m_oMySql.AddDays_OffsetForHolidays(#12/24/2026#, 1))
        Assert.Equal(#12/24/2026#, m_oMySql.AddDays_OffsetForHolidays(#12/28/2026#, -1))
        ' Counting from Wednesday 23: 24, 28, 29, 30, 31 are the five working days.
        Assert.Equal(#12/31/2026#, m_oMySql.AddDays_OffsetForHolidays(#12/23/2026#, 5))
    End Sub

    <Fact>
    Public Sub Employee_look_ups_and_security_levels()
        MakeTable("EMP", "pers_no INT, ptm_pers_no INT, login_id VARCHAR(20), out_dt DATE, login_lvl VARCHAR(10), printername VARCHAR(60)", _
                  "7, 70, 'jdoe', NULL, '5', 'P1'", "8, 80, 'gone', '2020-01-01', 'x', NULL")
        ' The result is pers_no, not ptm_pers_no (7, not 70); a set out_dt or an unknown login
        ' both give -1.
        Assert.Equal(7, m_oMySql.Get_Sat_Pers_No("jdoe"))
        Assert.Equal(-1, m_oMySql.Get_Sat_Pers_No("gone"))
        Assert.Equal(-1, m_oMySql.Get_Sat_Pers_No("nobody"))

        Assert.Equal("5", m_oMySql.Get_login_lvl(7))
        Assert.Equal("", m_oMySql.Get_login_lvl(9))
        ' Level '5' passes SYSADMIN and COMPTA but not DIRECT, and the non-numeric level 'x' of
        ' pers_no 8 passes nothing.
        Assert.True(m_oMySql.Is_Security(7, clsMySQL.Security_enum.SYSADMIN))
        Assert.True(m_oMySql.Is_Security(7, clsMySQL.Security_enum.COMPTA))
        Assert.False(m_oMySql.Is_Security(7, clsMySQL.Security_enum.DIRECT))
        Assert.False(m_oMySql.Is_Security(8, clsMySQL.Security_enum.SYSADMIN))
        Assert.True(m_oMySql.Is_Security("5", 2))
        Assert.False(m_oMySql.Is_Security("5", 1))
        ' An empty level fails even against 0.
        Assert.False(m_oMySql.Is_Security("", 0))
    End Sub

    <Fact>
    Public Sub Projects_are_listed_with_customer_and_closed_flag()
        MakeTable("cust", "cust_no INT, user_cust_no VARCHAR(12), cust_name VARCHAR(60)", "1, 'C1', 'Acme'")
        MakeTable("proj", "seg_cd VARCHAR(2), user_proj_no VARCHAR(10), proj_no INT, po_dt DATE, close_dt DATE, proj_cat_no INT, warranty INT, cust_no INT, proj_city VARCHAR(40), proj_desc VARCHAR(60), ship_to_addr INT", _
                  "'A ', 'P2', 2, NULL, '2020-01-01', 1, 0, 9, NULL, 'Two', 0", "'B', 'P1', 1, NULL, NULL, 1, 0, 1, 'Laval', NULL, 0")
        Dim dt As DataTable = m_oMySql.Sat_Projet()
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("Acme", dt.Rows(0)("cust_name"))
        ' SEG_PROJ joins segment and project number; P1 comes first.
        Assert.Equal("BP1", dt.Rows(0)("SEG_PROJ"))
        Assert.Equal(0L, CLng(dt.Rows(0)("closed")))
        ' A project without a customer gets 60 spaces rather than null, and its 'A ' segment is
        ' trimmed into "AP2".
        Assert.Equal(Space(60), dt.Rows(1)("cust_name"))
        Assert.Equal("AP2", dt.Rows(1)("SEG_PROJ"))
        Assert.Equal(1L, CLng(dt.Rows(1)("closed")))
    End Sub
End Class
