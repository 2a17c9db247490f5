Imports MailLib
Imports Xunit

''' <summary>MailLib, BraviVia and ODBCInfo as their callers use them.</summary>
Public Class LibraryTests

    ''' <summary>
    ''' Builds a message with a fixed sender, subject "Hello" and body "Body text" for one
    ''' recipient; tests vary only the method and address.
    ''' </summary>
    Private Function mail(ByVal method As MailMethod, ByVal address As String) As smartEmail
        Dim m As New smartEmail
        m.method = method
        m.From = "me@example.com"
        m.FromName = "Me"
        m.Subject = "Hello"
        m.Body = "Body text"
        m.sendTo(address)
        Return m
    End Function

    <Fact>
    Public Sub SmartEmailSendsByPersistAndDundas()
        Using smtp As New SmtpListener
            Dim sent As New List(Of String)
            Dim persist As smartEmail = mail(MailMethod.Persist, "ann@example.com")
            AddHandler persist.successfullySentTo, Sub(mails) sent.Add("persist")
            persist.Send()
            Dim dundas As smartEmail = mail(MailMethod.Dundas, "user@localhost")
            AddHandler dundas.successfullySentTo, Sub(mails) sent.Add("dundas")
            dundas.Send()
            Assert.Equal(New String() {"persist", "dundas"}, sent.ToArray)
            Assert.Equal(2, smtp.Count)
            Assert.Contains("RCPT TO:<ann@example.com>", smtp.Messages(0))
            Assert.Contains("Subject: Hello", smtp.Messages(0))
            Assert.Contains("RCPT TO:<user@localhost>", smtp.Messages(1))
            Assert.Contains("Body text", smtp.Messages(1))
        End Using
    End Sub

    <Fact>
    Public Sub CdoSendsThroughTheChosenServer()
        Using smtp As New SmtpListener("127.0.0.2")
            Dim m As smartEmail = mail(MailMethod.CDO, "ann@example.com")
            m.SmtpServer = "127.0.0.2"
            Assert.True(m.Send())
            Assert.Equal(1, smtp.Count)
            Assert.Contains("Subject: Hello", smtp.Messages(0))
        End Using
    End Sub

    ''' <summary>
    ''' Send(True) may return before delivery, so the test waits up to 10000 ms for the success
    ''' event before counting messages.
    ''' </summary>
    <Fact>
    Public Sub SmartEmailSendsInABackgroundThread()
        Using smtp As New SmtpListener
            Dim done As New Threading.ManualResetEvent(False)
            Dim m As smartEmail = mail(MailMethod.Persist, "ann@example.com")
            AddHandler m.successfullySentTo, Sub(mails) done.Set()
            m.Send(True)
            Assert.True(done.WaitOne(10000))
            Assert.Equal(1, smtp.Count)
        End Using
    End Sub

    ''' <summary>
    ''' No SMTP listener is started here, so the Persist send is expected to fail and raise
    ''' failedSendingTo rather than the success event.
    ''' </summary>
    <Fact>
    Public Sub AFailedSendRaisesFailedSendingToWithTheRow()
        Dim table As New DataTable
        table.Columns.Add("Email")
        Dim row As DataRow = table.Rows.Add("ann@example.com")
        Dim failedRow As DataRow = Nothing
        Dim failure As String = Nothing
        Dim m As smartEmail = mail(MailMethod.Persist, "ann@example.com")
        AddHandler m.failedSendingTo, Sub(message As String, mails As ArrayList, ByRef tag As DataRow)
                                          failure = message
                                          failedRow = tag
                                      End Sub
        ' The second argument is the tag; a DataRow comes back through the event as the same
        ' instance.
        m.Send(False, row)
        Assert.Same(row, failedRow)
        Assert.Contains("Error during sending email", failure)
        ' Reset so the next assertion proves a fresh failure. failedRow still holds the row, so
        ' the Null check below shows the handler overwrote it.
        failure = Nothing
        ' A tag that is not a DataRow reaches the handler as Nothing.
        m.Send(False, "not a row")
        Assert.Null(failedRow)
        Assert.Contains("Error during sending email", failure)
    End Sub
End Class

''' <summary>The login control and the copy protection under it, in a host that is not a product.</summary>
Public Class LoginTests

    ''' <summary>
    ''' CreateControl builds the control and its children without a host form.
    ''' </summary>
    Private Function newLogin() As BraviVia.LANVAFENLogin
        Dim basics As New BraviVia.LANVAFENLogin_basics
        basics.Company_name = "tests"
        basics.Product_name = "tests"
        Dim login As New BraviVia.LANVAFENLogin(basics)
        login.CreateControl()
        Return login
    End Function

    ''' <summary>
    ''' The Event column of tableEvents, in the order its rows were added.
    ''' </summary>
    Private Function events(ByVal login As BraviVia.LANVAFENLogin) As String()
        Return login.tableEvents.Rows.Cast(Of DataRow)().Select(Function(r) r("Event").ToString).ToArray
    End Function

    ''' <summary>
    ''' Constructing the base control alone is enough: the test expects two message boxes, the first
    ''' the fraud alert, and two exit calls, read back from Person.ExitCalls while the test goes on
    ''' running.
    ''' </summary>
    <Fact>
    Public Sub TheCopyProtectionAlertsAndExitsInAnotherHost()
        Person.Run(Sub()
                       Dim control As New BraviVia.LANVAFENControlBase
                       Assert.Equal(2, Person.MessageBoxes.Count)
                       Assert.Contains("Fraud alert! Application will be closed", Person.MessageBoxes(0))
                       Assert.Equal(2, Person.ExitCalls)
                   End Sub)
    End Sub

    <Fact>
    Public Sub LoginWithoutStoredDataShowsTheLoginScreen()
        Person.Run(Sub()
                       IO.File.Delete("html.xml")
                       Dim login As BraviVia.LANVAFENLogin = newLogin()
                       login.login()
                       Assert.Equal(New String() {"No stored data found"}, events(login))
                       Assert.Equal("", login.AxWebBrowser1.Document.body.innerHTML)
                       Assert.False(login.Label_Message.Visible)
                   End Sub)
    End Sub

    ''' <summary>
    ''' Unreadable stored data: the first event is an error, the offline routine still finishes, and
    ''' the login ends with errors and unconfirmed.
    ''' </summary>
    <Fact>
    Public Sub LoginWithUnreadableStoredDataLogsTheErrorAndGoesOffline()
        Person.Run(Sub()
                       IO.File.WriteAllText("html.xml", "not a registration")
                       Try
                           Dim login As BraviVia.LANVAFENLogin = newLogin()
                           login.login()
                           Dim logged As String() = events(login)
                           Assert.StartsWith("ERROR: ", logged(0))
                           Assert.Contains("Finished offline routine", logged)
                           Assert.Contains("ERROR: Configuration is not ready", logged)
                           Assert.True(login.hasErrors)
                           Assert.False(login.loginConfirmed)
                       Finally
                           ' Deleted in Finally so later tests start without stored data even when
                           ' an assertion fails.
                           IO.File.Delete("html.xml")
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub TheLoginFormSendsLoginAndPasswordToTheRegistrationServiceThatRefuses()
        Person.Run(Sub()
                       IO.File.Delete("html.xml")
                       Dim login As BraviVia.LANVAFENLogin = newLogin()
                       Dim changes As Integer = 0
                       AddHandler login.stateChanged, Sub() changes += 1
                       login.login()
                       Dim page As Control = login.AxWebBrowser1
                       page.Controls("login").Text = "alice"
                       page.Controls("password").Text = "secret"
                       Person.Find(Of Button)(page).PerformClick()
                       ' The typed values come back as key/value rows of the Input table. The
                       ' configuration is ready but the service cannot be bound, so Errors has
                       ' rows, stateChanged fires once and the login stays unconfirmed.
                       Dim input As DataTable = login.LoginData.Tables("Input")
                       Assert.Equal("alice", input.Select("key='login'")(0)("value"))
                       Assert.Equal("secret", input.Select("key='password'")(0)("value"))
                       Dim logged As String() = events(login)
                       Assert.Contains("Trying to get user information from Internet server...", logged)
                       Assert.Contains("Configuration ready: True", logged)
                       Assert.Contains("Can bind to service: False", logged)
                       Assert.NotEmpty(login.LoginData.Tables("Errors").Rows)
                       Assert.Equal(1, changes)
                       Assert.False(login.loginConfirmed)
                   End Sub)
    End Sub

    ''' <summary>
    ''' The toggle is a button inside the error grid. One press sets the grid to 104 pixels, labels
    ''' the button Hide and shows the single logged row; a second press, made while the grid has
    ''' focus, sets it back to 22.
    ''' </summary>
    <Fact>
    Public Sub TheActivityLogShowsAndHidesTheRowsAddedToIt()
        Person.Run(Sub()
                       IO.File.Delete("html.xml")
                       Dim basics As New BraviVia.LANVAFENLogin_basics
                       Dim login As New BraviVia.LANVAFENLogin(basics)
                       Dim host As New Form
                       host.Controls.Add(login)
                       host.Show()
                       login.login()
                       Dim toggle As Button = Person.Find(Of Button)(login.DataGrid_Errors)
                       toggle.PerformClick()
                       Assert.Equal(104, login.DataGrid_Errors.Height)
                       Assert.Equal("Hide", toggle.Text)
                       Assert.Equal(1, login.DataGrid_Errors.VisibleRowCount)
                       login.DataGrid_Errors.Focus()
                       toggle.PerformClick()
                       Assert.Equal(22, login.DataGrid_Errors.Height)
                       host.Close()
                   End Sub)
    End Sub
End Class

''' <summary>
''' These tests read the testlist DSN and the people table that Fixtures creates.
''' </summary>
Public Class OdbcInfoTests

    <Fact>
    Public Sub ListsTheDsnsOfTheOdbcIni()
        ' The expected Description is SQLite3, the DSN's driver, not the ini's Description line
        ' "test list".
        Dim list As DataTable = New BatchSendersControls.ODBCInfo().GetDsnList(BatchSendersControls.ODBCInfo.DsnTypes.All)
        Assert.Contains(list.Rows.Cast(Of DataRow)(), Function(r) r("Name").ToString = Fixtures.Dsn And r("Description").ToString = "SQLite3")
    End Sub

    <Fact>
    Public Sub ListsTheUserTablesOfADsn()
        ' The connection gets only its string here. With TableTypes.User the view names is left
        ' out, so people is the only table expected.
        Dim connection As New ADODB.Connection
        connection.ConnectionString = "dsn=" & Fixtures.Dsn
        Dim tables As DataTable = BatchSendersControls.ODBCInfo.GetTableList(connection, BatchSendersControls.ODBCInfo.TableTypes.User)
        connection.Close()
        Assert.Equal(New String() {"people"}, tables.Rows.Cast(Of DataRow)().Select(Function(r) r("TABLE_NAME").ToString).ToArray)
    End Sub

    <Fact>
    Public Sub ColumnDescriptionsRefuseOtherDrivers()
        Dim info As New BatchSendersControls.ODBCInfo
        ' GetColumnDescriptions is expected to throw, of any exception type, on this SQLite3
        ' connection, with a message starting "Invalid Driver".
        Using connection As New Data.Odbc.OdbcConnection("dsn=" & Fixtures.Dsn)
            connection.Open()
            Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() info.GetColumnDescriptions(connection, "people"))
            Assert.StartsWith("Invalid Driver", ex.Message)
        End Using
    End Sub
End Class
