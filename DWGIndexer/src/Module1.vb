''' <summary>
''' Declares two value-type records: AllFiles keeps a file's details as strings alongside its
''' FileInfo, and nests an array of BlockProperties.
''' </summary>
Module Module1
    'Name:              Application: DWG Indexer
    'Synopsis:          Blocks contained in drawing properties.
    'Condensed version
    Public Structure AllFiles
        Public cInfo As System.IO.FileInfo
        Public sFileName As String
        Public sFilePath As String
        Public sFileSize As String
        Public sFileType As String
        Public sLastWriteTime As String
        Public sCreationTime As String
        Public sLastAccessTime As String
        Public sAttributes As String
        ''' <summary>
        ''' Stays Nothing until dimensioned with ReDim; copying an AllFiles copies only the array
        ''' reference, so both copies share one array.
        ''' </summary>
        Public BlockDefProp() As BlockProperties
    End Structure

    Public Structure BlockProperties
        Public sName As String
        Public iCount As Integer
        Public bIsXRef As Boolean
        Public bIsLayout As Boolean
        Public iUnits As Short
        Public bExplodable As Boolean
    End Structure

End Module
