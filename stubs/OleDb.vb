' Stand-in for System.Data.OleDb (OleDbConnection, OleDbDataAdapter, OleDbSchemaGuid), whose
' connection throws NotImplementedException under Mono. It is compiled into BatchMailer, where it
' takes precedence over System.Data's types, and hands on to ODBC: the provider that Provider= names
' is taken as the ODBC driver, so Provider=SQLite3;Database=/path/list.db opens
' Driver={SQLite3};Database=/path/list.db.
Imports System.Data.Common
Imports System.Data.Odbc

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection
        Implements IDisposable

        Private catalog As New ADODB.Connection
        Private _connectionString As String = ""

        Public Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal Value As String)
                _connectionString = Value
            End Set
        End Property

        Private Function part(ByVal key As String) As String
            Dim builder As New DbConnectionStringBuilder
            builder.ConnectionString = _connectionString
            If builder.ContainsKey(key) Then Return builder(key).ToString
            Return ""
        End Function

        Friend ReadOnly Property OdbcConnectionString() As String
            Get
                Dim builder As New DbConnectionStringBuilder
                builder.ConnectionString = _connectionString
                builder.Remove("Provider")
                Return "Driver={" & part("Provider") & "};" & builder.ConnectionString
            End Get
        End Property

        Public ReadOnly Property DataSource() As String
            Get
                ' Unlike System.Data.OleDb, where DataSource reports only the Data Source keyword,
                ' this falls back to the Database keyword when Data Source is absent or empty.
                If part("Data Source") <> "" Then Return part("Data Source")
                Return part("Database")
            End Get
        End Property

        Public ReadOnly Property Database() As String
            Get
                Return part("Initial Catalog")
            End Get
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If catalog.State = ADODB.ObjectStateEnum.adStateOpen Then Return ConnectionState.Open
                Return ConnectionState.Closed
            End Get
        End Property

        Public Sub Open()
            catalog.Open(OdbcConnectionString)
        End Sub

        Public Sub Close()
            catalog.Close()
        End Sub

        ' Only the Tables schema is served: TABLE_NAME and TABLE_TYPE, filtered by the restrictions
        ' (catalog, schema, table name, table type).
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            Dim tables As New DataTable("Tables")
            tables.Columns.Add("TABLE_NAME")
            tables.Columns.Add("TABLE_TYPE")
            Dim r As ADODB.Recordset = catalog.OpenSchema(ADODB.SchemaEnum.adSchemaTables, restrictions)
            Do Until r.EOF
                tables.Rows.Add(New Object() {r.Fields("TABLE_NAME").Value, r.Fields("TABLE_TYPE").Value})
                r.MoveNext()
            Loop
            r.Close()
            Return tables
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private adapter As OdbcDataAdapter

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            ' Only the connection's string is passed on, so Fill runs on an ODBC connection of its
            ' own, not on the given OleDbConnection, whose open or closed state is neither used
            ' nor changed.
            adapter = New OdbcDataAdapter(selectCommandText, selectConnection.OdbcConnectionString)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return adapter.Fill(dataTable)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            adapter.Dispose()
        End Sub
    End Class

End Namespace
