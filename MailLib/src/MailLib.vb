Imports System.Web.Mail
Imports System.Web
Imports System.Threading


'The class for setting SMTP credentials if a mail server requires it.
Public Class SMTPcredentials

    ''' <summary>
    ''' Read only by PersistMail. DundasMail and CDOMail throw from their SMTPCredentials property.
    ''' </summary>
    Public login As String
    Public password As String
    Sub New(ByVal aLogin As String, ByVal aPassword As String)
        login = aLogin
        password = aPassword
    End Sub

End Class
''' <summary>
''' Values start at 1, so an uninitialized MailMethod (0) matches no member. smartEmail gets Dundas
''' from datastructure.init.
''' </summary>
Public Enum MailMethod
    CDO = 1
    Persist = 2
    Dundas = 3
End Enum

''' <summary>
''' Common surface of the three mailers. The mailers in MailLib.methods never raise failedSendingTo
''' and ignore Send's arguments. They report failure by throwing, and members a mailer does not
''' support throw when read or written.
''' </summary>
Public Interface iMailer
    Event successfullySentTo(ByVal mails As ArrayList)
    Event failedSendingTo(ByVal ErrorMessage As String, ByVal mails As ArrayList, ByRef Tag As System.Data.DataRow)
    Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean
    Sub sendTo(ByVal email As String)
    Sub sendTo(ByVal emails() As String)
    Sub sendTo(ByRef emails As ArrayList)
    Sub clearSendToCollection()
    Property isHTML() As Boolean
    Property Priority() As Web.Mail.MailPriority
    Property Subject() As String
    Property SmtpServer() As String
    Property DnsServers() As String()
    Property Body() As String
    Property From() As String
    Property FromName() As String
End Interface

'Smart email class anticipates you put several addresses in the sendTo method 
'and if you specified more than one address in this collection, it sends the mailing to 
'every email specified.

'Smart email class provides a resistant to multi - thread processing environment.
'All background threaded emailings have throughput and work with a local copy of the data
'which as collected with the relevent thread.
Public Class smartEmail
    Implements iMailer

    'Key class parametr - which method to use for the mailing 
    ', what kind of Iemail implementation we will be using

#Region "Snapshot thread pool implementation"
    ''' <summary>
    ''' A stack of boxed datastructure values handed from Send to sendInSeparateThread. Pushing a
    ''' Structure stores a copy, so the local snapData may go out of scope before the worker runs.
    ''' </summary>
    Private Class SnapshotsPool
        Inherits System.Collections.Stack
        Public Sub Push(ByVal data As datastructure)
            MyBase.Push(data)
        End Sub
        ''' <summary>
        ''' Casts back to the structure. Pop on an empty stack throws InvalidOperationException.
        ''' </summary>
        Public Shadows Function Pop() As datastructure
            Return CType(MyBase.Pop(), datastructure)
        End Function
    End Class
#End Region

    'For soft data migration
    ' Since we are using our own data structure which will include
    ' other properties, it is important to make sure that datastructure will not change

    ' otherwise data settings will not be mapped as it were before

    'The idea is that we will not be putting object methods in here, but just simple data types
    ' so it is like an advanced struct

    Friend Structure datastructure

        ''' <summary>
        ''' Plain data carrier copied for each send. A new field must also be copied in Send, or
        ''' snapshots will carry its default value.
        ''' </summary>
        Public method As MailMethod
        Public format As MailFormat
        Public sendTo As ArrayList
        Public subject As String
        Public body As String
        Public from As String
        Public fromName As String
        Public SmtpServer As String
        Public credentials As SMTPcredentials
        Public DNSServers() As String
        Public Priority As MailPriority
        Public Tag As Object

        ''' <summary>
        ''' Defaults applied by the smartEmail constructor: Dundas method, plain text, normal
        ''' priority and a loopback SMTP server. DundasMail is never given SmtpServer, so the server
        ''' default matters only after switching method.
        ''' </summary>
        Public Sub init()

            Me.method = MailMethod.Dundas
            Me.format = Web.Mail.MailFormat.Text
            Me.from = "admin@mysite.example"
            Me.SmtpServer = "127.0.0.1"
            Me.Priority = Web.Mail.MailPriority.Normal
        End Sub

    End Structure

    'Variety of events which to subscribe your object to for handeling errors and successed mailings
    Public Event successfullySentTo(ByVal mails As ArrayList) Implements iMailer.successfullySentTo
    Public Event failedSendingTo(ByVal ErrorMessage As String, ByVal mails As ArrayList, ByRef Tag As System.Data.DataRow) Implements iMailer.failedSendingTo

#Region "Properties region"

    Public Property DnsServers() As String() Implements iMailer.DnsServers
        Get
            Return maindata.DNSServers
        End Get
        Set(ByVal Value As String())
            maindata.DNSServers = Value
        End Set
    End Property
    Public Property Priority() As Web.Mail.MailPriority Implements iMailer.Priority
        Get
            Return maindata.Priority
        End Get
        Set(ByVal Value As Web.Mail.MailPriority)
            maindata.Priority = Value
        End Set
    End Property
    'Key class parametr - which method to use for the mailing 
    Public Property method() As MailMethod
        Get
            Return Me.maindata.method
        End Get
        Set(ByVal Value As MailMethod)
            Me.maindata.method = Value
        End Set
    End Property


    'used to determine whether mail sent is a html formatted mail
    ' or just a standard, text mail.
    Public Property isHTML() As Boolean Implements iMailer.isHTML
        Get
            ' Only MailFormat.Html reads as True. Any other format reports plain text.
            If Me.maindata.format = Web.Mail.MailFormat.Html Then
                Return True
            Else : Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                Me.maindata.format = Web.Mail.MailFormat.Html
            Else : Me.maindata.format = Web.Mail.MailFormat.Text
            End If

        End Set
    End Property
    'p.s you can also use the other sendTo method which takes in 
    'a string array argument as a parameter to specify
    ' mutiple emails
   
#End Region

    ''' Sets or gets who the email will be going to
    ''' 1. You can SET it to a specific email account (no need to use clearSendToCollection in advance)
    ''' 2. You can assign an arraylist of emails to it by reference
    ''' 3. You can assign an array of strings of emails to it by value (consider to use clearSend... if you are replacing the set)
    Public Sub sendTo(ByVal email As String) Implements iMailer.sendTo
        ' Replaces the recipient list with one address. Unlike the mailers in MailLib.methods,
        ' this class does not filter duplicates.
        If maindata.sendTo Is Nothing Then
            maindata.sendTo = New ArrayList
        Else : maindata.sendTo.Clear()
        End If
        maindata.sendTo.Add(email)
    End Sub
    ''' <summary>
    ''' A Nothing array makes AddRange throw ArgumentNullException after the existing list has
    ''' already been cleared.
    ''' </summary>
    Public Sub sendTo(ByVal emails() As String) Implements iMailer.sendTo
        If maindata.sendTo Is Nothing Then
            maindata.sendTo = New ArrayList
        Else : maindata.sendTo.Clear()
        End If
        maindata.sendTo.AddRange(emails)
    End Sub
    ''' <summary>
    ''' Stores the caller's list itself, not a copy. Later changes by the caller, and
    ''' clearSendToCollection here, act on that same list.
    ''' </summary>
    Public Sub sendTo(ByRef emails As ArrayList) Implements iMailer.sendTo
        maindata.sendTo = emails
    End Sub

    'clear formerly set emails
    Public Sub clearSendToCollection() Implements iMailer.clearSendToCollection
        If Not maindata.sendTo Is Nothing Then
            maindata.sendTo.Clear()
        End If
    End Sub

    Public Property Subject() As String Implements iMailer.Subject
        Get
            Return Me.maindata.subject
        End Get
        Set(ByVal Value As String)
            Me.maindata.subject = Value
        End Set
    End Property
    ' should be a valid IP address

    Public Property SmtpServer() As String Implements iMailer.SmtpServer
        Get
            Return Me.maindata.SmtpServer
        End Get
        Set(ByVal Value As String)
            Me.maindata.SmtpServer = Value
        End Set
    End Property
    Public Property Body() As String Implements iMailer.Body
        Get
            Return Me.maindata.body
        End Get
        Set(ByVal Value As String)
            Me.maindata.body = value
        End Set
    End Property

    Public Property From() As String Implements iMailer.From
        Get
            Return Me.maindata.from
        End Get
        Set(ByVal Value As String)
            Me.maindata.from = Value
        End Set
    End Property
    Public Property FromName() As String Implements iMailer.FromName
        Get
            Return Me.maindata.fromName
        End Get
        Set(ByVal Value As String)
            Me.maindata.fromName = Value
        End Set
    End Property
    Public Property SMTPCredentials() As SMTPcredentials
        Get
            Return Me.maindata.credentials
        End Get
        Set(ByVal Value As SMTPcredentials)
            Me.maindata.credentials = Value
        End Set
    End Property

#Region "Mail sending procedure"

    ''' Sends email (comes in how general mail implementation-equivalent method in iMailler interface. 
    ''' It comes straight from calliing maindata, newly added, but not yet created email.
    '''This data will be later handed over to a started thread
    '''The only tricky parameter we have to deal with is how mail is sent, in a regular way
    ''' via the main thread of execution (
    ''' which may hang the application a little bit), so minor throughput is accepted, 
    ''' or via separate thread in which case it will offload some work from a current thread and
    ''' increase application responsiveness.
    ''' 
    ''' In the latter case, all email particulars will be copied to new shared snapshot class,
    ''' and the thread will be alerted via threadmanager class in the server side engine.

    Public Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean Implements iMailer.Send
        Dim worker As Thread

        Dim ThreadTitle As String
        Try
            'use a specific struct to put all our stuff in there
            Dim snapData As datastructure
            ' datastructure is a value type, so this With block fills a separate copy. Later
            ' property changes on this object do not alter queued snapshots, except through the
            ' shared reference fields.
            With snapData
                .body = maindata.body
                .credentials = maindata.credentials
                .DNSServers = maindata.DNSServers
                .format = maindata.format
                .from = maindata.from
                .fromName = maindata.fromName
                .method = maindata.method
                .Priority = maindata.Priority
                ' Only the reference is copied. The snapshot and maindata share one recipient
                ' ArrayList, so clearing or refilling it through sendTo(String), sendTo(String())
                ' or clearSendToCollection after Send changes what a pending background send
                ' reads. The same holds for credentials and DNSServers.
                .sendTo = maindata.sendTo
                .SmtpServer = maindata.SmtpServer
                .subject = maindata.subject
                .Tag = Tag
            End With

            'this code only creates a new thread and starts it, all set in the object do store the data for future handeling
            If separateThread = True Then
                Dim ts As New ThreadStart(AddressOf Me.sendInSeparateThread)
                worker = New Thread(ts)
                ' Background threads are numbered in call order per instance, so the third
                ' background send of an object runs on a thread named smartMailThread_3. Names
                ' repeat across instances.
                threadEnumerator += 1 'adds up a thread with new unique ID
                ThreadTitle = "smartMailThread_" & CStr(threadEnumerator)

                SyncLock datasnapshots
                    datasnapshots.Push(snapData)
                End SyncLock

                worker.Name = ThreadTitle
                worker.Start()

            Else

                SyncLock datasnapshots
                    datasnapshots.Push(snapData)
                End SyncLock
                ' The synchronous path also goes through the pool so both modes share one sending
                ' routine. The snapshot pushed just above is popped again by this call on the
                ' current thread.
                sendInSeparateThread()

            End If
            Send = True
        Catch ex As Exception
            ' Only errors raised while copying the snapshot or starting the thread reach this
            ' Catch in background mode. Delivery errors are handled inside sendInSeparateThread.
            If separateThread = True Then
                Throw New Exception("Error processing separate mail thread: " & ex.Message)
            Else
                Throw New Exception(ex.Message)
            End If
        End Try
    End Function

    ' This sub-method will be used not directly, but through the mean of individual separate threads
    ' however, it is still very much possible to spawn this method separately with
    ' similar effect like in CDO or other methods.

    'after each thread is started, it "pops" the most last added snapshot of the email, and takes to desending
    '(from external delopper can be compared with "first in last ASP server OUT")
    ' instantiate the execution of the separate method

    'the thread uses a worker or an equivalent of a background
    ' mailer class, which in turn implements a separate iMailer
    ' as it is implemented throughout web

    Private Sub sendInSeparateThread()
        Dim mailerObject As iMailer
        Dim data As datastructure

        'first we have to lock the value reading from a stack
        'below
        SyncLock datasnapshots
            ' Pop takes whichever snapshot is on top. With several background sends pending, a
            ' thread may send another call's snapshot, and the order is last in, first out. Each
            ' Push is still matched by exactly one Pop.
            data = datasnapshots.Pop
        End SyncLock

        ' Every exception from building or sending the message is caught here and raised as
        ' failedSendingTo. So Send does not throw delivery errors, even in synchronous mode, and
        ' callers learn of a failure only through that event. In background mode those event
        ' handlers run on the worker thread.
        Try

            ' Each branch sets only the properties that mailer supports. DundasMail throws on
            ' SmtpServer and CDOMail throws on FromName, so adding either assignment to those
            ' branches would make every send with that method fail.
            Select Case data.method
                Case MailLib.MailMethod.Dundas
                    mailerObject = New methods.DundasMail
                    mailerObject.FromName = data.fromName
                    mailerObject.DnsServers = data.DNSServers
                Case MailLib.MailMethod.CDO
                    mailerObject = New methods.CDOMail
                    mailerObject.SmtpServer = data.SmtpServer
                Case MailLib.MailMethod.Persist
                    mailerObject = New methods.PersistMail
                    mailerObject.FromName = data.fromName
                    mailerObject.SmtpServer = data.SmtpServer
                    CType(mailerObject, methods.PersistMail).SMTPCredentials = data.credentials

            End Select

            'link the given mail sending even with the server event method
            AddHandler mailerObject.successfullySentTo, AddressOf serve_successfullySentToEvent

            'set datavalues in the backroud object to argument values
            'stored in a data passed by the thread

            mailerObject.Body = data.body
            mailerObject.From = data.from

            If data.format = Web.Mail.MailFormat.Html Then
                mailerObject.isHTML = True
            Else : mailerObject.isHTML = False
            End If

            mailerObject.Subject = data.subject

            mailerObject.Priority = data.Priority

            ' This resolves to the ArrayList overload, so the mailer holds the same list object
            ' and the duplicate filtering of the String overloads does not apply.
            mailerObject.sendTo(data.sendTo)

            mailerObject.Send()

        Catch ex As Exception

            'send error if we have any errors registered
            RaiseEvent failedSendingTo(ex.Message, data.sendTo, TryCast(data.Tag, System.Data.DataRow))

        Finally
            ' The handler added after the Select forwards the mailer's successfullySentTo as this
            ' object's event. Removing it in Finally unhooks it whether or not sending failed.
            RemoveHandler mailerObject.successfullySentTo, AddressOf serve_successfullySentToEvent
            mailerObject = Nothing
        End Try

    End Sub

#End Region


    Private Sub serve_successfullySentToEvent(ByVal mails As ArrayList)

        RaiseEvent successfullySentTo(mails)
    End Sub

#Region "Initiation"

    'Create the main object, data objects and a pool of ctx
    Public Sub New()
        Me.maindata.init()
    End Sub

#End Region


#Region "Propertioes and varuable to handle multi-thread callback data snapshots and pool"

    'When the data of the asynchronous mailing thread is created, we can't drop the actual email object
    'like we do for an ordinary synchronous mail sending, where we can send asynch mail right away
    'we usually use a server process which handles the slower threads, most likely via thread pool, in the server side
    'This is why we have to create data channels which has to be opended for each newly created thread

    Private maindata As New datastructure
    ''' <summary>
    ''' Shared by every Send of this instance. Every Push and Pop is done inside SyncLock on this
    ''' object.
    ''' </summary>
    Private datasnapshots As New SnapshotsPool
    Private threadEnumerator As Long = 0
#End Region

End Class

Namespace methods

#Region "Package of mailing methods"

    ''' <summary>
    ''' Sends one message to all recipients through the AspEmail component, late bound through
    ''' Object.
    ''' </summary>
    Public Class PersistMail
        Implements iMailer
        'requires Persits AspEmail 4.5 or higher installed in the system
        Public Event successfullySentTo(ByVal mails As ArrayList) Implements iMailer.successfullySentTo
        Public Event failedSendingTo(ByVal ErrorMessage As String, ByVal mails As ArrayList, ByRef Tag As System.Data.DataRow) Implements iMailer.failedSendingTo

        Private _to As ArrayList
        Private _subject As String
        Private _body As String
        Private _format As MailFormat = MailFormat.Text
        Private _from As String = "webmaster@mailer.example"
        Private _fromName As String
        Private _SmtpServer As String = "127.0.0.1"
        Private _credentials As SMTPcredentials
#Region "Properties region"


        Public Property isHTML() As Boolean Implements iMailer.isHTML
            Get
                If _format = Web.Mail.MailFormat.Html Then
                    Return True
                Else : Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _format = Web.Mail.MailFormat.Html
                Else
                    _format = Web.Mail.MailFormat.Text
                End If
            End Set
        End Property
#Region "Priority-related code"
        Private _Priority As Web.Mail.MailPriority = Web.Mail.MailPriority.Normal
        Public Property Priority() As Web.Mail.MailPriority Implements iMailer.Priority
            Get
                Return Me._Priority
            End Get
            Set(ByVal Value As Web.Mail.MailPriority)
                Me._Priority = Value
            End Set
        End Property
#End Region

        Public Sub sendTo(ByVal email As String) Implements iMailer.sendTo
            If _to Is Nothing Then
                _to = New ArrayList
            Else : _to.Clear()
            End If
            ' Contains compares strings case-sensitively, so addresses differing only in case are
            ' both kept.
            If Not _to.Contains(email) Then
                _to.Add(email)
            End If
        End Sub
        Public Sub sendTo(ByVal emails() As String) Implements iMailer.sendTo
            If _to Is Nothing Then
                _to = New ArrayList
            Else : _to.Clear()
            End If
            Dim email As String

            For Each email In emails
                If Not _to.Contains(email) Then
                    _to.Add(email)
                End If
            Next
        End Sub
        Public Sub sendTo(ByRef emails As ArrayList) Implements iMailer.sendTo
            ' Stores the caller's list itself. No duplicate filtering is applied on this path.
            _to = emails
        End Sub

        'clear formerly set emails

        Public Sub clearSendToCollection() Implements iMailer.clearSendToCollection
            If Not _to Is Nothing Then
                _to.Clear()
            End If
        End Sub

        Public Sub New()

        End Sub

        Public Property Subject() As String Implements iMailer.Subject
            Get
                Return _subject
            End Get
            Set(ByVal Value As String)
                _subject = Value
            End Set
        End Property

        Public Property SmtpServer() As String Implements iMailer.SmtpServer
            Get
                Return _SmtpServer
            End Get
            Set(ByVal Value As String)
                _SmtpServer = Value
            End Set
        End Property

        Public Property DnsServers() As String() Implements iMailer.DnsServers
            Get
                Throw New Exception("Property DnsServers is not implemented in this method")
            End Get
            Set(ByVal Value() As String)
                Throw New Exception("Property DnsServers is not implemented in this method")
            End Set
        End Property

        Public Property Body() As String Implements iMailer.Body
            Get
                Return _body
            End Get
            Set(ByVal Value As String)
                _body = Value
            End Set
        End Property

        Public Property From() As String Implements iMailer.From
            Get
                Return _from
            End Get
            Set(ByVal Value As String)
                _from = Value
            End Set
        End Property

        Public Property FromName() As String Implements iMailer.FromName
            Get
                Return _fromName
            End Get
            Set(ByVal Value As String)
                _fromName = Value
            End Set
        End Property

        Public Property SMTPCredentials() As SMTPcredentials
            Get
                Return _credentials
            End Get
            Set(ByVal Value As SMTPcredentials)
                _credentials = Value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Recipients must be set before Send, as SyncLock on a Nothing _to throws
        ''' ArgumentNullException. Send = True is reached only on success, because a component error
        ''' is rethrown with a prefix.
        ''' </summary>
        Shadows Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean Implements iMailer.Send
            Dim email As String
            Dim mailer As Object
            Try
                mailer = New ASPEMAILLib.MailSenderClass
            Catch ex As Exception
                MsgBox("Error initiating Persist AspEMail componet v 4.5 or greater. Make sure it is installed and configured properly. Check http://www.persits.com/ for help.")
            End Try
            SyncLock _to

                ' Iterates a Clone, so changes to _to during the loop cannot invalidate the
                ' enumerator. The lock only excludes code that locks the same list.
                For Each email In _to.Clone()
                    'add emails in array to email TO list
                    mailer.AddAddress(email)
                Next

            End SyncLock

            'check to see if SMTP values are defined
            mailer.Host = _SmtpServer
            ' Credentials are optional. Without them, no Username or Password is set on the
            ' component.
            If Not _credentials Is Nothing Then

                mailer.Username = _credentials.login
                mailer.Password = _credentials.password

            End If
            mailer.From = _from
            mailer.FromName = _fromName
            mailer.Subject = _subject

            ' Maps to the component's numeric scale, where 1 is most urgent: High gives 1, Normal
            ' 3, Low 5.
            Select Case _Priority
                Case Web.Mail.MailPriority.High
                    mailer.Priority = 1
                Case Web.Mail.MailPriority.Low
                    mailer.Priority = 5
                Case Web.Mail.MailPriority.Normal
                    mailer.Priority = 3
            End Select

            mailer.IsHTML = isHTML
            mailer.Body = _body

            'send email
            Try

                ' successfullySentTo passes the recipient list object itself, so handlers see any
                ' later changes made to it.
                mailer.Send()
                RaiseEvent successfullySentTo(_to)

            Catch ex As Exception

                Throw New Exception("Error during sending email. >>> " & ex.Message)

            End Try

            mailer = Nothing

            Send = True

        End Function

    End Class

    ''' <summary>
    ''' Sends one message carrying all recipients. It takes DNS servers and has no SMTP server or
    ''' credentials, so those properties throw.
    ''' </summary>
    Public Class DundasMail
        Implements iMailer

        Public Event failedSendingTo(ByVal ErrorMessage As String, ByVal mails As ArrayList, ByRef Tag As System.Data.DataRow) Implements iMailer.failedSendingTo
        Public Event successfullySentTo(ByVal mails As ArrayList) Implements iMailer.successfullySentTo

        Private _to As ArrayList
        Private _subject As String
        Private _body As String
        Private _format As MailFormat
        Private _from As String
        Private _fromName As String
        Private _DNSServers() As String

        Public Property isHTML() As Boolean Implements iMailer.isHTML
            Get
                If _format = Web.Mail.MailFormat.Html Then
                    Return True
                Else : Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _format = Web.Mail.MailFormat.Html
                Else
                    _format = Web.Mail.MailFormat.Text
                End If
            End Set
        End Property
#Region "Property priority code"

        Private _Priority As Web.Mail.MailPriority = Web.Mail.MailPriority.Normal
        Public Property Priority() As Web.Mail.MailPriority Implements iMailer.Priority
            Get
                Return Me._Priority
            End Get
            Set(ByVal Value As Web.Mail.MailPriority)
                Me._Priority = Value
            End Set
        End Property

#End Region

        Public Sub sendTo(ByVal email As String) Implements iMailer.sendTo
            If _to Is Nothing Then
                _to = New ArrayList
            Else : _to.Clear()
            End If
            If Not _to.Contains(email) Then
                _to.Add(email)
            End If
        End Sub
        Public Sub sendTo(ByVal emails() As String) Implements iMailer.sendTo
            If _to Is Nothing Then
                _to = New ArrayList
            Else : _to.Clear()
            End If
            Dim email As String

            For Each email In emails
                If Not _to.Contains(email) Then
                    _to.Add(email)
                End If
            Next
        End Sub
        Public Sub sendTo(ByRef emails As ArrayList) Implements iMailer.sendTo
            _to = emails
        End Sub
        Public Sub clearSendToCollection() Implements iMailer.clearSendToCollection
            If Not _to Is Nothing Then
                _to.Clear()
            End If
        End Sub
        Public Property Subject() As String Implements iMailer.Subject
            Get
                Return _subject
            End Get
            Set(ByVal Value As String)
                _subject = Value
            End Set
        End Property
        Public Property SmtpServer() As String Implements iMailer.SmtpServer
            Get
                Throw New Exception("Property SmtpServer is not implemented in this method")
            End Get
            Set(ByVal Value As String)
                Throw New Exception("Property SmtpServer is not implemented in this method")
            End Set
        End Property


        Public Property DnsServers() As String() Implements iMailer.DnsServers
            Get
                Return _DNSServers
            End Get
            Set(ByVal Value() As String)
                _DNSServers = Value
            End Set
        End Property
        Public Property Body() As String Implements iMailer.Body
            Get
                Return _body
            End Get
            Set(ByVal Value As String)
                _body = Value
            End Set
        End Property

        Public Property From() As String Implements iMailer.From
            Get
                Return _from
            End Get
            Set(ByVal Value As String)
                _from = Value
            End Set
        End Property
        Public Property FromName() As String Implements iMailer.FromName
            Get
                Return _fromName
            End Get
            Set(ByVal Value As String)
                _fromName = Value
            End Set
        End Property

        Public Property SMTPCredentials() As SMTPcredentials
            Get
                Throw New Exception("Property SMTPCredentials is not implemented in this method")
            End Get
            Set(ByVal Value As SMTPcredentials)
                Throw New Exception("Property SMTPCredentials is not implemented in this method")
            End Set
        End Property

        ''' <summary>
        ''' separateThread and Tag are ignored. _to must be set before Send, as SyncLock on Nothing
        ''' throws ArgumentNullException.
        ''' </summary>
        Shadows Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean Implements iMailer.Send

            Dim email As String
            Dim mailer As DSMAILERLib.Mailer = New DSMAILERLib.MailerClass
            mailer.TOs.Clear()
            'now what we do on each separate thread: assimilate the list of emails to send to
            'lock the TO (CDO can't handle two things at the same time (or their processor is too slow), therefore, we shoulld just clear it and repopulate
            'it again from the variable which was passed to us by value
            ' if is stop and start and so the seemless email transfer is achieved
            SyncLock _to

                ' ToArray(GetType(String)) throws InvalidCastException if the list holds a
                ' non-String item.
                For Each email In _to.ToArray(GetType(String))

                    mailer.TOs.Add(email, "")

                Next

            End SyncLock

            mailer.FromName = _fromName
            mailer.FromAddress = _from

            mailer.Subject = _subject

            'Get or set the mailer priority.
            mailer.Priority = _Priority

            'add DNS servers if we have any
            If Not _DNSServers Is Nothing Then

                For Each server As String In _DNSServers
                    mailer.DNSServers.Add(server, 1, 3)
                Next

            End If


            ' Only MailFormat.Text goes to Body. Any other format is sent as HTMLBody.
            If _format = MailFormat.Text Then
                mailer.Body = _body
            Else
                mailer.HTMLBody = _body
            End If

            Try

                mailer.SendMail()
                ' Unlike the other mailers, this raises successfullySentTo with Nothing, so
                ' handlers must accept a Nothing list.
                RaiseEvent successfullySentTo(Nothing)

            Catch ex As Exception

                ' The message names only the first recipient, not necessarily the one that failed.
                Throw New Exception("Error during sending email to " + _to(0) + " >>> " + ex.Message)

            Finally
                mailer = Nothing
            End Try

            Send = True
        End Function
    End Class


    ''Cons:
    ' Not designed for global networks.
    ' Long-winded XML markup
    ' HTML file attachments are sent as text 
    ' Some mail client (most notably Eudora) have problems viewing XHTML correctly
    ' Simple HTML cannot be send
    Public Class CDOMail

        Implements iMailer

        ''' <summary>
        ''' Sends a separate message to each recipient through System.Web.Mail. FromName, DnsServers
        ''' and SMTPCredentials throw.
        ''' </summary>
        Public Event failedSendingTo(ByVal ErrorMessage As String, ByVal mails As ArrayList, ByRef Tag As System.Data.DataRow) Implements iMailer.failedSendingTo
        Public Event successfullySentTo(ByVal mails As ArrayList) Implements iMailer.successfullySentTo

        ''' <summary>
        ''' One MailMessage is reused for every recipient and every Send call. Each Send overwrites
        ''' its fields before sending.
        ''' </summary>
        Private theMessage As New Web.Mail.MailMessage
        Private _to As ArrayList
        Private _subject As String
        Private _body As String
        Private _format As MailFormat = MailFormat.Text
        Private _from As String
        Private _SmtpServer As String = "127.0.0.1"

        Sub New()
            _from = "webmaster@mailer.example"
        End Sub

        Public Property isHTML() As Boolean Implements iMailer.isHTML
            Get
                If _format = Web.Mail.MailFormat.Html Then
                    Return True
                Else : Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                If Value = True Then
                    _format = Web.Mail.MailFormat.Html
                Else
                    _format = Web.Mail.MailFormat.Text
                End If
            End Set
        End Property

        Public Sub sendTo(ByVal email As String) Implements iMailer.sendTo
            If _to Is Nothing Then
                _to = New ArrayList
            Else : _to.Clear()
            End If
            If Not _to.Contains(email) Then
                _to.Add(email)
            End If
        End Sub

        Public Sub sendTo(ByVal emails() As String) Implements iMailer.sendTo
            If _to Is Nothing Then
                _to = New ArrayList
            Else : _to.Clear()
            End If
            Dim email As String

            For Each email In emails
                If Not _to.Contains(email) Then
                    _to.Add(email)
                End If
            Next
        End Sub
        Public Sub sendTo(ByRef emails As ArrayList) Implements iMailer.sendTo
            _to = emails
        End Sub

        'clear formerly set emails
        Public Sub clearSendToCollection() Implements iMailer.clearSendToCollection
            If Not _to Is Nothing Then
                _to.Clear()
            End If
        End Sub

        Public Property Subject() As String Implements iMailer.Subject
            Get
                Return _subject
            End Get
            Set(ByVal Value As String)
                _subject = Value
            End Set
        End Property
        Private _Priority As Web.Mail.MailPriority = Web.Mail.MailPriority.Normal
        Public Property Priority() As Web.Mail.MailPriority Implements iMailer.Priority
            Get
                Return Me._Priority
            End Get
            Set(ByVal Value As Web.Mail.MailPriority)
                Me._Priority = Value
            End Set
        End Property

        Public Property SmtpServer() As String Implements iMailer.SmtpServer
            Get
                Return _SmtpServer
            End Get
            Set(ByVal Value As String)
                _SmtpServer = Value
            End Set
        End Property
        Public Property Body() As String Implements iMailer.Body
            Get
                Return _body
            End Get
            Set(ByVal Value As String)
                _body = Value
            End Set
        End Property

        Public Property From() As String Implements iMailer.From
            Get
                Return _from
            End Get
            Set(ByVal Value As String)
                _from = Value
            End Set
        End Property
        Public Property FromName() As String Implements iMailer.FromName
            Get
                Throw New Exception("Property FromName is not implemented in this method")
            End Get
            Set(ByVal Value As String)
                Throw New Exception("Property FromName is not implemented in this method")
            End Set
        End Property

        Public Property DnsServers() As String() Implements iMailer.DnsServers
            Get
                Throw New Exception("Property DnsServers is not implemented in this method")
            End Get
            Set(ByVal Value() As String)
                Throw New Exception("Property DnsServers is not implemented in this method")
            End Set
        End Property

        Public Property SMTPCredentials() As SMTPcredentials
            Get
                Throw New Exception("Property SMTPCredentials is not implemented in this method")
            End Get
            Set(ByVal Value As SMTPcredentials)
                Throw New Exception("Property SMTPCredentials is not implemented in this method")
            End Set
        End Property
        ''' <summary>
        ''' separateThread and Tag are ignored. _to must be set before Send, as SyncLock on Nothing
        ''' throws ArgumentNullException.
        ''' </summary>
        Shadows Function Send(Optional ByVal separateThread As Boolean = False, Optional ByRef Tag As Object = Nothing) As Boolean Implements iMailer.Send
            Dim e As IEnumerator
            ' Only the Clone is taken under the lock. Sending walks the copy, so changes to _to
            ' while sending do not affect this run.
            SyncLock _to
                e = _to.Clone.GetEnumerator
            End SyncLock

            theMessage.BodyFormat = _format
            theMessage.Body = _body
            theMessage.Subject = _subject
            theMessage.From = _from
            theMessage.Priority = _Priority
            Web.Mail.SmtpMail.SmtpServer = _SmtpServer
            Try
                ' Example: with five recipients and a failure on the third, the first two messages
                ' are already sent and the last two are not. successfullySentTo is not raised, and
                ' the error names the third address.
                While e.MoveNext()
                    ' Setting To replaces the previous address, so each SmtpMail.Send carries
                    ' exactly one recipient.
                    theMessage.To = e.Current.ToString
                    Web.Mail.SmtpMail.Send(theMessage)
                End While
                ' Passes the live _to list, not the copy that was sent.
                RaiseEvent successfullySentTo(_to)
            Catch ex As Exception
                Throw New Exception("Error during sending email to " & e.Current.ToString & " >>> " & ex.Message)
            End Try

            Send = True
        End Function
    End Class

#End Region

End Namespace
