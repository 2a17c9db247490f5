' Lets the user describe an ODBC data source on one of several tabs (SQL Server, Access, Oracle,
' DSN, Excel, text) and, on OK, builds the matching driver connection string and passes it to
' GetTableList to fetch the source's user tables. The browse buttons fill the path boxes that the
' Access, Excel and text strings read. Any exception during the table lookup goes out through the
' error_occured event instead of being thrown. After the dialog closes, callers read
' ConnectionString and ShemaDB for the result.
Option Strict Off
Option Explicit On 
Imports BatchSendersControls.ODBCInfo
Public Class frmODBCConnect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub frmODBCConnect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler butOk.Click, AddressOf butOk_Click
        AddHandler butOpenAccess.Click, AddressOf butOpenAccess_Click
        AddHandler butOpenExcel.Click, AddressOf butOpenExcel_Click
        AddHandler butOpenText.Click, AddressOf butOpenText_Click
    End Sub

    ''' <summary>
    ''' Holds the string built by the last OK click; it keeps its earlier value if the selected
    ''' tab's name matches none of the cases below.
    ''' </summary>
    Private myConnectionString As String
    ''' <summary>
    ''' Set only by the table lookup in butOk_Click, so after a failed lookup it keeps its previous
    ''' value, Nothing at first.
    ''' </summary>
    Private myShemaDB As DataTable
    Private LanvafenLogin1 As BraviVia.LANVAFENLogin
    Private Sub butOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim DbConn As ADODB.Connection
        ' The case is picked by the tab page's Name, not its caption. Example: on the DSN tab with
        ' DSN "Mail", user "u" and password "p", the string becomes "dsn=Mail;uid=u;pwd=p;".
        Select Case TabControl1.SelectedTab.Name
            Case "TabPageSQLServer"

                myConnectionString = "DRIVER={SQL Server};SERVER=" & txtSQLServer.Text & ";UID=" & txtUser.Text & ";" & "PWD=" & txtPassword.Text & ";DATABASE=" & txtSQLDatabase.Text & ";"
            Case "TabPageJet"
                myConnectionString = "Driver={Microsoft Access Driver (*.mdb)};" & "DBQ=" & txtPathAccess.Text & ";UID=" & txtUser.Text & ";PWD=" & txtPassword.Text
            Case "TabPageOracle"
                myConnectionString = "Driver = {Microsoft ODBC for Oracle};" & "Server=" & txtServerOracle.Text & ";uid=" & txtUser.Text & ";pwd=" & txtPassword.Text

            Case "TabPageDSN"
                myConnectionString = "dsn=" & txtDSN.Text & ";uid=" & txtUser.Text & ";pwd=" & txtPassword.Text & ";"

            Case "TabPageExcel"
                myConnectionString = "Driver={Microsoft Excel Driver (*.xls)};" & "DBQ=" & txtPathExcel.Text

            Case "TabPageText"
                myConnectionString = "Driver={Microsoft Text Driver (*.txt; *.csv)};" & "DBQ=" & txtText.Text

        End Select

        Try
            DbConn = New ADODB.Connection
            DbConn.ConnectionString = myConnectionString

            ' This form only gives the connection its string and never calls Open on it itself.
            myShemaDB = GetTableList(DbConn, TableTypes.User)

        Catch excp As Exception
            RaiseEvent error_occured(excp.Message)
        Finally
            ' DbConn is still Nothing if the constructor threw, which this check covers; Close
            ' runs only when the connection is not already closed.
            If Not DbConn Is Nothing Then
                If DbConn.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    DbConn.Close()
                End If
                DbConn = Nothing
            End If
        End Try

        ' Reached after both success and failure, so the error_occured event is the only sign that
        ' the lookup failed.
        Me.DialogResult = DialogResult.OK

    End Sub


    Public ReadOnly Property ShemaDB() As DataTable
        Get
            Return myShemaDB
        End Get
    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Return myConnectionString
        End Get
    End Property

    Private Function GetPathFile(ByVal extension As String) As String
        Using openFileDialog1 As New OpenFileDialog()

            openFileDialog1.InitialDirectory = "c:\"
            openFileDialog1.Filter = extension
            openFileDialog1.FilterIndex = 2
            openFileDialog1.RestoreDirectory = True

            ' On cancel this returns Nothing, and the calling text box keeps its path.
            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                Return openFileDialog1.FileName
            Else
            End If
        End Using

    End Function

    Private Sub butOpenAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtPathAccess.Text = If(GetPathFile("Microsoft Access files (*.mdb)|*.mdb"), txtPathAccess.Text)
    End Sub

    Private Sub butOpenExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtPathExcel.Text = If(GetPathFile("Microsoft Excel files (*.xls)|*.xls"), txtPathExcel.Text)
    End Sub

    Private Sub butOpenText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtText.Text = If(GetPathFile("Text files (*.txt)|*.txt|(*.csv)|*.csv"), txtText.Text)
    End Sub

    Private Sub MSSQLShema()
        Dim connection As System.Data.Odbc.OdbcConnection = New System.Data.Odbc.OdbcConnection(myConnectionString)

        Dim adapter As New System.Data.Odbc.OdbcDataAdapter
        adapter.SelectCommand = New Data.Odbc.OdbcCommand("SELECT name FROM sysobjects where (type='U') and (status > 0) order by name ", connection)

        ' The adapter will automatically call Open and Close on its 
        ' SelectCommand's Connection object. 
        adapter.Fill(myShemaDB)

    End Sub

    ''' <summary>
    ''' Carries the exception message from the OK handler's table lookup.
    ''' </summary>
    Public Event error_occured(ByVal message As String)

End Class
