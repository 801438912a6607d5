Imports System.Data
Imports Base.Business

Namespace Business

    ''' <summary>
    ''' Holds the indexed drawing data: files, block definitions, block references, text items and
    ''' layers, each linked by FileID.
    ''' </summary>
    Public Class clsDataSetProcess
        Inherits BusinessObject

        Private m_dsFiles As DataSet        'tbFiles
        Private m_dsBlockDef As DataSet     'tbBlockDefinitions
        Private m_dsBlockRef As DataSet     'tbBlockReferences
        Private m_dsLayers As DataSet       'tbLayers
        Private m_dsText As DataSet         'tbTextItems

        Public Sub New(ByVal sDataAccess As String)
            MyBase.New(sDataAccess)
        End Sub

        ''' <summary>
        ''' Each output string gets a padded label so the totals line up in a fixed-width list. When
        ''' a count comes back negative, a message box is shown and that ByRef string keeps its
        ''' previous value.
        ''' </summary>
        Public Sub ReadTotals(ByRef sFiles As String, ByRef sBlockDefinitions As String, ByRef sBlockReferences As String, ByRef sTextItems As String, ByRef sLayers As String)
            Dim lCount As Long
            lCount = GetFilesCount("tbFiles")
            If lCount < 0 Then MsgBox("Error executing query: Files") Else sFiles = "Total Files:                             " & lCount.ToString
            lCount = GetFilesCount("tbBlockDefinitions")
            If lCount < 0 Then MsgBox("Error executing query: Block Definitions") Else sBlockDefinitions = "Total Block Definitions:          " & lCount.ToString
            lCount = GetFilesCount("tbBlockReferences")
            If lCount < 0 Then MsgBox("Error executing query: Block References") Else sBlockReferences = "Total Block References:        " & lCount.ToString
            lCount = GetFilesCount("tbTextItems")
            If lCount < 0 Then MsgBox("Error executing query: Text") Else sTextItems = "Total Text Items:                    " & lCount.ToString
            lCount = GetFilesCount("tbLayers")
            If lCount < 0 Then MsgBox("Error executing query: Layers") Else sLayers = "Total Layers:                          " & lCount.ToString
        End Sub

        ''' <summary>
        ''' COUNT([FileID]) skips rows whose FileID is NULL. Callers treat a negative result as a
        ''' failed query.
        ''' </summary>
        Public Function GetFilesCount(ByRef sTableName As String) As Long
            Dim sql As String = "SELECT COUNT([FileID]) FROM " & sTableName
            Return ExecuteScalar(sql)
        End Function
        '***************************************************************************************************
        'Name:          InitializeDataSets
        'Synopsis:      Gets a datatable and it's structure for each of the tables used.
        '               Used for shorthand throughout the application.
        'Modifications:
        '***************************************************************************************************
        Public Sub InitializeDataSets()

            ' GetMaxRec reads TableName, so it must be set before each call. After this method
            ' runs, TableName is left as "tbTextItems", which GetAllRec then uses.
            TableName = "tbFiles"
            ' AddFileData appends to this DataSet, so this method must run first.
            m_dsFiles = GetMaxRec()

            TableName = "tbBlockDefinitions"
            m_dsBlockDef = GetMaxRec()

            TableName = "tbBlockReferences"
            m_dsBlockRef = GetMaxRec()

            TableName = "tbLayers"
            m_dsLayers = GetMaxRec()

            TableName = "tbTextItems"
            m_dsText = GetMaxRec()

        End Sub
        ''' <summary>
        ''' Reads at most one row, enough to get the table's column layout. On an empty table it
        ''' returns the layout with no rows.
        ''' </summary>
        Public Function GetMaxRec() As DataSet
            Dim sql As String = "SELECT TOP 1 * FROM " & TableName
            Return GetDataSet(sql)
        End Function
        '***************************************************************************************************
        'Name:              DeleteAllExistingData
        'Synopsis:          Clears table of rows so it's ready to be filled broadly with data.
        'Modifications:
        Public Sub DeleteAllExistingData()

            ' The returned counts are ignored. An empty table is not an error here.
            Dim lRowsDeleted As Long

            lRowsDeleted = DeleteAllTableRows("tbFiles")
            If lRowsDeleted < 1 Then
                'No rows yet to be deleted.
            End If

            lRowsDeleted = DeleteAllTableRows("tbBlockDefinitions")
            If lRowsDeleted < 1 Then
                'No rows yet to be deleted.
            End If

            lRowsDeleted = DeleteAllTableRows("tbBlockReferences")
            If lRowsDeleted < 1 Then
                'No rows yet to be deleted.
            End If

            lRowsDeleted = DeleteAllTableRows("tbTextItems")
            If lRowsDeleted < 1 Then
                'No rows yet to be deleted.
            End If

            lRowsDeleted = DeleteAllTableRows("tbLayers")
            If lRowsDeleted < 1 Then
                'No rows yet to be deleted.
            End If

        End Sub
        '***************************************************************************************************
        'Name:          DeleteAllTableRows
        'Synopsis:      Deletes all rows from specific table.
        '               Returns number of rows deleted.
        'Modifications:
        Public Function DeleteAllTableRows(ByRef sTableName As String) As Long
            Dim sql As String = "DELETE FROM " & sTableName & " ;"
            Return ExecuteNonQuery(sql)
        End Function
        '************************************************************************
        'Name:          FindFileInDB
        'Synopsis:      Returns the rows of tbFiles matching the path and file name.
        '               Parameters: path ("FilePath") and file name ("FileName")
        'Modifications:
        Public Function FindFileInDB(ByVal sDirectoryName As String, ByVal sFileName As String) As DataSet
            ' Single quotes are doubled so names with an apostrophe still match. For example,
            ' Bob's Plan.dwg becomes 'Bob''s Plan.dwg' in the SQL.
            TableName = "tbFiles"
            'SQL expression must generate a DataSet containing rows matched with existing database files.
            'Still can contain single quotes (sFileName with quotes).
            Dim sql As String = "SELECT * FROM tbFiles" & " WHERE " & _
                    "FilePath = '" & sDirectoryName.Replace("'", "''") & _
                    "' AND FileName = '" & sFileName.Replace("'", "''") & "' ;"
            Return GetDataSet(sql)
        End Function
        '************************************************************************
        'Name:          AddFileData
        'Synopsis:      Adds a DataRow of new file to m_dsFiles.
        '               Returns the FileID of the last added row.
        'Modifications:
        Public Function AddFileData(ByVal clsInfo As System.IO.FileInfo, ByVal sDirectoryName As String, ByVal sReadEntitiesResult As String) As Integer
            ' Rows.Add() with no values attaches an empty row to the table at once. FileID is not
            ' set here; the saved row gets its ID from the database.
            Dim Row As DataRow = m_dsFiles.Tables(0).Rows.Add()
            Row("FilePath") = sDirectoryName
            Row("FileName") = clsInfo.Name
            Row("DateModified") = clsInfo.LastWriteTime
            Row("Message") = sReadEntitiesResult
            Dim iRowsAdded As Integer = SaveDataSet(m_dsFiles)
            ' A save that writes no row raises an exception instead of returning an ID.
            If iRowsAdded < 1 Then Throw New Exception("Rows updated: " & iRowsAdded.ToString)
            ' The returned ID is the highest FileID in tbFiles after the save, taken as the new
            ' row's ID.
            Return GetLastIndex()
        End Function
        Public Function GetLastIndex() As Integer
            Dim sql As String = "SELECT MAX(FileID) FROM " & m_dsFiles.Tables(0).TableName
            Return CInt(ExecuteScalar(sql))
        End Function
        '***************************************************************************************************
        'Name:          UpdateFileMessage
        'Synopsis:      Updates existing row of file with particular message parameter and timestamp.
        'Modifications:
        Public Function UpdateFileMessage(ByVal clsInfo As System.IO.FileInfo, ByVal iFileID As Integer, ByVal sMessage As String) As Integer
            ' A row with iFileID must exist; with no match, Rows(0) throws.
            TableName = "tbFiles"
            Dim dsFiles As DataSet = GetDataSet("SELECT * FROM tbFiles WHERE FileID = " & iFileID & " ;")
            dsFiles.Tables(0).Rows(0)("Message") = sMessage
            ' Stores the file's own last write time, not the time of this update.
            dsFiles.Tables(0).Rows(0)("DateModified") = clsInfo.LastWriteTime
            Dim iRowsAdded As Integer = SaveDataSet(dsFiles)
            If iRowsAdded < 1 Then Throw New Exception("Rows updated: " & iRowsAdded.ToString)
        End Function
        '***************************************************************************************************
        'Name:          DeleteEntitiesData
        'Synopsis:      Deletes the entity rows of a file from the entity tables.
        'Modifications:
        Public Function DeleteEntitiesData(ByVal iFileID As Integer) As Boolean
            'Delete Block definitions data or row.
            Dim sql As String = "DELETE FROM " & "tbBlockDefinitions" & " WHERE FileID = " & iFileID & " ;"
            ' Only the entity tables are cleared. The file's row in tbFiles is left in place.
            ExecuteNonQuery(sql)

            'Delete Block definitions properties data or row.
            sql = "DELETE FROM " & "tbBlockDefinitions" & " WHERE FileID = " & iFileID & " ;"
            ExecuteNonQuery(sql)

            'Delete Block references data or row.
            sql = "DELETE FROM " & "tbBlockReferences" & " WHERE FileID = " & iFileID & " ;"
            ExecuteNonQuery(sql)

            'Delete Text data or row.
            sql = "DELETE FROM " & "tbTextItems" & " WHERE FileID = " & iFileID & " ;"
            ExecuteNonQuery(sql)

            'Delete Layers data or row.
            sql = "DELETE FROM " & "tbLayers" & " WHERE FileID = " & iFileID & " ;"
            ExecuteNonQuery(sql)

        End Function

        '***************************************************************************************************
        Public ReadOnly Property Get_dsBlockDef() As DataSet
            Get
                Return m_dsBlockDef
            End Get
        End Property

        Public ReadOnly Property Get_dsBlockRef() As DataSet
            Get
                Return m_dsBlockRef
            End Get
        End Property

        Public ReadOnly Property Get_dsText() As DataSet
            Get
                Return m_dsText
            End Get
        End Property


        '************************************************************************
        'Name:          GetAllRec
        'Synopsis:      Returns all rows of the current table.
        'Modifications:
        Public Function GetAllRec() As DataSet
            ' Returns the whole table named by TableName, with no row limit.
            Dim sql As String = "SELECT * FROM " & TableName
            Return GetDataSet(sql)
        End Function
        '************************************************************************
    End Class
End Namespace
