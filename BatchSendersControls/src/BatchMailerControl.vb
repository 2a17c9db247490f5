Imports MailLib

''' <summary>
''' The Mailer tab: merges each row of datasource into the subject and body through the replacement
''' table and mails it by the chosen MailLib method. The replacement table and the settings live in
''' the DataSet that Form1 writes to mailer.xml.
''' </summary>
Public Class BatchMailerControl
    Inherits BraviVia.LANVAFENControlBase

    Private data As DataSet
    Private _datasource As DataTable
    Private sent, failed As Integer
    Private currentAddress As String

    ''' <summary>
    ''' Adds the Replacements table and its what and by columns only where they are missing, so rows
    ''' already in the DataSet are kept. The DataSet must already hold a Settings table with Key and
    ''' Value columns, because setting reads from it.
    ''' </summary>
    Public Sub New(ByRef data As DataSet)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.data = data
        If Not data.Tables.Contains("Replacements") Then data.Tables.Add("Replacements")
        With data.Tables("Replacements")
            If Not .Columns.Contains("what") Then .Columns.Add("what", GetType(String))
            If Not .Columns.Contains("by") Then .Columns.Add("by", GetType(String))
        End With
        DataGrid_Replacements.DataSource = Replacements
        ' The list holds the MailMethod names, so the saved Method text and the Enum.Parse in
        ' Button_Send_Click both work with these exact names.
        ComboBox_Method.Items.AddRange([Enum].GetNames(GetType(MailMethod)))

        ' Settings that were never saved take smartEmail's own defaults.
        Dim defaults As New smartEmail
        TextBox_Subject.Text = setting("Subject", "")
        TextBox_Body.Text = setting("Body", "")
        CheckBox_HTML.Checked = CBool(setting("HTML", "False"))
        ComboBox_EmailField.Text = setting("EmailField", "")
        TextBox_From.Text = setting("From", defaults.From)
        TextBox_FromName.Text = setting("FromName", "")
        ComboBox_Method.SelectedItem = setting("Method", defaults.method.ToString)
        TextBox_SmtpServer.Text = setting("SmtpServer", defaults.SmtpServer)
        TextBox_Login.Text = setting("Login", "")
        TextBox_Password.Text = setting("Password", "")
        TextBox_DnsServers.Text = setting("DnsServers", "")
    End Sub

    Private ReadOnly Property Replacements() As DataTable
        Get
            Return data.Tables("Replacements")
        End Get
    End Property

    Public Property datasource() As DataTable
        Get
            Return _datasource
        End Get
        Set(ByVal Value As DataTable)
            _datasource = Value
        End Set
    End Property

    ''' <summary>
    ''' True puts common.copyright under every body; False leaves the bodies bare.
    ''' </summary>
    Public Property copyrighted() As Boolean
        Get
            ' This reads True only while the footer equals the constant. The footer starts unset,
            ' and that also reads False.
            Return common.crMessageTXT = common.copyright
        End Get
        Set(ByVal Value As Boolean)
            ' False stores an empty text footer, but HTML bodies still get the script marker and
            ' the two line breaks that prepareCrMessageHTML puts in front of the footer text.
            If Value Then common.crMessageTXT = common.copyright Else common.crMessageTXT = ""
        End Set
    End Property

#Region "Replacement fields"
    Private Function findReplacement(ByVal name As String) As DataRow
        ' Only the what column is matched, so a row whose what was edited in the grid can no
        ' longer be found by its name.
        For Each r As DataRow In Replacements.Select()
            If r("what").ToString = "%" & name & "%" Then Return r
        Next
        Return Nothing
    End Function

    Public Sub addReplacementField(ByVal name As String, ByVal isText As Boolean)
        If findReplacement(name) Is Nothing Then
            Dim prefix As String = common.prefixField
            If isText Then prefix = common.prefixText
            ' The name Email with isText False gives what %Email% and by field: Email, which
            ' _prepareMessage reads as the Email column. A text: value contains no field:, so it
            ' is inserted literally.
            Replacements.Rows.Add(New Object() {"%" & name & "%", prefix & name})
        End If
        If Not ComboBox_EmailField.Items.Contains(name) Then ComboBox_EmailField.Items.Add(name)
    End Sub

    ''' <summary>
    ''' The fields of columns that are gone are dropped first, so that every field names a column of
    ''' the rows to merge; text rows stay.
    ''' </summary>
    Public Sub addReplacementFields(ByVal columns As DataColumnCollection, ByVal isText As Boolean)
        ' Select() returns an array built before the loop starts, so removing rows inside the loop
        ' does not disturb the enumeration.
        For Each r As DataRow In Replacements.Select()
            Dim by As String = r("by").ToString
            If by.StartsWith(common.prefixField) Then
                Dim column As String = by.Substring(common.prefixField.Length)
                ' The stale row is looked up again by %column%, so it is removed only if its what
                ' still has that form.
                If Not columns.Contains(column) Then removeReplacementField(column)
            End If
        Next
        For Each column As DataColumn In columns
            addReplacementField(column.ColumnName, isText)
        Next
    End Sub

    Public Sub removeReplacementField(ByVal name As String)
        Dim r As DataRow = findReplacement(name)
        ' Rows.Remove takes the row out at once instead of marking it deleted, so the merge stops
        ' using it without an AcceptChanges.
        If Not r Is Nothing Then Replacements.Rows.Remove(r)
        ComboBox_EmailField.Items.Remove(name)
    End Sub
#End Region

#Region "Settings"
    Private Function setting(ByVal key As String, ByVal defaultValue As String) As String
        ' The key goes into the filter as it stands, so it must contain no single quote. When
        ' several rows share a key, the first row's Value is used.
        Dim rows As DataRow() = data.Tables("Settings").Select("Key='" & key & "'")
        If rows.Length = 0 Then Return defaultValue
        Return rows(0)("Value").ToString
    End Function

    Public Sub saveSettings(ByRef data As DataSet)
        common.saveASetting(data, "Subject", TextBox_Subject.Text)
        common.saveASetting(data, "Body", TextBox_Body.Text)
        common.saveASetting(data, "HTML", CheckBox_HTML.Checked.ToString)
        common.saveASetting(data, "EmailField", ComboBox_EmailField.Text)
        common.saveASetting(data, "From", TextBox_From.Text)
        common.saveASetting(data, "FromName", TextBox_FromName.Text)
        common.saveASetting(data, "Method", ComboBox_Method.Text)
        common.saveASetting(data, "SmtpServer", TextBox_SmtpServer.Text)
        common.saveASetting(data, "Login", TextBox_Login.Text)
        common.saveASetting(data, "Password", TextBox_Password.Text)
        common.saveASetting(data, "DnsServers", TextBox_DnsServers.Text)
    End Sub
#End Region

#Region "Preview and send"
    Private Sub log(ByVal message As String)
        ListBox_Log.Items.Add(message)
        ' Setting TopIndex to the last item scrolls the list so the newest entry stays in view.
        ListBox_Log.TopIndex = ListBox_Log.Items.Count - 1
    End Sub

    Private Sub Button_Preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Preview.Click
        ' Rows deleted in the grids leave their tables; the merge reads every row a table holds.
        Replacements.AcceptChanges()
        _datasource.AcceptChanges()
        Dim dialog As New Form
        Dim preview As New PreviewForm
        dialog.Text = "Preview"
        dialog.ClientSize = preview.Size
        preview.Dock = DockStyle.Fill
        dialog.Controls.Add(preview)
        ' init needs the blank page that the preview's own Load navigates to.
        AddHandler preview.Load, Sub() preview.init(TextBox_Body.Text, TextBox_Subject.Text, _datasource, Replacements, CheckBox_HTML.Checked)
        dialog.ShowDialog(ParentForm)
        ' ShowDialog does not dispose a form when it closes, so it is disposed here together with
        ' the preview it hosts.
        dialog.Dispose()
    End Sub

    ''' <summary>
    ''' One message a row; rows whose address column holds no e-mail address are skipped. Failures
    ''' come back through failedSendingTo with the row as Tag.
    ''' </summary>
    Private Sub Button_Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Send.Click
        ' The two mail event handlers share these counters and add to them during the loop.
        sent = 0
        failed = 0
        Replacements.AcceptChanges()
        _datasource.AcceptChanges()
        ' The Try wraps the whole loop. One exception, such as an address field that names no
        ' column or a Method text that Enum.Parse rejects, ends the batch at that row and counts
        ' as a single failure.
        Try
            For index As Integer = 0 To _datasource.Rows.Count - 1
                Dim row As DataRow = _datasource.Rows(index)
                ' The chosen field must name a column of datasource. A DBNull gives an empty
                ' string, which isEmail rejects, so the row is skipped.
                currentAddress = row(ComboBox_EmailField.Text).ToString
                If Not common.isEmail(currentAddress) Then
                    log("Skipped row " & (index + 1) & ": '" & currentAddress & "' is not an e-mail address")
                    Continue For
                End If
                Dim mail As New smartEmail
                AddHandler mail.successfullySentTo, AddressOf mail_successfullySentTo
                AddHandler mail.failedSendingTo, AddressOf mail_failedSendingTo
                mail.method = CType([Enum].Parse(GetType(MailMethod), ComboBox_Method.Text), MailMethod)
                mail.SmtpServer = TextBox_SmtpServer.Text
                mail.SMTPCredentials = New SMTPcredentials(TextBox_Login.Text, TextBox_Password.Text)
                ' Servers may be separated by commas, spaces or both, and empty pieces are
                ' dropped, so "ns1, ns2 ns3" gives three entries.
                mail.DnsServers = TextBox_DnsServers.Text.Split(New Char() {","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
                mail.From = TextBox_From.Text
                mail.FromName = TextBox_FromName.Text
                mail.sendTo(currentAddress)
                ' Both merges pass index, so field placeholders take this row's values. The
                ' subject overload called with True adds no footer, while the body gets the
                ' current footer.
                mail.Subject = common.prepareMessage(True, TextBox_Subject.Text, _datasource, Replacements, CheckBox_HTML.Checked, index)
                mail.Body = common.prepareMessage(TextBox_Body.Text, _datasource, Replacements, CheckBox_HTML.Checked, index)
                mail.isHTML = CheckBox_HTML.Checked
                ' The row is passed as Tag, so mail_failedSendingTo can read the failing address
                ' from the row itself.
                mail.Send(False, row)
            Next
        Catch ex As Exception
            failed += 1
            log(ex.Message)
        End Try
        Dim notice As New Info
        notice.Owner = ParentForm
        notice.Label1.Text = sent & " sent, " & failed & " failed"
    End Sub

    Private Sub mail_successfullySentTo(ByVal mails As ArrayList)
        sent += 1
        ' The address comes from currentAddress, so it names this row only if the event is raised
        ' before the loop moves to the next row.
        log("Sent to " & currentAddress)
    End Sub

    Private Sub mail_failedSendingTo(ByVal ErrorMessage As String, ByVal mails As ArrayList, ByRef Tag As DataRow)
        failed += 1
        log("Failed to send to " & Tag(ComboBox_EmailField.Text).ToString & ": " & ErrorMessage)
    End Sub
#End Region
End Class
