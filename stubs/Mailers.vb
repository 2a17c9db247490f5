' Stand-ins for two COM mail components that are not on this machine: the AspEmail component
' (ASPEMAILLib.MailSenderClass, used by MailLib's PersistMail) and the Dundas Mailer component
' (DSMAILERLib.Mailer, used by MailLib's DundasMail). Both hand the message on to
' System.Net.Mail.SmtpClient on port 25.
Imports System.Net
Imports System.Net.Mail

Friend Module SmtpDelivery
    Friend Sub Deliver(ByVal host As String, ByVal credentials As ICredentialsByHost, ByVal message As MailMessage)
        Dim client As New SmtpClient(host, 25)
        client.Credentials = credentials
        client.Send(message)
    End Sub
End Module

Namespace ASPEMAILLib

    ' Sends one message to all added addresses through the SMTP server at Host, logging in when
    ' Username is set. Priority is 1 (high), 3 (normal) or 5 (low).
    Public Class MailSenderClass
        Public Host As String
        Public Username As String
        Public Password As String
        Public From As String
        Public FromName As String
        Public Subject As String
        Public Priority As Integer = 3
        Public IsHTML As Boolean
        Public Body As String
        Private addresses As New List(Of String)

        Public Sub AddAddress(ByVal address As String)
            addresses.Add(address)
        End Sub

        Public Sub Send()
            Dim message As New MailMessage
            message.From = New MailAddress(From, FromName)
            For Each address As String In addresses
                message.To.Add(address)
            Next
            message.Subject = Subject
            message.Body = Body
            message.IsBodyHtml = IsHTML
            If Priority = 1 Then message.Priority = MailPriority.High
            If Priority = 5 Then message.Priority = MailPriority.Low
            Dim login As NetworkCredential = Nothing
            If Username <> "" Then login = New NetworkCredential(Username, Password)
            SmtpDelivery.Deliver(Host, login, message)
        End Sub
    End Class

End Namespace

Namespace DSMAILERLib

    Public Class Recipients
        Inherits List(Of MailAddress)

        Public Overloads Sub Add(ByVal address As String, ByVal name As String)
            Add(New MailAddress(address, name))
        End Sub
    End Class

    ' The DNS servers are kept but not queried: each recipient domain is taken as having no MX
    ' record, so its message goes to the domain's own host on port 25 (user@localhost goes to
    ' this machine).
    Public Class DNSServerList
        Inherits List(Of String)

        Public Overloads Sub Add(ByVal server As String, ByVal retries As Integer, ByVal timeout As Integer)
            Add(server)
        End Sub
    End Class

    Public Class Mailer
        Public ReadOnly TOs As New Recipients
        Public ReadOnly DNSServers As New DNSServerList
        Public FromName As String
        Public FromAddress As String
        Public Subject As String
        Public Priority As Integer
        Public Body As String
        Public HTMLBody As String

        Public Sub SendMail()
            For Each domain As String In TOs.Select(Function(a) a.Host).Distinct()
                Dim message As New MailMessage
                message.From = New MailAddress(FromAddress, FromName)
                For Each address As MailAddress In TOs.Where(Function(a) a.Host = domain)
                    message.To.Add(address)
                Next
                message.Subject = Subject
                message.IsBodyHtml = HTMLBody <> ""
                message.Body = If(message.IsBodyHtml, HTMLBody, Body)
                If Priority = 2 Then message.Priority = MailPriority.High
                If Priority = 1 Then message.Priority = MailPriority.Low
                SmtpDelivery.Deliver(domain, Nothing, message)
            Next
        End Sub
    End Class

    Public Class MailerClass
        Inherits Mailer
    End Class

End Namespace
