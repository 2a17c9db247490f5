Imports System.Data.Odbc
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' What the tests share: a SQLite list reached as the DSN "testlist" of an ODBCINI file, the
''' program's mailer.xml, and an SMTP listener on 127.0.0.1:25.
''' </summary>
Module Fixtures
    ''' <summary>
    ''' Every run reuses this one folder in the system temp directory; the list file in it is
    ''' rebuilt by the module's initializer.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "batchmailer-tests")
    Public ReadOnly ListFile As String = Path.Combine(Folder, "list.db")
    Public ReadOnly Dsn As String = "testlist"

    ''' <summary>
    ''' Runs once, before the first use of any Fixtures member. The list file is deleted first so
    ''' that create table does not fail on a table left by an earlier run; File.Delete does nothing
    ''' when the file is absent.
    ''' </summary>
    Sub New()
        Directory.CreateDirectory(Folder)
        File.Delete(ListFile)
        Using connection As New OdbcConnection("Driver={SQLite3};Database=" & ListFile)
            connection.Open()
            ' Two rows in people and one view, so the table-listing test can check that only user
            ' tables, here just people, are returned.
            For Each sql As String In New String() {
                "create table people (Name text, Email text)",
                "insert into people values ('Ann', 'ann@example.com')",
                "insert into people values ('Bob', 'bob@example.com')",
                "create view names as select Name from people"}
                Using command As New OdbcCommand(sql, connection)
                    command.ExecuteNonQuery()
                End Using
            Next
        End Using
        Dim ini As String = Path.Combine(Folder, "odbc.ini")
        ' One DSN section naming the SQLite3 driver and the list file; pointing ODBCINI at it lets
        ' the ODBC driver manager find the user DSN testlist.
        File.WriteAllText(ini, "[" & Dsn & "]" & vbLf & "Description=test list" & vbLf & "Driver=SQLite3" & vbLf & "Database=" & ListFile & vbLf)
        Environment.SetEnvironmentVariable("ODBCINI", ini)
    End Sub

    Public ReadOnly Property MailerXml() As String
        Get
            ' The persistence test relies on Form1 saving its settings to this path beside the
            ' executable and reading them back from it.
            Return Path.Combine(Application.StartupPath, "mailer.xml")
        End Get
    End Property

    ''' <summary>Opens the main window as the program does, from no saved mailer.xml.</summary>
    Public Function OpenForm1() As BatchMailer.Form1
        ' Deleted first so the form starts from default settings, not from those a previous test
        ' saved.
        File.Delete(MailerXml)
        Dim form As New BatchMailer.Form1
        form.Show()
        Return form
    End Function

    Public Function Mailer(ByVal form As BatchMailer.Form1) As BatchSendersControls.BatchMailerControl
        ' The Mailer tab is selected, as a user would do, and its mailer control is taken as the
        ' page's first child.
        form.TabControl1.SelectedTab = form.TabPageMailer
        Return CType(form.TabPageMailer.Controls(0), BatchSendersControls.BatchMailerControl)
    End Function
End Module

''' <summary>
''' A small SMTP server on port 25 of a loopback address (127.0.0.1 unless told) that accepts every message and keeps its envelope and data.
''' </summary>
Public Class SmtpListener
    Implements IDisposable

    Private ReadOnly listener As TcpListener
    ''' <summary>
    ''' The serving thread adds to this under SyncLock; Count takes the same lock.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' The address is a parameter so a test can listen on another loopback address, as the CDO test
    ''' does with 127.0.0.2.
    ''' </summary>
    Public Sub New(Optional ByVal address As String = "127.0.0.1")
        listener = New TcpListener(IPAddress.Parse(address), 25)
        listener.Start()
        Dim serving As New Thread(AddressOf serve)
        ' A background thread, so the blocking accept loop does not keep the test process alive.
        serving.IsBackground = True
        serving.Start()
    End Sub

    ''' <summary>
    ''' Clients are served one after another on this thread; once the listener stops, the blocking
    ''' accept throws and the catches end the thread quietly.
    ''' </summary>
    Private Sub serve()
        Try
            While True
                Using client As TcpClient = listener.AcceptTcpClient()
                    converse(client.GetStream())
                End Using
            End While
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub converse(ByVal stream As NetworkStream)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim writer As New StreamWriter(stream, Encoding.ASCII)
        writer.NewLine = vbCrLf
        writer.AutoFlush = True
        writer.WriteLine("220 tests")
        Dim message As New StringBuilder
        Do
            Dim line As String = reader.ReadLine()
            If line Is Nothing Then Exit Do
            Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
            If verb = "DATA" Then
                writer.WriteLine("354 go on")
                Do
                    line = reader.ReadLine()
                    If line Is Nothing OrElse line = "." Then Exit Do
                    message.AppendLine(line)
                Loop
                SyncLock Messages
                    Messages.Add(message.ToString)
                End SyncLock
                ' Cleared so that a second message on the same connection holds only its own
                ' envelope and data.
                message.Clear()
                writer.WriteLine("250 kept")
            ElseIf verb = "QUIT" Then
                writer.WriteLine("221 bye")
                Exit Do
            Else
                ' Envelope lines are kept ahead of the data, so a stored message begins with its
                ' MAIL FROM and RCPT TO lines, which tests match.
                If verb = "MAIL" OrElse verb = "RCPT" Then message.AppendLine(line)
                writer.WriteLine("250 ok")
            End If
        Loop
    End Sub

    Public Function Count() As Integer
        SyncLock Messages
            Return Messages.Count
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping frees port 25 for the next test and ends the serving thread through the
        ' exception its accept then throws.
        listener.Stop()
    End Sub
End Class
