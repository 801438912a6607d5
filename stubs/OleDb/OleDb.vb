'***************************************************************************************************
' STAND-IN, compiled into Base only off Windows: Mono has no OleDb (System.Data.OleDb throws
' NotImplementedException). These classes carry only the members that Base.Business.BusinessObject
' calls, and hand the work to SQLite through Mono.Data.Sqlite. The connection string's Data Source is
' the database file, which must exist, as with Jet; Provider, Mode and passwords are ignored. SQL goes
' through unchanged but for Jet's SELECT TOP n (made LIMIT n) and Oracle's NVL( and (+).
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal sConnectionString As String)
            Dim csb As New System.Data.Common.DbConnectionStringBuilder()
            csb.ConnectionString = sConnectionString
            Sqlite = New SqliteConnection("Data Source=" & DataSourcePath(csb("Data Source").ToString) & ";FailIfMissing=True")
        End Sub

        ''' <summary>
        ''' Paths written the Windows way keep working: the separators become this system's.
        ''' </summary>
        Friend Shared Function DataSourcePath(ByVal sPath As String) As String
            Return sPath.Replace("\", System.IO.Path.DirectorySeparatorChar)
        End Function

        ''' <summary>
        ''' Makes the SQL of Jet and Oracle that the callers write into SQLite's.
        ''' </summary>
        Friend Shared Function ToSqlite(ByVal sSQL As String) As String
            sSQL = Regex.Replace(sSQL, "\bNVL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
            sSQL = sSQL.Replace("(+)", "")
            Dim m As Match = Regex.Match(sSQL, "^\s*SELECT\s+(DISTINCT\s+)?TOP\s+(\d+)\s+(.*?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                sSQL = "SELECT " & m.Groups(1).Value & m.Groups(3).Value & " LIMIT " & m.Groups(2).Value
            End If
            Return sSQL
        End Function

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Sqlite.Dispose()
        End Sub
    End Class

    Friend Class OleDbCommand
        Private ReadOnly m_cmd As SqliteCommand

        Public Sub New(ByVal sSQL As String, ByVal cn As OleDbConnection)
            m_cmd = New SqliteCommand(OleDbConnection.ToSqlite(sSQL), cn.Sqlite)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return m_cmd.ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return m_cmd.ExecuteScalar()
        End Function
    End Class

    Friend Class OleDbDataAdapter
        Friend ReadOnly Sqlite As SqliteDataAdapter

        Public Sub New(ByVal sSQL As String, ByVal cn As OleDbConnection)
            Sqlite = New SqliteDataAdapter(OleDbConnection.ToSqlite(sSQL), cn.Sqlite)
        End Sub

        Public Function Fill(ByVal ds As DataSet, ByVal sTableName As String) As Integer
            Return Sqlite.Fill(ds, sTableName)
        End Function

        Public Function Update(ByVal ds As DataSet, ByVal sTableName As String) As Integer
            Return Sqlite.Update(ds, sTableName)
        End Function
    End Class

    Friend Class OleDbCommandBuilder
        Private ReadOnly m_cb As SqliteCommandBuilder

        Public Sub New(ByVal da As OleDbDataAdapter)
            m_cb = New SqliteCommandBuilder(da.Sqlite)
        End Sub
    End Class

End Namespace
