'***************************************************************************************************
' STAND-IN for DAO's DBEngine (COM), compiled into DWG Indexer only off Windows, with the one method
' that clsAccess_Local calls. The drawings database is SQLite here (see stubs/OleDb): CompactDatabase
' writes the compacted copy with SQLite's VACUUM INTO, and fails if that file exists, as DAO does.
' Locale, options and password are ignored.
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.dao

    Friend Class DBEngine

        Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            SrcName = SrcName.Replace("\", System.IO.Path.DirectorySeparatorChar)
            DstName = DstName.Replace("\", System.IO.Path.DirectorySeparatorChar)
            If System.IO.File.Exists(DstName) Then Throw New System.IO.IOException("Database already exists: " & DstName)
            Using cn As New SqliteConnection("Data Source=" & SrcName & ";FailIfMissing=True")
                cn.Open()
                Dim cmd As New SqliteCommand("VACUUM INTO @DstName", cn)
                cmd.Parameters.AddWithValue("@DstName", DstName)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
