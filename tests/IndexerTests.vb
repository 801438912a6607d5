
''' <summary>
''' DWG Indexer: Form1's own search and read of a folder of drawings, on a database made from the
''' shipped schema, with the AutoCAD that clsObjectDBXLateBind creates.
''' </summary>
Public Class IndexerTests
    ''' <summary>
    ''' xUnit builds a new instance for each fact, so these initializers give every test its own
    ''' database and drawings folder.
    ''' </summary>
    Private ReadOnly m_sDbFile As String = NewSchemaDatabase()
    Private ReadOnly m_sDrawings As String = NewFolder()
    Private ReadOnly m_cData As clsDataSetProcess = Connect(New clsDataSetProcess("DataAccessOleDb"), m_sDbFile)

    Public Shared Function NewSchemaDatabase() As String
        ' The schema is split on ";" and blank pieces, such as the one after the last semicolon,
        ' are dropped; a semicolon inside a statement's text would split it wrongly.
        Dim sSchema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DWG_Search.sql"))
        Return NewDatabaseFile(sSchema.Split(";"c).Where(Function(s) s.Trim <> "").ToArray())
    End Function

    ''' <summary>
    ''' Runs Form1's indexing of the drawings folder, as Start Indexing does once AutoCAD answers.
    ''' </summary>
    Private Sub Index()
        Using frm As New DWG_Indexer.Form1()
            Dim dbx As New DWG_Indexer.clsObjectDBXLateBind("Exit")
            ' The test stops here unless an AutoCAD is created and its ObjectDBX obtained.
            Assert.True(dbx.GetObjectDBX(dbx.CreateAutoCADMaxVer(False)))
            ' The data sets are initialized before the form is given m_cDataSetProcess and the
            ' search runs.
            m_cData.InitializeDataSets()
            SetMember(frm, "m_oDBX", dbx)
            SetMember(frm, "m_cDataSetProcess", m_cData)
            ' With Nothing, SetMember returns the control, whose Text and Checked are then set: a
            ' Cancel button, and subfolders included, which the sub/b.dwg case relies on.
            SetMember(frm, "btnExit", Nothing).Text = "Cancel"
            SetMember(frm, "chkIncludeSubfolders", Nothing).Checked = True
            ' A one-element array of the nested AllFiles type, passed as RecursiveSearch's third
            ' argument.
            Dim foundFiles As Array = Array.CreateInstance(GetType(DWG_Indexer.Form1).Assembly.GetType("DWG_Indexer.Module1+AllFiles"), 1)
            ' The folder passed ends in "/", as NewFolder gives it.
            GetType(DWG_Indexer.Form1).GetMethod("RecursiveSearch", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {m_sDrawings, "*.dwg", foundFiles})
            dbx.CloseAutoCAD()
        End Using
    End Sub

    ''' <summary>
    ''' Sets a private field of the form (when a value is given) and returns the member's value.
    ''' </summary>
    Private Shared Function SetMember(ByVal frm As DWG_Indexer.Form1, ByVal sName As String, ByVal oValue As Object) As Object
        Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' A non-Nothing value is written to the named field; a Nothing value is never written.
        If oValue IsNot Nothing Then GetType(DWG_Indexer.Form1).GetField(sName, flags).SetValue(frm, oValue)
        ' With Nothing, the named member is read as a property; WithEvents controls such as
        ' btnExit are properties in VB.
        If oValue Is Nothing Then Return GetType(DWG_Indexer.Form1).GetProperty(sName, flags).GetValue(frm)
        Return oValue
    End Function

    Private Function Count(ByVal sSQL As String) As Long
        Return CLng(m_cData.ExecuteScalar(sSQL))
    End Function

    Private Function Message(ByVal sFileName As String) As String
        ' The folder is looked up with a trailing backslash: for "sub/b.dwg" that is
        ' <drawings>/sub\ and "b.dwg".
        Return m_cData.FindFileInDB(Path.GetDirectoryName(m_sDrawings & sFileName) & "\", Path.GetFileName(sFileName)).Tables(0).Rows(0)("Message").ToString
    End Function

    <Fact>
    Public Sub A_new_drawing_is_indexed_with_its_texts_blocks_and_references()
        ' The apostrophe in "Bob's Plan.dwg" checks that quotes in file names pass through the
        ' indexing and FindFileInDB.
        File.WriteAllLines(m_sDrawings & "Bob's Plan.dwg", {"MODEL TEXT Pump P-101", "PAPER TEXT Title: Plan", "BLOCK VALVE", "BLOCK VALVE TEXT V-1", "BLOCK TAG", "MODEL INSERT VALVE", "PAPER INSERT TAG"})
        Index()

        Dim ds As DataSet = m_cData.FindFileInDB(m_sDrawings.TrimEnd("/"c) & "\", "Bob's Plan.dwg")
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Assert.StartsWith("Indexed on: ", ds.Tables(0).Rows(0)("Message").ToString)
        Dim iFileID As Integer = CInt(ds.Tables(0).Rows(0)("FileID"))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbTextItems WHERE TextInModelSpace = 'Pump P-101' AND FileID = " & iFileID))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbTextItems WHERE TextInPaperSpace = 'Title: Plan'"))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbTextItems WHERE TextInBlocks = 'V-1'"))
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbBlockDefinitions WHERE Name IN ('VALVE', 'TAG')"))
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbBlockReferences WHERE EffectiveName IN ('VALVE', 'TAG')"))

        Dim sFiles As String = "", sBlockDef As String = "", sBlockRef As String = "", sText As String = "", sLayers As String = ""
        ' ReadTotals fills the five strings by reference, each ending in its count: 3 texts are
        ' the model, paper and block ones.
        m_cData.ReadTotals(sFiles, sBlockDef, sBlockRef, sText, sLayers)
        Assert.EndsWith(" 1", sFiles)
        Assert.EndsWith(" 2", sBlockDef)
        Assert.EndsWith(" 2", sBlockRef)
        Assert.EndsWith(" 3", sText)
        Assert.EndsWith(" 0", sLayers)
    End Sub

    <Fact>
    Public Sub Unchanged_drawings_are_skipped_and_unfinished_or_changed_ones_read_again()
        Directory.CreateDirectory(m_sDrawings & "sub")
        File.WriteAllLines(m_sDrawings & "a.dwg", {"MODEL TEXT one"})
        File.WriteAllLines(m_sDrawings & "sub/b.dwg", {"MODEL TEXT two", "BLOCK B1"})
        Index()
        ' Subfolders are included, so sub/b.dwg is indexed beside a.dwg.
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbFiles"))
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbTextItems"))

        ' Unchanged: nothing is added.
        Index()
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbFiles"))
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbTextItems"))

        ' Unfinished (cancelled after its entities were saved): read again, not twice.
        m_cData.ExecuteNonQuery("UPDATE tbFiles SET Message = 'Indexing not completed!' WHERE FileName = 'b.dwg'")
        Index()
        ' B1 is still there once, so the earlier entities are removed before b.dwg is read again.
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbBlockDefinitions"))
        Assert.StartsWith("Indexed on: ", Message("sub/b.dwg"))

        ' Changed: its old entities go and the new ones come.
        File.WriteAllLines(m_sDrawings & "a.dwg", {"MODEL TEXT uno", "MODEL TEXT due"})
        ' The write time is pushed a minute ahead so that the change is seen even within the file
        ' system's time resolution.
        File.SetLastWriteTime(m_sDrawings & "a.dwg", Now.AddMinutes(1))
        Index()
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbFiles"))
        ' The old text "one" is gone, so a changed file's entities are replaced, not added to.
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM tbTextItems WHERE TextInModelSpace = 'one'"))
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbTextItems WHERE TextInModelSpace IN ('uno', 'due')"))
    End Sub

    <Fact>
    Public Sub An_unreadable_drawing_is_recorded_with_an_error()
        ' The second line makes the drawing unreadable, although the first is valid.
        File.WriteAllLines(m_sDrawings & "bad.dwg", {"MODEL TEXT fine", "not a drawing"})
        Index()
        Assert.StartsWith("Error: Could not open file on: ", Message("bad.dwg"))
        ' Even the valid "fine" text is not stored for a file that fails.
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM tbTextItems"))
    End Sub

    <Fact>
    Public Sub DeleteEntitiesData_keeps_the_file_row()
        File.WriteAllLines(m_sDrawings & "a.dwg", {"MODEL TEXT one", "BLOCK B1", "MODEL INSERT B1"})
        File.WriteAllLines(m_sDrawings & "c.dwg", {"MODEL TEXT three"})
        Index()
        Dim iFileID As Integer = CInt(m_cData.FindFileInDB(m_sDrawings.TrimEnd("/"c) & "\", "a.dwg").Tables(0).Rows(0)("FileID"))
        ' Only a.dwg's entities go; c.dwg's text stays, hence one text item below.
        m_cData.DeleteEntitiesData(iFileID)
        Assert.Equal(2L, Count("SELECT COUNT(*) FROM tbFiles"))
        Assert.Equal(0L, Count("SELECT COUNT(*) FROM tbBlockDefinitions") + Count("SELECT COUNT(*) FROM tbBlockReferences"))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbTextItems"))
    End Sub

    <Fact>
    Public Sub Compacting_keeps_the_data_and_delete_all_then_index_starts_anew()
        File.WriteAllLines(m_sDrawings & "a.dwg", {"MODEL TEXT one", "BLOCK B1", "MODEL INSERT B1"})
        Index()
        DWG_Indexer.clsAccess_Local.CompactRepairAccessDB(m_sDbFile)
        ' A single file afterwards shows that the compacted copy replaced the database and no
        ' other file was left behind.
        Assert.Single(Directory.GetFiles(Path.GetDirectoryName(m_sDbFile)))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbBlockDefinitions"))

        ' A layer row is added so that DeleteAllExistingData is seen to clear tbLayers too.
        m_cData.ExecuteNonQuery("INSERT INTO tbLayers (FileID) VALUES (1)")
        m_cData.DeleteAllExistingData()
        For Each sTable As String In {"tbFiles", "tbBlockDefinitions", "tbBlockReferences", "tbTextItems", "tbLayers"}
            Assert.Equal(0L, m_cData.GetFilesCount(sTable))
        Next
        DWG_Indexer.clsAccess_Local.CompactRepairAccessDB(m_sDbFile, "DB_PASSWORD_PLACEHOLDER")
        Assert.Single(Directory.GetFiles(Path.GetDirectoryName(m_sDbFile)))
        Index()
        ' After everything is deleted, a.dwg is indexed again as a new file.
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbFiles"))
        Assert.Equal(1L, Count("SELECT COUNT(*) FROM tbBlockReferences"))
    End Sub
End Class
