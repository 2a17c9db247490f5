' Stand-in for the ADODB library (ActiveX Data Objects), which needs COM and is not on this machine.
' It holds only the members that ODBCInfo, frmODBCConnect and Form1 call, and hands each connection
' string on to ODBC, as ADO does for a string that names no provider. The catalog (OpenSchema) is
' read with ODBC's own SQLTables and SQLColumns calls of the driver manager, under ADO's column names.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace ADODB

    Public Enum SchemaEnum
        adSchemaColumns = 4
        adSchemaTables = 20
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Class Connection

        Private Declare Function SQLAllocHandle Lib "odbc32.dll" (ByVal handleType As Short, ByVal inputHandle As IntPtr, ByRef outputHandle As IntPtr) As Short
        Private Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal handleType As Short, ByVal handle As IntPtr) As Short
        Private Declare Function SQLSetEnvAttr Lib "odbc32.dll" (ByVal env As IntPtr, ByVal attribute As Integer, ByVal value As IntPtr, ByVal length As Integer) As Short
        Private Declare Ansi Function SQLDriverConnect Lib "odbc32.dll" (ByVal dbc As IntPtr, ByVal window As IntPtr, <MarshalAs(UnmanagedType.LPStr)> ByVal inString As String, ByVal inLength As Short, ByVal outString As StringBuilder, ByVal outLength As Short, ByRef outWritten As Short, ByVal completion As UShort) As Short
        Private Declare Function SQLDisconnect Lib "odbc32.dll" (ByVal dbc As IntPtr) As Short
        Private Declare Function SQLTables Lib "odbc32.dll" (ByVal stmt As IntPtr, ByVal catalog As IntPtr, ByVal catalogLength As Short, ByVal schema As IntPtr, ByVal schemaLength As Short, ByVal table As IntPtr, ByVal tableLength As Short, ByVal type As IntPtr, ByVal typeLength As Short) As Short
        Private Declare Function SQLColumns Lib "odbc32.dll" (ByVal stmt As IntPtr, ByVal catalog As IntPtr, ByVal catalogLength As Short, ByVal schema As IntPtr, ByVal schemaLength As Short, ByVal table As IntPtr, ByVal tableLength As Short, ByVal column As IntPtr, ByVal columnLength As Short) As Short
        Private Declare Function SQLFetch Lib "odbc32.dll" (ByVal stmt As IntPtr) As Short
        Private Declare Function SQLGetData Lib "odbc32.dll" (ByVal stmt As IntPtr, ByVal column As UShort, ByVal targetType As Short, ByVal buffer As Byte(), ByVal bufferLength As IntPtr, ByRef indicator As IntPtr) As Short
        Private Declare Ansi Function SQLGetDiagRec Lib "odbc32.dll" (ByVal handleType As Short, ByVal handle As IntPtr, ByVal record As Short, ByVal state As StringBuilder, ByRef nativeError As Integer, ByVal message As StringBuilder, ByVal messageLength As Short, ByRef written As Short) As Short

        Private Const SQL_HANDLE_ENV As Short = 1
        Private Const SQL_HANDLE_DBC As Short = 2
        Private Const SQL_HANDLE_STMT As Short = 3
        Private Const SQL_NO_DATA As Short = 100
        Private Const SQL_C_CHAR As Short = 1

        Private env As IntPtr = IntPtr.Zero
        Private dbc As IntPtr = IntPtr.Zero
        Private _connectionString As String

        Public Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal Value As String)
                ' The string can be changed here while the connection is open, whereas ADO makes
                ' it read-only once the connection is open.
                _connectionString = Value
            End Set
        End Property

        Public ReadOnly Property State() As Integer
            Get
                If dbc = IntPtr.Zero Then Return ObjectStateEnum.adStateClosed
                Return ObjectStateEnum.adStateOpen
            End Get
        End Property

        ''' <summary>
        ''' Opening a connection that is already open allocates new handles here and overwrites the
        ''' old ones, whereas ADO raises an error instead.
        ''' </summary>
        Public Sub Open(Optional ByVal ConnectionString As String = "")
            If ConnectionString <> "" Then _connectionString = ConnectionString
            check(SQLAllocHandle(SQL_HANDLE_ENV, IntPtr.Zero, env), SQL_HANDLE_ENV, env)
            ' ODBC 3 behaviour (SQL_ATTR_ODBC_VERSION = 200, SQL_OV_ODBC3 = 3)
            check(SQLSetEnvAttr(env, 200, New IntPtr(3), 0), SQL_HANDLE_ENV, env)
            Dim connection As IntPtr
            check(SQLAllocHandle(SQL_HANDLE_DBC, env, connection), SQL_HANDLE_ENV, env)
            Dim written As Short
            Try
                check(SQLDriverConnect(connection, IntPtr.Zero, _connectionString, CShort(_connectionString.Length), New StringBuilder(1024), 1024, written, 0), SQL_HANDLE_DBC, connection)
            Catch
                SQLFreeHandle(SQL_HANDLE_DBC, connection)
                SQLFreeHandle(SQL_HANDLE_ENV, env)
                env = IntPtr.Zero
                Throw
            End Try
            dbc = connection
        End Sub

        Public Sub Close()
            ' Closing a connection that is already closed does nothing in this stub, whereas ADO
            ' raises an error for it.
            If dbc <> IntPtr.Zero Then
                SQLDisconnect(dbc)
                SQLFreeHandle(SQL_HANDLE_DBC, dbc)
                SQLFreeHandle(SQL_HANDLE_ENV, env)
                dbc = IntPtr.Zero
                env = IntPtr.Zero
            End If
        End Sub

        ''' <summary>
        ''' The restrictions follow ADO: catalog, schema, table and table type (adSchemaTables) or
        ''' column name (adSchemaColumns); Nothing matches everything.
        ''' </summary>
        Public Function OpenSchema(ByVal Schema As SchemaEnum, Optional ByVal Restrictions As Object = Nothing) As Recordset
            Dim names As String()
            Dim positions As Integer()
            Dim stmt As IntPtr
            check(SQLAllocHandle(SQL_HANDLE_STMT, dbc, stmt), SQL_HANDLE_DBC, dbc)
            Try
                If Schema = SchemaEnum.adSchemaColumns Then
                    ' Only these five columns are filled, so other columns of ADO's columns
                    ' rowset, such as ORDINAL_POSITION or DATA_TYPE, are absent here.
                    names = New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME", "DESCRIPTION"}
                    positions = New Integer() {1, 2, 3, 4, 12}
                    check(SQLColumns(stmt, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0), SQL_HANDLE_STMT, stmt)
                Else
                    ' ADO's tables rowset also has TABLE_GUID, DESCRIPTION and date columns, which
                    ' this stub leaves out.
                    names = New String() {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                    positions = New Integer() {1, 2, 3, 4}
                    check(SQLTables(stmt, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0), SQL_HANDLE_STMT, stmt)
                End If
                Dim table As New DataTable
                For Each name As String In names
                    table.Columns.Add(name)
                Next
                Dim buffer(1023) As Byte
                Do
                    Dim result As Short = SQLFetch(stmt)
                    If result = SQL_NO_DATA Then Exit Do
                    check(result, SQL_HANDLE_STMT, stmt)
                    Dim row As DataRow = table.NewRow
                    Dim matches As Boolean = True
                    For i As Integer = 0 To names.Length - 1
                        Dim length As IntPtr
                        check(SQLGetData(stmt, CUShort(positions(i)), SQL_C_CHAR, buffer, New IntPtr(buffer.Length), length), SQL_HANDLE_STMT, stmt)
                        ' Values are decoded as UTF-8 and cut to at most 1023 bytes, whereas ADO
                        ' returns them whole.
                        If length.ToInt64 >= 0 Then row(i) = Encoding.UTF8.GetString(buffer, 0, CInt(Math.Min(length.ToInt64, buffer.Length - 1)))
                        If Not Restrictions Is Nothing AndAlso i < Restrictions.Length AndAlso Not Restrictions(i) Is Nothing Then
                            matches = matches And row(i).ToString = Restrictions(i).ToString
                        End If
                    Next
                    If matches Then table.Rows.Add(row)
                Loop
                Return New Recordset(table)
            Finally
                SQLFreeHandle(SQL_HANDLE_STMT, stmt)
            End Try
        End Function

        Private Shared Sub check(ByVal result As Short, ByVal handleType As Short, ByVal handle As IntPtr)
            If result = 0 OrElse result = 1 Then Exit Sub
            Dim state As New StringBuilder(6)
            Dim message As New StringBuilder(1024)
            Dim nativeError As Integer
            Dim written As Short
            If SQLGetDiagRec(handleType, handle, 1, state, nativeError, message, 1024, written) <> 0 Then
                message.Append("ODBC call failed with code " & result)
            End If
            Throw New Exception(message.ToString)
        End Sub
    End Class

    Public Class Field
        Public ReadOnly Value As Object
        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

    Public Class Recordset
        Private rows As DataTable
        Private position As Integer

        Public Sub New(ByVal rows As DataTable)
            Me.rows = rows
        End Sub

        Public ReadOnly Property EOF() As Boolean
            Get
                Return position >= rows.Rows.Count
            End Get
        End Property

        ' As in ADO, an empty recordset is at BOF and EOF at once.
        Public ReadOnly Property BOF() As Boolean
            Get
                Return rows.Rows.Count = 0
            End Get
        End Property

        Public ReadOnly Property Fields(ByVal name As String) As Field
            Get
                Return New Field(rows.Rows(position)(name))
            End Get
        End Property

        Public Sub MoveNext()
            position += 1
        End Sub

        Public Sub Close()
            rows = Nothing
        End Sub
    End Class

End Namespace
