Imports MailLib
Imports Xunit

''' <summary>MailLib, BraviVia and ODBCInfo as their callers use them.</summary>
Public Class LibraryTests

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
        m.Send(False, row)
        Assert.Same(row, failedRow)
        Assert.Contains("Error during sending email", failure)
    End Sub
End Class
