Partial Class BatchMailerControl
    Inherits BraviVia.LANVAFENControlBase

#Region "Windows Form Designer generated code "
    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel_Settings As System.Windows.Forms.Panel
    Friend WithEvents Label_EmailField As System.Windows.Forms.Label
    Friend WithEvents ComboBox_EmailField As System.Windows.Forms.ComboBox
    Friend WithEvents Label_From As System.Windows.Forms.Label
    Friend WithEvents TextBox_From As System.Windows.Forms.TextBox
    Friend WithEvents Label_FromName As System.Windows.Forms.Label
    Friend WithEvents TextBox_FromName As System.Windows.Forms.TextBox
    Friend WithEvents Label_Method As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Method As System.Windows.Forms.ComboBox
    Friend WithEvents Label_SmtpServer As System.Windows.Forms.Label
    Friend WithEvents TextBox_SmtpServer As System.Windows.Forms.TextBox
    Friend WithEvents Label_Login As System.Windows.Forms.Label
    Friend WithEvents TextBox_Login As System.Windows.Forms.TextBox
    Friend WithEvents Label_Password As System.Windows.Forms.Label
    Friend WithEvents TextBox_Password As System.Windows.Forms.TextBox
    Friend WithEvents Label_DnsServers As System.Windows.Forms.Label
    Friend WithEvents TextBox_DnsServers As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_HTML As System.Windows.Forms.CheckBox
    Friend WithEvents Button_Preview As System.Windows.Forms.Button
    Friend WithEvents Button_Send As System.Windows.Forms.Button
    Friend WithEvents Panel_Subject As System.Windows.Forms.Panel
    Friend WithEvents Label_Subject As System.Windows.Forms.Label
    Friend WithEvents TextBox_Subject As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Body As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid_Replacements As System.Windows.Forms.DataGrid
    Friend WithEvents ListBox_Log As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_Settings = New System.Windows.Forms.Panel
        Me.Label_EmailField = New System.Windows.Forms.Label
        Me.ComboBox_EmailField = New System.Windows.Forms.ComboBox
        Me.Label_From = New System.Windows.Forms.Label
        Me.TextBox_From = New System.Windows.Forms.TextBox
        Me.Label_FromName = New System.Windows.Forms.Label
        Me.TextBox_FromName = New System.Windows.Forms.TextBox
        Me.Label_Method = New System.Windows.Forms.Label
        Me.ComboBox_Method = New System.Windows.Forms.ComboBox
        Me.Label_SmtpServer = New System.Windows.Forms.Label
        Me.TextBox_SmtpServer = New System.Windows.Forms.TextBox
        Me.Label_Login = New System.Windows.Forms.Label
        Me.TextBox_Login = New System.Windows.Forms.TextBox
        Me.Label_Password = New System.Windows.Forms.Label
        Me.TextBox_Password = New System.Windows.Forms.TextBox
        Me.Label_DnsServers = New System.Windows.Forms.Label
        Me.TextBox_DnsServers = New System.Windows.Forms.TextBox
        Me.CheckBox_HTML = New System.Windows.Forms.CheckBox
        Me.Button_Preview = New System.Windows.Forms.Button
        Me.Button_Send = New System.Windows.Forms.Button
        Me.Panel_Subject = New System.Windows.Forms.Panel
        Me.Label_Subject = New System.Windows.Forms.Label
        Me.TextBox_Subject = New System.Windows.Forms.TextBox
        Me.TextBox_Body = New System.Windows.Forms.TextBox
        Me.DataGrid_Replacements = New System.Windows.Forms.DataGrid
        Me.ListBox_Log = New System.Windows.Forms.ListBox
        Me.Panel_Settings.SuspendLayout()
        Me.Panel_Subject.SuspendLayout()
        CType(Me.DataGrid_Replacements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_Settings
        '
        Me.Panel_Settings.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label_EmailField, Me.ComboBox_EmailField, Me.Label_From, Me.TextBox_From, Me.Label_FromName, Me.TextBox_FromName, Me.Label_Method, Me.ComboBox_Method, Me.Label_SmtpServer, Me.TextBox_SmtpServer, Me.Label_Login, Me.TextBox_Login, Me.Label_Password, Me.TextBox_Password, Me.Label_DnsServers, Me.TextBox_DnsServers, Me.CheckBox_HTML, Me.Button_Preview, Me.Button_Send})
        Me.Panel_Settings.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_Settings.Name = "Panel_Settings"
        Me.Panel_Settings.Size = New System.Drawing.Size(232, 268)
        '
        'Label_EmailField
        '
        Me.Label_EmailField.Location = New System.Drawing.Point(4, 6)
        Me.Label_EmailField.Size = New System.Drawing.Size(72, 16)
        Me.Label_EmailField.Text = "Send to"
        '
        'ComboBox_EmailField
        '
        Me.ComboBox_EmailField.Name = "ComboBox_EmailField"
        Me.ComboBox_EmailField.Location = New System.Drawing.Point(78, 3)
        Me.ComboBox_EmailField.Size = New System.Drawing.Size(148, 21)
        '
        'Label_From
        '
        Me.Label_From.Location = New System.Drawing.Point(4, 30)
        Me.Label_From.Size = New System.Drawing.Size(72, 16)
        Me.Label_From.Text = "From"
        '
        'TextBox_From
        '
        Me.TextBox_From.Location = New System.Drawing.Point(78, 27)
        Me.TextBox_From.Size = New System.Drawing.Size(148, 20)
        '
        'Label_FromName
        '
        Me.Label_FromName.Location = New System.Drawing.Point(4, 54)
        Me.Label_FromName.Size = New System.Drawing.Size(72, 16)
        Me.Label_FromName.Text = "From name"
        '
        'TextBox_FromName
        '
        Me.TextBox_FromName.Location = New System.Drawing.Point(78, 51)
        Me.TextBox_FromName.Size = New System.Drawing.Size(148, 20)
        '
        'Label_Method
        '
        Me.Label_Method.Location = New System.Drawing.Point(4, 78)
        Me.Label_Method.Size = New System.Drawing.Size(72, 16)
        Me.Label_Method.Text = "Method"
        '
        'ComboBox_Method
        '
        Me.ComboBox_Method.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Method.Location = New System.Drawing.Point(78, 75)
        Me.ComboBox_Method.Size = New System.Drawing.Size(148, 21)
        '
        'Label_SmtpServer
        '
        Me.Label_SmtpServer.Location = New System.Drawing.Point(4, 102)
        Me.Label_SmtpServer.Size = New System.Drawing.Size(72, 16)
        Me.Label_SmtpServer.Text = "SMTP server"
        '
        'TextBox_SmtpServer
        '
        Me.TextBox_SmtpServer.Location = New System.Drawing.Point(78, 99)
        Me.TextBox_SmtpServer.Size = New System.Drawing.Size(148, 20)
        '
        'Label_Login
        '
        Me.Label_Login.Location = New System.Drawing.Point(4, 126)
        Me.Label_Login.Size = New System.Drawing.Size(72, 16)
        Me.Label_Login.Text = "Login"
        '
        'TextBox_Login
        '
        Me.TextBox_Login.Location = New System.Drawing.Point(78, 123)
        Me.TextBox_Login.Size = New System.Drawing.Size(148, 20)
        '
        'Label_Password
        '
        Me.Label_Password.Location = New System.Drawing.Point(4, 150)
        Me.Label_Password.Size = New System.Drawing.Size(72, 16)
        Me.Label_Password.Text = "Password"
        '
        'TextBox_Password
        '
        Me.TextBox_Password.Location = New System.Drawing.Point(78, 147)
        Me.TextBox_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox_Password.Size = New System.Drawing.Size(148, 20)
        '
        'Label_DnsServers
        '
        Me.Label_DnsServers.Location = New System.Drawing.Point(4, 174)
        Me.Label_DnsServers.Size = New System.Drawing.Size(72, 16)
        Me.Label_DnsServers.Text = "DNS servers"
        '
        'TextBox_DnsServers
        '
        Me.TextBox_DnsServers.Location = New System.Drawing.Point(78, 171)
        Me.TextBox_DnsServers.Size = New System.Drawing.Size(148, 20)
        '
        'CheckBox_HTML
        '
        Me.CheckBox_HTML.Location = New System.Drawing.Point(78, 195)
        Me.CheckBox_HTML.Size = New System.Drawing.Size(148, 20)
        Me.CheckBox_HTML.Text = "HTML"
        '
        'Button_Preview
        '
        Me.Button_Preview.Location = New System.Drawing.Point(78, 221)
        Me.Button_Preview.Size = New System.Drawing.Size(72, 23)
        Me.Button_Preview.Text = "Preview"
        '
        'Button_Send
        '
        Me.Button_Send.Location = New System.Drawing.Point(154, 221)
        Me.Button_Send.Size = New System.Drawing.Size(72, 23)
        Me.Button_Send.Text = "Send"
        '
        'Panel_Subject
        '
        Me.Panel_Subject.Controls.Add(Me.TextBox_Subject)
        Me.Panel_Subject.Controls.Add(Me.Label_Subject)
        Me.Panel_Subject.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Subject.Name = "Panel_Subject"
        Me.Panel_Subject.Size = New System.Drawing.Size(448, 26)
        '
        'Label_Subject
        '
        Me.Label_Subject.Location = New System.Drawing.Point(4, 6)
        Me.Label_Subject.Size = New System.Drawing.Size(48, 16)
        Me.Label_Subject.Text = "Subject"
        '
        'TextBox_Subject
        '
        Me.TextBox_Subject.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TextBox_Subject.Location = New System.Drawing.Point(56, 3)
        Me.TextBox_Subject.Size = New System.Drawing.Size(388, 20)
        '
        'TextBox_Body
        '
        Me.TextBox_Body.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox_Body.Multiline = True
        Me.TextBox_Body.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Body.Name = "TextBox_Body"
        '
        'DataGrid_Replacements
        '
        Me.DataGrid_Replacements.CaptionText = "Merge fields"
        Me.DataGrid_Replacements.DataMember = ""
        Me.DataGrid_Replacements.Dock = System.Windows.Forms.DockStyle.Right
        Me.DataGrid_Replacements.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid_Replacements.Name = "DataGrid_Replacements"
        Me.DataGrid_Replacements.Size = New System.Drawing.Size(200, 186)
        '
        'ListBox_Log
        '
        Me.ListBox_Log.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListBox_Log.Name = "ListBox_Log"
        Me.ListBox_Log.Size = New System.Drawing.Size(448, 56)
        '
        'BatchMailerControl
        '
        Me.Controls.Add(Me.TextBox_Body)
        Me.Controls.Add(Me.DataGrid_Replacements)
        Me.Controls.Add(Me.Panel_Subject)
        Me.Controls.Add(Me.ListBox_Log)
        Me.Controls.Add(Me.Panel_Settings)
        Me.Name = "BatchMailerControl"
        Me.Size = New System.Drawing.Size(680, 268)
        Me.Panel_Settings.ResumeLayout(False)
        Me.Panel_Subject.ResumeLayout(False)
        CType(Me.DataGrid_Replacements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
