''' <summary>
''' Searches an index of drawing files held in tbFiles and its child tables tbTextItems,
''' tbBlockDefinitions and tbBlockReferences, and deletes a file's rows from those tables.
''' GetEntities takes seven criteria strings. When all of them are blank it falls back to GetAllRec.
''' Otherwise it joins only the child tables that have criteria, adds one LIKE filter and one output
''' column per non-blank criterion, and passes the SQL to the inherited GetDataSet. Criterion values
''' go through SqlText before they are concatenated into the query. DeleteOrphanFileEntries removes
''' one FileID from each table, and from tbLayers too, through the inherited ExecuteNonQuery.
''' </summary>
Public Class clsAccess_Local
    Inherits Base.Business.BusinessObject
    ''' <summary>
    ''' Returns every file row with path, name and FileID, the same leading columns GetEntities
    ''' produces, so callers can read results from either path alike. The tbFiles-qualified column
    ''' names require the source named by TableName to expose that table.
    ''' </summary>
    Public Function GetAllRec() As DataSet
        Dim cmd As String
        cmd = "SELECT  tbFiles.FilePath as [File Path], tbFiles.FileName as [File Name], FileID FROM " & TableName
        Return GetDataSet(cmd)
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Brien
    ''' becomes O''Brien. Nothing is returned unchanged, and all other characters, LIKE wildcards
    ''' included, pass through as they are.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then
            Return sValue
        End If
        Return sValue.Replace("'", "''")
    End Function

    Public Function GetEntities(ByVal sTextInModelSpaceCriteria As String, ByVal sTextPaperSpaceCriteria As String, ByVal sTextInBlocksCriteria As String, ByVal sBlockDefinitionsCriteria As String, ByVal sBlockReferencesCriteria As String, ByVal sFilePathCriteria As String, ByVal sFileNameCriteria As String) As DataSet

        ' Each criterion is trimmed only for this emptiness test; the untrimmed value is what goes
        ' into the query. Passing Nothing for any criterion throws here, because Trim is called on
        ' it. With all seven blank the caller gets the unfiltered list.
        If sTextInModelSpaceCriteria.Trim.Length = 0 And sTextPaperSpaceCriteria.Trim.Length = 0 And sTextInBlocksCriteria.Trim.Length = 0 And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length = 0 And sFilePathCriteria.Trim.Length = 0 And sFileNameCriteria.Trim.Length = 0 Then
            Return GetAllRec()
        End If
        Dim sSQL As String
        sSQL = " SELECT DISTINCT " & _
        " tbFiles.FilePath AS [File Path], " & _
        " tbFiles.FileName AS [File Name], " & _
        IIf(sTextInModelSpaceCriteria.Trim.Length > 0, " tbTextItems.TextInModelSpace AS [Text in Model Space], ", "").ToString & _
        IIf(sTextPaperSpaceCriteria.Trim.Length > 0, " tbTextItems.TextInPaperSpace as [Text in Paper Space], ", "").ToString & _
        IIf(sTextInBlocksCriteria.Trim.Length > 0, " tbTextItems.TextInBlocks as [Text in Blocks], ", "").ToString & _
        IIf(sBlockDefinitionsCriteria.Trim.Length > 0, " tbBlockDefinitions.Name as [Block Definitions], ", "").ToString & _
        IIf(sBlockReferencesCriteria.Trim.Length > 0, " tbBlockReferences.EffectiveName as [Block References], ", "").ToString & _
        " tbFiles.FileID " & _
        " FROM  (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID )  INNER JOIN tbBlockDefinitions ON tbFiles.FileID = tbBlockDefinitions.FileID )  INNER JOIN tbBlockReferences ON tbFiles.FileID = tbBlockReferences.FileID  WHERE " & _
        " 1 = 1 " & _
        IIf(sTextInModelSpaceCriteria.Trim.Length > 0, " AND tbTextItems.TextInModelSpace LIKE '" & SqlText(sTextInModelSpaceCriteria) & "' ", "").ToString & _
        IIf(sTextPaperSpaceCriteria.Trim.Length > 0, " AND tbTextItems.TextInPaperSpace LIKE '" & SqlText(sTextPaperSpaceCriteria) & "' ", "").ToString & _
        IIf(sTextInBlocksCriteria.Trim.Length > 0, " AND tbTextItems.TextInBlocks LIKE '" & SqlText(sTextInBlocksCriteria) & "' ", "").ToString & _
        IIf(sBlockDefinitionsCriteria.Trim.Length > 0, " AND tbBlockDefinitions.Name LIKE '" & SqlText(sBlockDefinitionsCriteria) & "' ", "").ToString & _
        IIf(sBlockReferencesCriteria.Trim.Length > 0, " AND tbBlockReferences.EffectiveName LIKE '" & SqlText(sBlockReferencesCriteria) & "' ", "").ToString & _
        IIf(sFilePathCriteria.Trim.Length > 0, " AND tbFiles.FilePath LIKE '" & SqlText(sFilePathCriteria) & "' ", "").ToString & _
        IIf(sFileNameCriteria.Trim.Length > 0, " AND tbFiles.FileName LIKE '" & SqlText(sFileNameCriteria) & "' ", "").ToString


        ' Any of the three text criteria means tbTextItems must be joined, because all three of
        ' those columns live in that table.
        Dim bTextItems As Boolean
        If sTextInModelSpaceCriteria.Trim.Length > 0 Or _
        sTextPaperSpaceCriteria.Trim.Length > 0 Or _
        sTextInBlocksCriteria.Trim.Length > 0 Then
            bTextItems = True
        Else
            bTextItems = False
        End If

        Dim sTableFilter As String
        ' Picks the join from three flags (text, block definitions, block references), and the
        ' chain covers all eight combinations. Only tables that have a criterion are joined,
        ' because an inner join drops a file with no rows in a joined table. For example, with
        ' only a text criterion, a drawing without block references still matches. Nested
        ' parentheses group joins of more than two tables.
        If bTextItems = True And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length = 0 Then
            sTableFilter = " tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID "

        ElseIf bTextItems = False And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length = 0 Then
            sTableFilter = " tbFiles INNER JOIN tbBlockDefinitions ON tbFiles.FileID = tbBlockDefinitions.FileID "

        ElseIf bTextItems = False And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            sTableFilter = " tbFiles INNER JOIN tbBlockReferences ON tbFiles.FileID = tbBlockReferences.FileID "

        ElseIf bTextItems = True And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length = 0 Then
            sTableFilter = " (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID )  INNER JOIN tbBlockDefinitions ON tbFiles.FileID = tbBlockDefinitions.FileID ) "

        ElseIf bTextItems = True And sBlockDefinitionsCriteria.Trim.Length = 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            sTableFilter = " (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID )  INNER JOIN tbBlockReferences ON tbFiles.FileID = tbBlockReferences.FileID ) "

        ElseIf bTextItems = False And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            sTableFilter = " (( tbFiles INNER JOIN tbBlockDefinitions ON tbFiles.FileID = tbBlockDefinitions.FileID )  INNER JOIN tbBlockReferences ON tbFiles.FileID = tbBlockReferences.FileID ) "

        ElseIf bTextItems = True And sBlockDefinitionsCriteria.Trim.Length > 0 And sBlockReferencesCriteria.Trim.Length > 0 Then
            sTableFilter = " (( tbFiles INNER JOIN tbTextItems ON tbFiles.FileID = tbTextItems.FileID )  INNER JOIN tbBlockDefinitions ON tbFiles.FileID = tbBlockDefinitions.FileID )  INNER JOIN tbBlockReferences ON tbFiles.FileID = tbBlockReferences.FileID "

        Else
            ' No child-table criterion was given, so only path or name filters can apply and
            ' tbFiles is queried alone.
            sTableFilter = " tbFiles "

        End If

        ' Output columns appear only for the criteria supplied, so the result has three to eight
        ' columns with FileID always last. DISTINCT collapses the repeated rows a file yields when
        ' it has several matching child rows. The WHERE starts with 1 = 1 so that each filter can
        ' be appended with a leading AND. Each criterion is the whole LIKE pattern, so callers
        ' must add any wildcards themselves; without them the match is exact.
        sSQL = " SELECT DISTINCT " & _
        " tbFiles.FilePath AS [File Path], " & _
        " tbFiles.FileName AS [File Name], " & _
        IIf(sTextInModelSpaceCriteria.Trim.Length > 0, " tbTextItems.TextInModelSpace AS [Text in Model Space], ", "").ToString & _
        IIf(sTextPaperSpaceCriteria.Trim.Length > 0, " tbTextItems.TextInPaperSpace as [Text in Paper Space], ", "").ToString & _
        IIf(sTextInBlocksCriteria.Trim.Length > 0, " tbTextItems.TextInBlocks as [Text in Blocks], ", "").ToString & _
        IIf(sBlockDefinitionsCriteria.Trim.Length > 0, " tbBlockDefinitions.Name as [Block Definitions], ", "").ToString & _
        IIf(sBlockReferencesCriteria.Trim.Length > 0, " tbBlockReferences.EffectiveName as [Block References], ", "").ToString & _
        " tbFiles.FileID " & _
        " FROM  " & _
        sTableFilter & _
        " WHERE " & _
        " 1 = 1 " & _
        IIf(sTextInModelSpaceCriteria.Trim.Length > 0, " AND tbTextItems.TextInModelSpace LIKE '" & SqlText(sTextInModelSpaceCriteria) & "' ", "").ToString & _
        IIf(sTextPaperSpaceCriteria.Trim.Length > 0, " AND tbTextItems.TextInPaperSpace LIKE '" & SqlText(sTextPaperSpaceCriteria) & "' ", "").ToString & _
        IIf(sTextInBlocksCriteria.Trim.Length > 0, " AND tbTextItems.TextInBlocks LIKE '" & SqlText(sTextInBlocksCriteria) & "' ", "").ToString & _
        IIf(sBlockDefinitionsCriteria.Trim.Length > 0, " AND tbBlockDefinitions.Name LIKE '" & SqlText(sBlockDefinitionsCriteria) & "' ", "").ToString & _
        IIf(sBlockReferencesCriteria.Trim.Length > 0, " AND tbBlockReferences.EffectiveName LIKE '" & SqlText(sBlockReferencesCriteria) & "' ", "").ToString & _
                IIf(sFilePathCriteria.Trim.Length > 0, " AND tbFiles.FilePath LIKE '" & SqlText(sFilePathCriteria) & "' ", "").ToString & _
        IIf(sFileNameCriteria.Trim.Length > 0, " AND tbFiles.FileName LIKE '" & SqlText(sFileNameCriteria) & "' ", "").ToString

        Return GetDataSet(sSQL)

    End Function
    Public Sub DeleteOrphanFileEntries(ByVal sValue As String)
        Dim lFileID As Long
        ' Only text that parses as a whole number goes on. Anything else, including Nothing,
        ' returns without deleting. This keeps the concatenated statements numeric, although
        ' sValue itself, not lFileID, is what gets inserted.
        If Not Long.TryParse(sValue, lFileID) Then
            Exit Sub
        End If

        Dim sSQL As String
        ' The file's child rows are removed first, then its tbFiles row, then its tbLayers rows,
        ' and each statement is sent as a separate call.
        sSQL = "DELETE FROM tbTextItems WHERE tbTextItems.FileID = " & sValue & ";"
        Me.ExecuteNonQuery(sSQL)

        sSQL = "DELETE FROM tbBlockDefinitions WHERE tbBlockDefinitions.FileID = " & sValue & ";"
        Me.ExecuteNonQuery(sSQL)

        sSQL = "DELETE FROM tbBlockReferences WHERE tbBlockReferences.FileID = " & sValue & ";"
        Me.ExecuteNonQuery(sSQL)

        sSQL = "DELETE FROM tbFiles WHERE tbFiles.FileID = " & sValue & ";"
        Me.ExecuteNonQuery(sSQL)

        sSQL = "DELETE FROM tbLayers WHERE tbLayers.FileID = " & sValue & ";"
        Me.ExecuteNonQuery(sSQL)
    End Sub

End Class
