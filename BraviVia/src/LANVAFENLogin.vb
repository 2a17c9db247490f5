Imports mshtml
Imports System.IO

Partial Public Class LANVAFENLogin
    Inherits BraviVia.LANVAFENControlBase

#Region " Declarations "

    Private myBasics As LANVAFENLogin_basics
    Public RemoteServicesAvailable As Boolean
    Public hasErrors As Boolean = False
    Public loginConfirmed As Boolean = False

#Region " Event Declarations "

    Public Event stateChanged()

#End Region

    Private Class appKeysDefs
        Private Const grabber As String = "WEB Content Grabber"
        Private Const mailer As String = "LANVAFEN Batch Mailer"
        Private Shared ProductName As String = System.Windows.Forms.Application.ProductName
        Protected Friend Structure keyPairDefs
            Friend publicKey() As Byte
            Friend publicVector() As Byte
            Friend privateKey() As Byte
            Friend privateVector() As Byte
        End Structure
        Protected Friend Shared Function getPublicKey() As Byte()
            Dim res(15) As Byte
            res(0) = 0 : res(1) = 0 : res(2) = 0 : res(3) = 0 : res(4) = 0 : res(5) = 0 : res(6) = 0 : res(7) = 0 : res(8) = 0 : res(9) = 0 : res(10) = 0 : res(11) = 0 : res(12) = 0 : res(13) = 0 : res(14) = 0 : res(15) = 0
            Return res
        End Function
        Protected Friend Shared Function getPublicVector() As Byte()
            Dim res(15) As Byte
            res(0) = 0 : res(1) = 0 : res(2) = 0 : res(3) = 0 : res(4) = 0 : res(5) = 0 : res(6) = 0 : res(7) = 0 : res(8) = 0 : res(9) = 0 : res(10) = 0 : res(11) = 0 : res(12) = 0 : res(13) = 0 : res(14) = 0 : res(15) = 0
            Return res
        End Function
        Protected Friend Shared Function getPrivateKey() As Byte()
            Select Case ProductName
                Case grabber
                    Dim res(15) As Byte
                    res(0) = 0 : res(1) = 0 : res(2) = 0 : res(3) = 0 : res(4) = 0 : res(5) = 0 : res(6) = 0 : res(7) = 0 : res(8) = 0 : res(9) = 0 : res(10) = 0 : res(11) = 0 : res(12) = 0 : res(13) = 0 : res(14) = 0 : res(15) = 0
                    Return res
                Case mailer
                    Dim res(15) As Byte
                    res(0) = 0 : res(1) = 0 : res(2) = 0 : res(3) = 0 : res(4) = 0 : res(5) = 0 : res(6) = 0 : res(7) = 0 : res(8) = 0 : res(9) = 0 : res(10) = 0 : res(11) = 0 : res(12) = 0 : res(13) = 0 : res(14) = 0 : res(15) = 0
                    Return res
                Case Else
                    Dim res() As Byte
                    Return res
            End Select
        End Function
        Protected Friend Shared Function getPrivateVector() As Byte()
            Select Case ProductName
                Case grabber
                    Dim res(15) As Byte
                    res(0) = 0 : res(1) = 0 : res(2) = 0 : res(3) = 0 : res(4) = 0 : res(5) = 0 : res(6) = 0 : res(7) = 0 : res(8) = 0 : res(9) = 0 : res(10) = 0 : res(11) = 0 : res(12) = 0 : res(13) = 0 : res(14) = 0 : res(15) = 0
                    Return res
                Case mailer
                    Dim res(15) As Byte
                    res(0) = 0 : res(1) = 0 : res(2) = 0 : res(3) = 0 : res(4) = 0 : res(5) = 0 : res(6) = 0 : res(7) = 0 : res(8) = 0 : res(9) = 0 : res(10) = 0 : res(11) = 0 : res(12) = 0 : res(13) = 0 : res(14) = 0 : res(15) = 0
                    Return res
                Case Else
                    Dim res() As Byte
                    Return res
            End Select
        End Function
        Protected Friend Shared Function getAppKeys() As keyPairDefs
            Dim res As New keyPairDefs
            res.publicKey = getPublicKey()
            res.publicVector = getPublicVector()
            res.privateKey = getPrivateKey()
            res.privateVector = getPrivateVector()
            Return res
        End Function
    End Class

    Public ReadOnly Property LoginData() As DataSet
        Get
            Return htmlDS
        End Get
    End Property

    Private WithEvents tableErrors As DataTable
    Private WithEvents submitLoginFormButton As HTMLInputElementClass

    Private userLogin As String
    Private userPassword As String
    Private doingOnlineNow As Boolean = False

    Private WithEvents buttonHideLogs As New System.Windows.Forms.Button
    Friend requestString As String

#End Region

#Region " Constructors, destructors "

    Private Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        AddHandler AxWebBrowser1.DownloadComplete, AddressOf AxWebBrowser1_DownloadComplete
    End Sub

    Public Sub New(ByVal data As LANVAFENLogin_basics)
        Me.New()
        Me.myBasics = data

    End Sub

#End Region

#Region " Public methods "

    Public Sub login()
        htmlDS.Clear()
        If File.Exists("html.xml") Then
            ' there is a stored registration information,
            ' so let's use it
            Me.AxWebBrowser1.Navigate("http://www.seldaren.example/authentication/html/welcome.asp?product=" & "The System")
            Try
                Dim sr As StreamReader = New StreamReader(File.OpenRead("html.xml"))
                Dim s As String = sr.ReadToEnd()
                HTMauthentification.appendXML(s, htmlDS, appKeysDefs.getPrivateKey, appKeysDefs.getPrivateVector)
                tableEvents.Clear()
                sr.Close()
            Catch ex As Exception
                tableErrors.Rows.Add(New Object() {ex.Message, ex.Source, ex.StackTrace})
            End Try
            tableEvents.Rows.Add(New Object() {Now, "Finished offline routine"})
            RaiseEvent stateChanged()
            Communicate()
        Else
            ' User is not registered on this machine
            tableEvents.Rows.Add(New Object() {Now, "No stored data found"})
            Me.showLoginScreen()
        End If
    End Sub

#End Region

#Region " Eventhandlers "

    Private Sub LANVAFENLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tableErrors = New DataTable("Errors")
        tableErrors.Columns.Add("Message", GetType(String))
        tableErrors.Columns.Add("Source", GetType(String))
        tableErrors.Columns.Add("StackTrace", GetType(String))

        htmlDS.Tables.Add(tableErrors)
        htmlDS.Tables.Add("Input")
        htmlDS.Tables("Input").Columns.Add("key", GetType(String))
        htmlDS.Tables("Input").Columns.Add("value", GetType(Object))

        htmlDS.Tables.Add("Output")
        htmlDS.Tables("Output").Columns.Add("key", GetType(String))
        htmlDS.Tables("Output").Columns.Add("value", GetType(Object))

        htmlDS.Tables.Add("Company")
        htmlDS.Tables("Company").Columns.Add("key", GetType(String))
        htmlDS.Tables("Company").Columns.Add("value", GetType(Object))

        htmlDS.Tables.Add("Product")
        htmlDS.Tables("Product").Columns.Add("key", GetType(String))
        htmlDS.Tables("Product").Columns.Add("value", GetType(Object))

        htmlDS.Tables.Add("User")
        htmlDS.Tables("User").Columns.Add("key", GetType(String))
        htmlDS.Tables("User").Columns.Add("value", GetType(Object))

        htmlDS.Tables.Add("Feature")
        htmlDS.Tables("Feature").Columns.Add("key", GetType(String))
        htmlDS.Tables("Feature").Columns.Add("value", GetType(Object))

        Me.buttonHideLogs.Text = "Show"
        Me.buttonHideLogs.Width = 50
        Me.buttonHideLogs.Height = 16
        Me.buttonHideLogs.Left = 90
        Me.buttonHideLogs.Top = 3
        Me.DataGrid_Errors.Controls.Add(Me.buttonHideLogs)

        ' Mono's read-only DataGrid misses a row added to an empty log, then fails when it takes the
        ' focus: the log takes no new rows from the grid, and the grid binds anew once the view has a row.
        tableEvents.DefaultView.AllowNew = False
        AddHandler tableEvents.RowChanged, AddressOf tableEvents_RowChanged
    End Sub

    Private Sub tableEvents_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        Me.DataGrid_Errors.DataSource = Nothing
        Me.DataGrid_Errors.DataSource = tableEvents
    End Sub

    Private Function makeErrSelectStatement() As String
        Dim res As String = ""
        For Each s As String In SystemErrorMessageTypes()
            res = res & "Source<>'" & s & "' and "
        Next
        If res = "" Then
        Else
            res = res.Substring(0, res.Length - 5)
        End If
        Return res
    End Function

    Private Sub tableErrors_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles tableErrors.RowChanged
        Select Case e.Action
            Case DataRowAction.Add
                tableEvents.Rows.Add(New Object() {Now, "ERROR: " & e.Row(0).ToString})
                If tableErrors.Select(makeErrSelectStatement()).Length > 0 Then
                    hasErrors = True
                Else
                    hasErrors = False
                End If
            Case DataRowAction.Delete, DataRowAction.Rollback
                If tableErrors.Select(makeErrSelectStatement()).Length > 0 Then
                    hasErrors = True
                Else
                    hasErrors = False
                End If
        End Select
    End Sub

#End Region

#Region " Helper private fucntions"

    Private Sub setConfiguration()
        If htmlDS.Tables.Contains("Input") Then
            With htmlDS.Tables("Input")
                Me.requestString = "<InfoOnUser><Input><key>login</key><value>" & .Select("key='login'")(0)(1).ToString & "</value></Input>" & _
                "<Input><key>password</key><value>" & .Select("key='password'")(0)(1).ToString & "</value></Input>" & _
                "<Input><key>company</key><value>" & myBasics.Company_name & "</value></Input>" & _
                "<Input><key>product</key><value>" & myBasics.Product_name & "</value></Input>" & _
                "<Input><key>version</key><value>" & myBasics.Application_version & "</value></Input>" & _
                "</InfoOnUser>"
            End With
        End If
    End Sub

    Private Function isConfigurationReady() As Boolean
        Dim res As Boolean = False
        If htmlDS.Tables.Contains("Input") Then
            With htmlDS.Tables("Input")
                If .Select("key='login'").Length < 1 Then Exit Function
                If .Select("key='password'").Length < 1 Then Exit Function
                setConfiguration()
                res = True
            End With
        End If
        tableEvents.Rows.Add(New Object() {Now, "Configuration ready: " & res})
        Return res
    End Function

    Private Function canBindToService() As Boolean
        With Me.Label_Message
            .Text = "Binding to service..."
            .Visible = True
            .Refresh()
        End With
        Dim cl As New com.zalmetro.www.Manager
        Dim res As Boolean
        Try
            cl.Discover()
            res = True
        Catch ex As Exception
            res = False
            Me.tableErrors.Rows.Add(New Object() {ex.Message, ex.Source, ex.StackTrace})
        End Try
        cl = Nothing
        Me.Label_Message.Visible = False
        Me.RemoteServicesAvailable = res
        Me.tableEvents.Rows.Add(New Object() {Now, "Can bind to service: " & res})
        Return res
    End Function

    ' System message is the error which does not have any relation to web transactions
    Public Shared Function SystemErrorMessageTypes() As String()
        Dim res(3) As String
        res(0) = "critical_message"
        res(1) = "info_message"
        res(2) = "open_file"
        res(3) = "application_stop"
        Return res
    End Function

#End Region

#Region " Web site interacting "

    Private Sub Communicate()
        While Me.doingOnlineNow
            Threading.Thread.Sleep(10)
        End While
        If Me.doingOnlineNow Then Exit Sub
        Me.doingOnlineNow = True
        tableEvents.Rows.Add(New Object() {Now, "Trying to get user information from Internet server..."})
        Me.AxWebBrowser1.Cursor = Cursors.WaitCursor
        If isConfigurationReady() Then
            If canBindToService() Then ' let's first make what we can but consider there may be not Internet connection
                Try
                    Dim ws As New com.zalmetro.www.Manager
                    Dim request64 As String = HTMauthentification.crypt(Me.requestString, appKeysDefs.getPublicKey, appKeysDefs.getPublicVector)
                    Dim w As System.IAsyncResult = ws.BegingetInfoOnUser64(request64, Nothing, Nothing)
                    w.AsyncWaitHandle.WaitOne(3000, False)
                    Dim response64 As String = ws.EndgetInfoOnUser64(w)
                    Me.clearTables()
                    HTMauthentification.appendXML(response64, Me.htmlDS, appKeysDefs.getPrivateKey, appKeysDefs.getPrivateVector)
                    If Me.htmlDS.Tables("User").Rows.Count > 0 Then
                        Me.loginConfirmed = True
                        tableEvents.Rows.Add(New Object() {Now, "User data obtained from service"})
                        Try
                            Dim source As String
                            For Each row As DataRow In Me.tableErrors.Select()
                                source = row("Source").ToString.ToLower
                                Select Case source
                                    Case "critical_message"
                                        MsgBox(row("Message").ToString, MsgBoxStyle.Critical, "")
                                        row.Delete()
                                    Case "info_message"
                                        MsgBox(row("Message").ToString, MsgBoxStyle.Information, "")
                                        row.Delete()
                                    Case "open_file"
                                        HTMauthentification.ExecuteFile(row("Message").ToString)
                                        row.Delete()
                                    Case "application_stop"
                                        row.Delete()
                                        Me.ParentForm.Close()
                                        Exit Sub
                                End Select
                            Next
                        Catch ex As Exception
                            tableErrors.Rows.Add(New Object() {"Error analyzing data received", "Sub Communicate", ""})
                        End Try
                        Try
                            Dim sw As StreamWriter = File.CreateText("html.xml")
                            sw.Write(HTMauthentification.extractXML(htmlDS, appKeysDefs.getPrivateKey, appKeysDefs.getPrivateVector, True))
                            sw.Close()
                        Catch ex As Exception
                            tableErrors.Rows.Add(New Object() {"Error creating file html.hml", "Sub Communicate", ""})
                        End Try
                    End If
                Catch ex As Exception
                    Me.tableErrors.Rows.Add(New Object() {ex.Message, ex.Source, ex.StackTrace})
                End Try

            End If
        Else
            tableErrors.Rows.Add(New Object() {"Configuration is not ready", "Sub Communicate", ""})
        End If
        RaiseEvent stateChanged()
        Me.doingOnlineNow = False
    End Sub

    Public Sub showLoginScreen()
        Me.Label_Message.Text = "Loading login form..."
        Me.Label_Message.Visible = True
        Me.AxWebBrowser1.Navigate("http://www.seldaren.example/authentication/html/login.asp?company=" & myBasics.Company_name & "&product=" & myBasics.Product_name)
    End Sub
    Public Sub showLoginScreen(ByVal errorMessage As String)
        Me.Label_Message.Text = "Loading error message..."
        Me.Label_Message.Visible = True
        Me.AxWebBrowser1.Navigate("http://www.seldaren.example/authentication/html/login.asp?company=" & myBasics.Company_name & "&product=" & myBasics.Product_name & "&error=" & errorMessage)
        'we suppose server page uses additional parameters to show tips on possible causes and next steps on error
    End Sub

    Public Sub showWelcomeScreen()
        Me.Label_Message.Text = "Loading welcome form..."
        Me.Label_Message.Visible = True
        Me.AxWebBrowser1.Navigate("http://www.seldaren.example/authentication/html/welcome.asp?company=" & myBasics.Company_name & "&product=" & myBasics.Product_name)
    End Sub

    Public Sub showExpiredScreen()
        Me.Label_Message.Text = "Loading form..."
        Me.Label_Message.Visible = True
        Me.AxWebBrowser1.Navigate("http://www.seldaren.example/authentication/html/expired.asp?company=" & myBasics.Company_name & "&product=" & myBasics.Product_name)
    End Sub

    Private Function submitLoginFormButton_HTMLButtonElementEvents_Event_onclick() As Boolean
        tableErrors.Rows.Clear()
        With htmlDS.Tables("Input")
            userLogin = Trim(submitLoginFormButton.form.item("login").value)
            userPassword = Trim(submitLoginFormButton.form.item("password").value)
            If .Select("key='login'").Length > 0 Then
                .Select("key='login'")(0)(1) = userLogin
            Else
                .Rows.Add(New Object() {"login", userLogin})
            End If
            If .Select("key='password'").Length > 0 Then
                .Select("key='password'")(0)(1) = userPassword
            Else
                .Rows.Add(New Object() {"password", userPassword})
            End If
        End With
        Dim res As Boolean = False
        While Me.doingOnlineNow
            Threading.Thread.Sleep(10)
        End While
        Communicate()
        Return res
    End Function

#End Region

#Region " Interogation of browser's activity "

    Private Sub AxWebBrowser1_ProgressChange(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_ProgressChangeEvent) Handles AxWebBrowser1.ProgressChange
        If e.progress >= Me.ProgressBar1.Minimum And e.progress <= Me.ProgressBar1.Maximum Then
            Me.ProgressBar1.Value = e.progress
        End If
        If e.progress > 0 Then
            Me.AxWebBrowser1.Cursor = Cursors.WaitCursor
        Else
            Me.AxWebBrowser1.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub AxWebBrowser1_DownloadComplete(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Label_Message.Visible = False
        Me.ProgressBar1.Value = Me.ProgressBar1.Minimum
        Me.AxWebBrowser1.Cursor = Cursors.Default
        ' The login page's submit button sends the form's login and password to the service.
        Dim button As Object = Me.AxWebBrowser1.Document.getElementById("submit")
        If Not button Is Nothing Then
            submitLoginFormButton = CType(button, HTMLInputElementClass)
            AddHandler submitLoginFormButton.HTMLButtonElementEvents_Event_onclick, AddressOf submitLoginFormButton_HTMLButtonElementEvents_Event_onclick
        End If
    End Sub

#End Region

#Region " Error log form resizing "

    Private Sub DataGrid_Errors_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid_Errors.Resize
        Try
            If Me.DataGrid_Errors.TableStyles.Count > 0 Then
                Me.DataGrid_Errors.TableStyles(0).GridColumnStyles(0).Width = 100
                Me.DataGrid_Errors.TableStyles(0).GridColumnStyles(1).Width = Me.DataGrid_Errors.Width - 100
            End If
        Catch
        End Try
    End Sub

    Private Sub buttonHideLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonHideLogs.Click
        If InStr(Me.buttonHideLogs.Text, "Hide", CompareMethod.Text) > 0 Then
            Me.DataGrid_Errors.Height = 22
            Me.buttonHideLogs.Text = "Show"
        Else
            Me.DataGrid_Errors.Height = 104
            Me.buttonHideLogs.Text = "Hide"
        End If
    End Sub

#End Region

#Region " Garbage collection "

    Private Sub clearTables()
        Me.htmlDS.Tables("Input").Clear()
        Me.htmlDS.Tables("Output").Clear()
        Me.htmlDS.Tables("Company").Clear()
        Me.htmlDS.Tables("Product").Clear()
        Me.htmlDS.Tables("User").Clear()
    End Sub

#End Region

End Class
