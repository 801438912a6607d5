''' <summary>
''' DWG Search: clsAccess_Local as Form1 connects and calls it, on a database made from the
''' indexer's schema with rows written here.
''' </summary>
Public Class SearchTests
    Private ReadOnly m_objFiles As DWG_Search.clsAccess_Local

    Public Sub New()
        ' Every test instance gets a fresh database built from the indexer's schema, so deletions
        ' in one test do not reach another.
        Dim sFile As String = IndexerTests.NewSchemaDatabase()
        m_objFiles = New DWG_Search.clsAccess_Local()
        m_objFiles.SetConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";Mode=Share Deny None; Jet OLEDB:Database Password='<db-password>'"
        ' File 3 is the one that failed to index and has no text, block or layer rows; files 1 and
        ' 2 differ in every searched table.
        For Each sSQL As String In {
            "INSERT INTO tbFiles (FileID, FilePath, FileName, Message) VALUES (1, '/d/a\', 'a.dwg', 'Indexed on: x'), (2, '/d/b\', 'b.dwg', 'Indexed on: x'), (3, '/d/c\', 'c.dwg', 'Error: Could not open file')",
            "INSERT INTO tbTextItems (FileID, TextInModelSpace, TextInPaperSpace, TextInBlocks) VALUES (1, 'Pump P-101', NULL, NULL), (1, NULL, 'Title A', NULL), (1, NULL, NULL, 'V-1'), (2, 'Motor M-1', NULL, NULL)",
            "INSERT INTO tbBlockDefinitions (FileID, Name) VALUES (1, 'VALVE'), (2, 'TAG')",
            "INSERT INTO tbBlockReferences (FileID, EffectiveName) VALUES (1, 'VALVE'), (1, 'VALVE')",
            "INSERT INTO tbLayers (FileID) VALUES (1), (2)"}
            m_objFiles.ExecuteNonQuery(sSQL)
        Next
        ' Found reads results from the table named here.
        m_objFiles.TableName = "tbFiles"
    End Sub

    ''' <summary>
    ''' Returns the matching file names sorted and comma-joined, or an empty string when none match,
    ''' so the order the query returns rows in does not matter.
    ''' </summary>
    Private Function Found(Optional ByVal sModel As String = "", Optional ByVal sPaper As String = "", Optional ByVal sInBlocks As String = "", Optional ByVal sBlockDef As String = "", Optional ByVal sBlockRef As String = "", Optional ByVal sPath As String = "", Optional ByVal sName As String = "") As String
        Dim dt As DataTable = m_objFiles.GetEntities(sModel, sPaper, sInBlocks, sBlockDef, sBlockRef, sPath, sName).Tables("tbFiles")
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(r) r("File Name").ToString).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub Each_field_alone_finds_its_drawings()
        Assert.Equal("a.dwg", Found(sModel:="Pump P-101"))
        Assert.Equal("a.dwg", Found(sPaper:="Title A"))
        Assert.Equal("a.dwg", Found(sInBlocks:="V-1"))
        Assert.Equal("b.dwg", Found(sBlockDef:="TAG"))
        Assert.Equal("a.dwg", Found(sBlockRef:="VALVE"))
        Assert.Equal("b.dwg", Found(sPath:="/d/b\"))
        ' File 3 is found by name although it has no text rows, so a name criterion alone needs no
        ' joined rows.
        Assert.Equal("c.dwg", Found(sName:="c.dwg"))
        ' Criteria without a wildcard must match the whole text: "Pump" alone does not find "Pump
        ' P-101".
        Assert.Equal("", Found(sModel:="Pump"))
    End Sub

    <Fact>
    Public Sub Wildcards_and_joined_tables_narrow_the_search()
        ' % is the wildcard: both model texts contain a hyphen.
        Assert.Equal("a.dwg,b.dwg", Found(sModel:="%-%"))
        ' Criteria are combined with AND: any model text, but only file 1 defines VALVE.
        Assert.Equal("a.dwg", Found(sModel:="%", sBlockDef:="VALVE"))
        ' File 2 matches Motor% but has no block references, so even % on a joined table needs at
        ' least one row there.
        Assert.Equal("", Found(sModel:="Motor%", sBlockRef:="%"))
        ' File 3 matches the path but is dropped because it has no block definitions.
        Assert.Equal("a.dwg,b.dwg", Found(sPath:="/d/%", sBlockDef:="%"))
        ' Lower-case "pump%" still finds "Pump P-101", and the raw result table names its columns
        ' for display.
        Dim dt As DataTable = m_objFiles.GetEntities("pump%", "", "", "VAL%", "", "", "").Tables(0)
        Assert.Equal("Pump P-101", dt.Rows(0)("Text in Model Space"))
        Assert.Equal("VALVE", dt.Rows(0)("Block Definitions"))
        Assert.Equal(1L, CLng(dt.Rows(0)("FileID")))
    End Sub

    <Fact>
    Public Sub No_criteria_lists_all_files()
        ' With no criteria, file 3 is listed too even though it has no rows in the joined tables.
        Assert.Equal("a.dwg,b.dwg,c.dwg", Found())
        Assert.Equal(3, m_objFiles.GetAllRec().Tables("tbFiles").Rows.Count)
    End Sub

    <Fact>
    Public Sub DeleteOrphanFileEntries_removes_one_file_from_the_five_tables()
        ' Neither argument matches a FileID, so no file is removed.
        m_objFiles.DeleteOrphanFileEntries("1 OR 1=1")
        m_objFiles.DeleteOrphanFileEntries("x")
        Assert.Equal("a.dwg,b.dwg,c.dwg", Found())
        Dim sTables() As String = {"tbTextItems", "tbBlockDefinitions", "tbBlockReferences", "tbLayers"}
        ' Counts, for each joined table, the rows of the other files before the delete, so that
        ' afterwards only FileID 1's rows may be gone.
        Dim lOthers() As Long = sTables.Select(Function(t) CLng(m_objFiles.ExecuteScalar("SELECT COUNT(*) FROM " & t & " WHERE FileID <> 1"))).ToArray()
        m_objFiles.DeleteOrphanFileEntries("1")
        Assert.Equal("b.dwg,c.dwg", Found())
        For i As Integer = 0 To sTables.Length - 1
            Assert.Equal(0L, CLng(m_objFiles.ExecuteScalar("SELECT COUNT(*) FROM " & sTables(i) & " WHERE FileID = 1")))
            Assert.Equal(lOthers(i), CLng(m_objFiles.ExecuteScalar("SELECT COUNT(*) FROM " & sTables(i))))
        Next
    End Sub

    <Fact>
    Public Sub With_no_database_chosen_no_query_runs()
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Using frm As New DWG_Search.Form1()
            ' As Form1_Load leaves it when the first run's database dialog is cancelled.
            Dim objFiles As New DWG_Search.clsAccess_Local()
            ' An empty Data Source, the state the existing comment names.
            objFiles.SetConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=;Mode=Share Deny None; Jet OLEDB:Database Password='<db-password>'"
            ' objFiles is a private field of Form1, so it is replaced through reflection.
            GetType(DWG_Search.Form1).GetField("objFiles", flags).SetValue(frm, objFiles)
            ' Reading Handle creates the form's window and controls without showing it.
            Assert.NotEqual(IntPtr.Zero, frm.Handle)
            frm.txtFileName.Text = "a.dwg"
            ' Calls the private click handler directly, with no sender or event arguments.
            GetType(DWG_Search.Form1).GetMethod("btnShowAllFiles_Click", flags).Invoke(frm, New Object() {Nothing, Nothing})
            ' The grid stays empty: no query ran against the missing database.
            Assert.Equal(0, frm.dgvMain.Rows.Count)
        End Using
    End Sub
End Class

''' <summary>
''' The trial and licence checks, for a user with no saved settings (test.sh gives the tests a HOME
''' of their own, where Mono keeps GetSetting's values).
''' </summary>
Public Class TrialTests
    <Fact>
    Public Sub A_new_user_is_on_a_30_day_trial_and_a_wrong_key_does_not_register()
        Assert.False(DWG_Search.TrialGuard.IsLicensed())
        ' preatirziu returns the days left and also stores them in lZileramase; both read 30 for a
        ' user with no saved settings.
        Assert.Equal(30L, DWG_Search.TrialGuard.preatirziu())
        Assert.Equal(30L, DWG_Search.TrialGuard.lZileramase)

        Using frm As New DWG_Search.RegistrationForm()
            frm.Show()
            Assert.Equal(16, frm.txtFingerprint.Text.Length)
            ' The form shows a 16-character fingerprint built from the BIOS and disk IDs.
            Assert.Equal(New DWG_Search.HardwareFingerprint With {.UseBiosID = True, .UseDiskID = True, .ReturnLength = 16}.Value, frm.txtFingerprint.Text)
            Assert.Equal("Trial days left: 30", frm.lblDaysLeft.Text)
            ' Whatever form the key takes, each one gets the same message and leaves the user
            ' unregistered.
            For Each sKey As String In {"not a key", "QUJDREVGR0g=", "ZmFrZWtleWZha2VrZXlmYWtla2V5"}
                frm.txtKey.Text = sKey
                frm.btnRegister.PerformClick()
                Assert.Equal("This registration key is not valid for this computer.", frm.lblResult.Text)
                Assert.False(DWG_Search.TrialGuard.IsLicensed())
            Next
        End Using
    End Sub
End Class

Public Class FormSettingsTests
    <Fact>
    Public Sub Saved_form_settings_are_restored()
        ' One settings object saves from the first form and loads into the second.
        Dim settings As New clsMainFormSettings()
        Using frm As New Form()
            ' Manual placement keeps Show from moving the form to a default position.
            frm.StartPosition = FormStartPosition.Manual
            frm.Bounds = New Rectangle(40, 50, 500, 300)
            frm.Show()
            ' The bounds are set again after Show, so the saved values are these even if showing
            ' moved or resized the form.
            frm.Bounds = New Rectangle(40, 50, 500, 300)
            settings.SaveFormSettings(frm)
        End Using
        Using frm As New Form()
            ' Loading into a fresh form that has not been shown must give back the same bounds and
            ' a normal window state.
            settings.LoadFormSettings(frm)
            Assert.Equal(New Rectangle(40, 50, 500, 300), frm.Bounds)
            Assert.Equal(FormWindowState.Normal, frm.WindowState)
        End Using
    End Sub
End Class
