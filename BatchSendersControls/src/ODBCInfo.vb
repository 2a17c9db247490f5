' Lists ODBC data sources through the native driver manager, lists tables through an ADO schema
' query, and reads column descriptions by a driver-specific route, returning each result as a
' DataTable filled row by row. GetDsnList allocates an environment handle, asks SQLDataSources for
' the first entry in the chosen direction and then for each next one, and passes every return code
' to ProcessODBCError, which raises the first diagnostic record as an exception.
' GetColumnDescriptions picks SQL Server extended properties or the Access column schema by the
' driver file the connection reports.
Option Explicit On 

Imports ADODB
Imports System.Data.Odbc

Public Class ODBCInfo

    Private Declare Function SQLAllocEnv Lib "ODBC32.DLL" (ByRef env As IntPtr) As Short
    Private Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal handleType As Int16, ByVal Handle As IntPtr) As Int16
    Private Declare Function SQLDataSources Lib "ODBC32.DLL" (ByVal WindowHandle As IntPtr, ByVal Direction As Int16, ByVal DSNBuffer As String, ByVal DSNBufferLength As Int16, ByRef DSNLength As Int16, ByVal DESCBuffer As String, ByVal DESCBufferLength As Int16, ByRef DESCLength As Int16) As Int16
    Private Declare Function SQLGetDiagRec Lib "odbc32.dll" (ByVal iHType As Int16, ByVal lHInput As IntPtr, ByVal iRecNumber As Int16, ByVal szSQLState As String, ByRef iNativeError As Int32, ByVal strMessageText As String, ByVal iBufferLength As Int16, ByRef iTextLength As Int16) As Int16

    ''' <summary>
    ''' Size in characters of both the name and description buffers handed to SQLDataSources; the
    ''' same value is passed as their declared lengths.
    ''' </summary>
    Private Const SQL_BUFFER_SIZE As Int16 = 1024
    ''' <summary>
    ''' ODBC fetch directions: FETCH_FIRST starts over all data sources, the USER and SYSTEM
    ''' variants start over only that kind, and FETCH_NEXT continues whichever walk was started.
    ''' </summary>
    Private Const SQL_FETCH_NEXT As Int16 = 1
    Private Const SQL_FETCH_FIRST As Int16 = 2
    Private Const SQL_FETCH_FIRST_USER As Int16 = 31
    Private Const SQL_FETCH_FIRST_SYSTEM As Int16 = 32

    Private Const SQL_SUCCESS As Int16 = 0
    Private Const SQL_SUCCESS_WITH_INFO As Int16 = 1
    Private Const SQL_NO_DATA As Int16 = 100

    Private Const SQL_HANDLE_ENV As Integer = 1
    Private Const SQL_HANDLE_DBC As Integer = 2
    Private Const SQL_HANDLE_STMT As Integer = 3
    Private Const SQL_HANDLE_DESC As Int16 = 4
    Private Const SQL_NULL_HANDLE As Int16 = 0

    Public Enum DsnTypes As Short
        All = 1
        User
        System
    End Enum

    Public Enum TableTypes As Short
        All = 1
        User
        System
        Views
    End Enum

    ''' <summary>
    ''' Returns a DsnList table with Name and Description columns, one row per data source of the
    ''' requested kind whose name and description are both nonblank.
    ''' </summary>
    Public Function GetDsnList(ByVal DsnType As DsnTypes) As DataTable

        Dim SourceName As String
        Dim SourceNameLength As Short = SQL_BUFFER_SIZE
        Dim SourceNameOut As Short
        Dim SourceDesc As String
        Dim SourceDescLength As Short = SQL_BUFFER_SIZE
        Dim SourceDescOut As Short

        Dim Env As IntPtr, RetVal, Direction As Int32
        Dim ProcessStart As Boolean = True
        Dim Found As Short

        Dim row As DataRow
        Dim dt As DataTable

        ' The error paths through ProcessODBCError and the normal end of the walk each free this
        ' environment handle before leaving.
        RetVal = SQLAllocEnv(Env)

        Try
            ProcessODBCError(Env, CType(RetVal, Short))
        Catch ex As Exception
            SQLFreeHandle(SQL_HANDLE_ENV, Env)
            Env = SQL_NULL_HANDLE
            Throw ex
        End Try

        Found = SQL_SUCCESS
        dt = New DataTable("DsnList")
        dt.Columns.Add(New DataColumn("Name"))
        dt.Columns.Add(New DataColumn("Description"))

        ' Example: DsnTypes.User (2) starts the walk with SQL_FETCH_FIRST_USER (31), so the later
        ' SQL_FETCH_NEXT calls return only user data sources.
        Select Case DsnType
            Case DsnTypes.All
                Direction = SQL_FETCH_FIRST
            Case DsnTypes.System
                Direction = SQL_FETCH_FIRST_SYSTEM
            Case DsnTypes.User
                Direction = SQL_FETCH_FIRST_USER
        End Select

        ' The loop continues while the last fetch returned success or success with info; Found
        ' starts at SQL_SUCCESS, so the first fetch always runs, and SQL_NO_DATA or an error code
        ' ends it.
        Do Until (Found <> SQL_SUCCESS) And (Found <> SQL_SUCCESS_WITH_INFO)
            ' Buffers are rebuilt as 1024 spaces each pass because the native call fills the
            ' string, and the lengths passed tell it how much room it has.
            SourceName = Space(SourceNameLength)
            SourceDesc = Space(SourceDescLength)

            If Not ProcessStart Then
                Found = SQLDataSources(Env, SQL_FETCH_NEXT, SourceName, SourceNameLength, SourceNameOut, SourceDesc, SourceDescLength, SourceDescOut)
            Else
                Found = SQLDataSources(Env, CType(Direction, Int16), SourceName, SourceNameLength, SourceNameOut, SourceDesc, SourceDescLength, SourceDescOut)
                ProcessStart = False
            End If

            Try
                ProcessODBCError(Env, Found)
            Catch ex As Exception
                SQLFreeHandle(SQL_HANDLE_ENV, Env)
                Env = SQL_NULL_HANDLE
                Throw ex
            End Try

            ' The returned lengths strip the space padding: a data source named Sales returns
            ' SourceNameOut 5, so only the first five characters are kept.
            Dim SNAME As String = SourceName.Substring(0, SourceNameOut)
            Dim SDESC As String = SourceDesc.Substring(0, SourceDescOut)

            ' A data source with a blank description is skipped rather than listed with an empty
            ' Description.
            If SNAME.Trim.Length > 0 And SDESC.Trim.Length > 0 Then
                row = dt.NewRow
                row.Item("Name") = SNAME.Trim
                row.Item("Description") = SDESC.Trim()
                dt.Rows.Add(row)
                row = Nothing
            End If
        Loop

        GetDsnList = dt
        SQLFreeHandle(SQL_HANDLE_ENV, Env)
        Env = SQL_NULL_HANDLE

        dt = Nothing
    End Function

    ''' <summary>
    ''' Shared, so it needs no instance; opens a closed connection first and returns TableList with
    ''' catalog, schema, name and type for each table the schema query reports.
    ''' </summary>
    Public Overloads Shared Function GetTableList(ByVal Conn As ADODB.Connection, ByVal Types As TableTypes) As DataTable
        If Conn Is Nothing Then Throw New ArgumentException()

        ' A failed Open is reported as a plain ArgumentException, so the provider's own message
        ' does not reach the caller.
        If Conn.State <> ObjectStateEnum.adStateOpen Then
            Try
                Conn.Open()
            Catch ex As Exception
                Throw New ArgumentException()
            End Try
        End If

        ' Restrictions follow the adSchemaTables order of catalog, schema, table name and type;
        ' Nothing leaves a slot unfiltered, so All returns every table type.
        Dim v As Object
        Select Case Types
            Case TableTypes.All
                v = New Object() {Nothing, Nothing, Nothing, Nothing}
            Case TableTypes.System
                v = New Object() {Nothing, Nothing, Nothing, "SYSTEM TABLE"}
            Case TableTypes.Views
                v = New Object() {Nothing, Nothing, Nothing, "VIEW"}
            Case TableTypes.User
                v = New Object() {Nothing, Nothing, Nothing, "TABLE"}
        End Select

        Dim r As Recordset
        Try
            r = Conn.OpenSchema(SchemaEnum.adSchemaTables, v)
        Catch ex As Exception
            Throw ex
        End Try

        Dim t As DataTable
        t = New DataTable("TableList")
        ' Catalog, Schema, Name, Type
        t.Columns.Add(New DataColumn("TABLE_CATALOG"))
        t.Columns.Add(New DataColumn("TABLE_SCHEMA"))
        t.Columns.Add(New DataColumn("TABLE_NAME"))
        t.Columns.Add(New DataColumn("TABLE_TYPE"))

        Dim dr As DataRow
        ' An empty recordset has both EOF and BOF set, so the loop adds no rows and an empty table
        ' is returned.
        Do Until r.EOF Or r.BOF
            dr = t.NewRow()
            dr("TABLE_CATALOG") = r.Fields("TABLE_CATALOG").Value
            dr("TABLE_SCHEMA") = r.Fields("TABLE_SCHEMA").Value
            dr("TABLE_NAME") = r.Fields("TABLE_NAME").Value
            dr("TABLE_TYPE") = r.Fields("TABLE_TYPE").Value
            t.Rows.Add(dr)
            dr = Nothing

            r.MoveNext()
        Loop

        r.Close()
        r = Nothing

        GetTableList = t
        t = Nothing

    End Function

    ''' <summary>
    ''' The driver file name, compared in lower case, decides the route; any driver other than these
    ''' two raises an exception.
    ''' </summary>
    Public Function GetColumnDescriptions(ByRef Conn As OdbcConnection, ByVal TableName As String) As DataTable
        If Conn.Driver.ToLower = "sqlsrv32.dll" Then
            Return GetSQLServerColumnDescriptions(Conn, TableName)
        End If
        If Conn.Driver.ToLower = "odbcjt32.dll" Then
            Return GetAccessColumnDescriptions(Conn.ConnectionString, TableName)
        End If
        Throw New Exception("Invalid Driver - Make sure the dsn you are using is using is a SQL Server or Microsoft Access driver.")
    End Function

    ''' <summary>
    ''' Opens and closes its own ADO connection from the ODBC connection string, copying the
    ''' DESCRIPTION field of each column schema row for the table, including rows where that field
    ''' is null.
    ''' </summary>
    Private Function GetAccessColumnDescriptions(ByVal ConnectionString As String, ByVal TableName As String) As DataTable
        Dim c As New ADODB.Connection
        c.Open(ConnectionString)

        Dim r As Recordset
        r = c.OpenSchema(SchemaEnum.adSchemaColumns, New Object() {Nothing, Nothing, TableName, Nothing})
        Dim dt As New DataTable("Column Descriptions")
        dt.Columns.Add("TableName")
        dt.Columns.Add("ColumnName")
        dt.Columns.Add("Description")
        Do Until r.EOF
            dt.Rows.Add(New Object() {r.Fields("TABLE_NAME").Value, r.Fields("COLUMN_NAME").Value, r.Fields("DESCRIPTION").Value})
            r.MoveNext()
        Loop

        r.Close()
        c.Close()
        r = Nothing
        c = Nothing
        Return dt

    End Function

    Private Function GetSQLServerColumnDescriptions(ByRef Conn As OdbcConnection, ByVal TableName As String) As DataTable
        Dim cmd As New OdbcCommand
        cmd.CommandType = CommandType.Text
        ' Lists extended properties of every column of the dbo table and keeps only
        ' MS_Description, so columns without a description produce no row and other schemas are
        ' not searched.
        cmd.CommandText = "SELECT * FROM ::fn_listextendedproperty(default,'user','dbo','table',?,'column',default) WHERE [name] = 'MS_Description'"
        ' ODBC binds parameters by position to the ? marker, so the name given here plays no part
        ' in binding.
        cmd.Parameters.Add("@TableName", OdbcType.NVarChar).Value = TableName
        cmd.Connection = Conn


        Dim Reader As OdbcDataReader = cmd.ExecuteReader

        Dim dt As DataTable = New DataTable("Column Descriptions")
        dt.Columns.Add("TableName")
        dt.Columns.Add("ColumnName")
        dt.Columns.Add("Description")

        Dim vDesc As Object
        Dim err As Boolean

        While Reader.Read
            err = False
            Try
                ' Reading the value column can raise an OdbcException; err then skips that row
                ' instead of aborting the whole read.
                vDesc = Reader("value")
            Catch ex As OdbcException
                err = True
            End Try

            ' Null descriptions are dropped; the TableName in each row is the argument, not a
            ' value read back from the query.
            If Not err AndAlso Not IsDBNull(vDesc) Then
                dt.Rows.Add(New Object() {TableName, Reader("objname"), vDesc})
            End If

        End While

        Reader.Close()
        Reader = Nothing
        cmd = Nothing

        Return dt

    End Function

    ''' <summary>
    ''' Turns a return code into an exception: success returns quietly, while any other code reads
    ''' diagnostic record 1 of the environment handle and throws its message when that read
    ''' succeeds.
    ''' </summary>
    Private Shared Function ProcessODBCError(ByVal Env As IntPtr, ByVal RetVal As Short) As Boolean
        Dim ErrLen As Integer
        Dim NativeError As Long
        Dim Err, SqlState As String

        Err = Space(128)
        ' The state buffer holds five characters and the terminator; a missing buffer fails on Mono.
        SqlState = Space(6)

        ' Codes such as SQL_NO_DATA also reach this branch; an exception follows only if
        ' SQLGetDiagRec itself returns SQL_SUCCESS.
        If RetVal <> SQL_SUCCESS And RetVal <> SQL_SUCCESS_WITH_INFO Then
            ' Only diagnostic record 1 is read.
            RetVal = SQLGetDiagRec(SQL_HANDLE_ENV, Env, 1, SqlState, NativeError, Err, CType(Len(Err), Int16), ErrLen)

            If RetVal = SQL_SUCCESS Then
                Env = SQL_NULL_HANDLE
                Throw New Exception(Err)
            End If
        ElseIf RetVal = SQL_SUCCESS_WITH_INFO Then
            ' Success with info is handled like an error: if its diagnostic record can be read,
            ' the warning text is thrown and the data source walk stops.
            RetVal = SQLGetDiagRec(SQL_HANDLE_ENV, Env, 1, SqlState, NativeError, Err, CType(Len(Err), Int16), ErrLen)

            If RetVal = SQL_SUCCESS Then
                Throw New Exception(Err)
            End If
        End If
    End Function

End Class
