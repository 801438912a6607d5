Option Strict Off
Option Explicit On

Namespace Business

    '***************************************************************************************************
    'Name:          BusinessObject
    'Synopsis:      Base class of the data classes. Runs SQL on one database through OleDb (the default,
    '               "DataAccessOleDb") or ODBC ("DataAccessOdbc"); each call opens and closes its own
    '               connection.
    '***************************************************************************************************
    Public Class BusinessObject

#Region "Variables"
        Private m_sDataAccess As String = "DataAccessOleDb"  'DataAccessOleDb or DataAccessOdbc
        Private m_sConnectionString As String               'Connection string of the database
        Private m_sTableName As String                      'Name given to the table that GetDataSet fills
#End Region

        Public Sub New()
        End Sub

        Public Sub New(ByVal sDataAccess As String)
            m_sDataAccess = sDataAccess
        End Sub

        Public WriteOnly Property SetConnectionString() As String
            Set(ByVal value As String)
                m_sConnectionString = value
            End Set
        End Property

        Public Property TableName() As String
            Get
                Return m_sTableName
            End Get
            Set(ByVal value As String)
                m_sTableName = value
            End Set
        End Property

        Private ReadOnly Property IsOdbc() As Boolean
            Get
                Return m_sDataAccess = "DataAccessOdbc"
            End Get
        End Property

        '***************************************************************************************************
        'Name:          GetDataSet
        'Synopsis:      Runs a query and returns its rows in a new DataSet, in a table named TableName.
        '               Errors are thrown to the caller.
        '***************************************************************************************************
        Public Function GetDataSet(ByVal sSQL As String) As DataSet
            Dim ds As New DataSet
            If IsOdbc Then
                Using cn As New OdbcConnection(m_sConnectionString)
                    Dim da As New OdbcDataAdapter(sSQL, cn)
                    da.Fill(ds, m_sTableName)
                End Using
            Else
                Using cn As New OleDbConnection(m_sConnectionString)
                    Dim da As New OleDbDataAdapter(sSQL, cn)
                    da.Fill(ds, m_sTableName)
                End Using
            End If
            Return ds
        End Function

        '***************************************************************************************************
        'Name:          ExecuteNonQuery
        'Synopsis:      Runs an INSERT, UPDATE or DELETE and returns the rows affected. Errors are thrown.
        '***************************************************************************************************
        Public Function ExecuteNonQuery(ByVal sSQL As String) As Integer
            If IsOdbc Then
                Using cn As New OdbcConnection(m_sConnectionString)
                    cn.Open()
                    Return New OdbcCommand(sSQL, cn).ExecuteNonQuery()
                End Using
            Else
                Using cn As New OleDbConnection(m_sConnectionString)
                    cn.Open()
                    Return New OleDbCommand(sSQL, cn).ExecuteNonQuery()
                End Using
            End If
        End Function

        '***************************************************************************************************
        'Name:          ExecuteScalar
        'Synopsis:      Returns the first column of the first row, or -1 when the query fails.
        '***************************************************************************************************
        Public Function ExecuteScalar(ByVal sSQL As String) As Object
            Try
                If IsOdbc Then
                    Using cn As New OdbcConnection(m_sConnectionString)
                        cn.Open()
                        Return New OdbcCommand(sSQL, cn).ExecuteScalar()
                    End Using
                Else
                    Using cn As New OleDbConnection(m_sConnectionString)
                        cn.Open()
                        Return New OleDbCommand(sSQL, cn).ExecuteScalar()
                    End Using
                End If
            Catch ex As Exception
                Return -1
            End Try
        End Function

        '***************************************************************************************************
        'Name:          SaveDataSet
        'Synopsis:      Writes the added, changed and deleted rows of ds.Tables(0) to the database table of
        '               the same name. Returns the number of rows written.
        '***************************************************************************************************
        Public Function SaveDataSet(ByVal ds As DataSet) As Integer
            Dim sTable As String = ds.Tables(0).TableName
            Dim sSQL As String = "SELECT * FROM " & sTable
            If IsOdbc Then
                Using cn As New OdbcConnection(m_sConnectionString)
                    Dim da As New OdbcDataAdapter(sSQL, cn)
                    Dim cb As New OdbcCommandBuilder(da)
                    Return da.Update(ds, sTable)
                End Using
            Else
                Using cn As New OleDbConnection(m_sConnectionString)
                    Dim da As New OleDbDataAdapter(sSQL, cn)
                    Dim cb As New OleDbCommandBuilder(da)
                    Return da.Update(ds, sTable)
                End Using
            End If
        End Function

    End Class

End Namespace
