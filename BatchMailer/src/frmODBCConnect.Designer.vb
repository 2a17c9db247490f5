Partial Class frmODBCConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageSQLServer As System.Windows.Forms.TabPage
    Friend WithEvents TabPageJet As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOracle As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDSN As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents butOk As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtServerOracle As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSQLServer As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLDatabase As System.Windows.Forms.TextBox
    Friend WithEvents txtPathAccess As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPathExcel As System.Windows.Forms.TextBox
    Friend WithEvents butOpenExcel As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents butOpenText As System.Windows.Forms.Button
    Friend WithEvents TabPageExcel As System.Windows.Forms.TabPage
    Friend WithEvents TabPageText As System.Windows.Forms.TabPage
    Friend WithEvents butOpenAccess As System.Windows.Forms.Button
    Friend WithEvents txtDSN As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageSQLServer = New System.Windows.Forms.TabPage
        Me.txtSQLDatabase = New System.Windows.Forms.TextBox
        Me.txtSQLServer = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPageJet = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPathAccess = New System.Windows.Forms.TextBox
        Me.butOpenAccess = New System.Windows.Forms.Button
        Me.TabPageDSN = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPageExcel = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtPathExcel = New System.Windows.Forms.TextBox
        Me.butOpenExcel = New System.Windows.Forms.Button
        Me.TabPageText = New System.Windows.Forms.TabPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtText = New System.Windows.Forms.TextBox
        Me.butOpenText = New System.Windows.Forms.Button
        Me.TabPageOracle = New System.Windows.Forms.TabPage
        Me.txtServerOracle = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.butOk = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtDSN = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.TabPageSQLServer.SuspendLayout()
        Me.TabPageJet.SuspendLayout()
        Me.TabPageDSN.SuspendLayout()
        Me.TabPageExcel.SuspendLayout()
        Me.TabPageText.SuspendLayout()
        Me.TabPageOracle.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageSQLServer)
        Me.TabControl1.Controls.Add(Me.TabPageDSN)
        Me.TabControl1.Controls.Add(Me.TabPageJet)
        Me.TabControl1.Controls.Add(Me.TabPageExcel)
        Me.TabControl1.Controls.Add(Me.TabPageText)
        Me.TabControl1.Controls.Add(Me.TabPageOracle)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(248, 88)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageSQLServer
        '
        Me.TabPageSQLServer.Controls.Add(Me.txtSQLDatabase)
        Me.TabPageSQLServer.Controls.Add(Me.txtSQLServer)
        Me.TabPageSQLServer.Controls.Add(Me.Label4)
        Me.TabPageSQLServer.Controls.Add(Me.Label3)
        Me.TabPageSQLServer.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSQLServer.Name = "TabPageSQLServer"
        Me.TabPageSQLServer.Size = New System.Drawing.Size(240, 62)
        Me.TabPageSQLServer.TabIndex = 0
        Me.TabPageSQLServer.Text = "SQL Server"
        '
        'txtSQLDatabase
        '
        Me.txtSQLDatabase.Location = New System.Drawing.Point(124, 32)
        Me.txtSQLDatabase.Name = "txtSQLDatabase"
        Me.txtSQLDatabase.TabIndex = 3
        Me.txtSQLDatabase.Text = ""
        '
        'txtSQLServer
        '
        Me.txtSQLServer.Location = New System.Drawing.Point(8, 32)
        Me.txtSQLServer.Name = "txtSQLServer"
        Me.txtSQLServer.TabIndex = 2
        Me.txtSQLServer.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Server"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(124, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Database"
        '
        'TabPageJet
        '
        Me.TabPageJet.Controls.Add(Me.Label6)
        Me.TabPageJet.Controls.Add(Me.txtPathAccess)
        Me.TabPageJet.Controls.Add(Me.butOpenAccess)
        Me.TabPageJet.Location = New System.Drawing.Point(4, 22)
        Me.TabPageJet.Name = "TabPageJet"
        Me.TabPageJet.Size = New System.Drawing.Size(240, 62)
        Me.TabPageJet.TabIndex = 1
        Me.TabPageJet.Text = "Jet (*.mdb)"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Path:"
        '
        'txtPathAccess
        '
        Me.txtPathAccess.Location = New System.Drawing.Point(8, 32)
        Me.txtPathAccess.Name = "txtPathAccess"
        Me.txtPathAccess.Size = New System.Drawing.Size(192, 20)
        Me.txtPathAccess.TabIndex = 1
        Me.txtPathAccess.Text = ""
        '
        'butOpenAccess
        '
        Me.butOpenAccess.Location = New System.Drawing.Point(207, 32)
        Me.butOpenAccess.Name = "butOpenAccess"
        Me.butOpenAccess.Size = New System.Drawing.Size(24, 23)
        Me.butOpenAccess.TabIndex = 0
        Me.butOpenAccess.Text = "..."
        '
        'TabPageDSN
        '
        Me.TabPageDSN.Controls.Add(Me.txtDSN)
        Me.TabPageDSN.Controls.Add(Me.Label7)
        Me.TabPageDSN.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDSN.Name = "TabPageDSN"
        Me.TabPageDSN.Size = New System.Drawing.Size(240, 62)
        Me.TabPageDSN.TabIndex = 3
        Me.TabPageDSN.Text = "DSN"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(11, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "DSN:"
        '
        'TabPageExcel
        '
        Me.TabPageExcel.Controls.Add(Me.Label8)
        Me.TabPageExcel.Controls.Add(Me.txtPathExcel)
        Me.TabPageExcel.Controls.Add(Me.butOpenExcel)
        Me.TabPageExcel.Location = New System.Drawing.Point(4, 22)
        Me.TabPageExcel.Name = "TabPageExcel"
        Me.TabPageExcel.Size = New System.Drawing.Size(240, 62)
        Me.TabPageExcel.TabIndex = 4
        Me.TabPageExcel.Text = "Excel (*.xls)"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(9, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Path:"
        '
        'txtPathExcel
        '
        Me.txtPathExcel.Location = New System.Drawing.Point(9, 32)
        Me.txtPathExcel.Name = "txtPathExcel"
        Me.txtPathExcel.Size = New System.Drawing.Size(192, 20)
        Me.txtPathExcel.TabIndex = 4
        Me.txtPathExcel.Text = ""
        '
        'butOpenExcel
        '
        Me.butOpenExcel.Location = New System.Drawing.Point(208, 32)
        Me.butOpenExcel.Name = "butOpenExcel"
        Me.butOpenExcel.Size = New System.Drawing.Size(24, 23)
        Me.butOpenExcel.TabIndex = 3
        Me.butOpenExcel.Text = "..."
        '
        'TabPageText
        '
        Me.TabPageText.Controls.Add(Me.Label9)
        Me.TabPageText.Controls.Add(Me.txtText)
        Me.TabPageText.Controls.Add(Me.butOpenText)
        Me.TabPageText.Location = New System.Drawing.Point(4, 22)
        Me.TabPageText.Name = "TabPageText"
        Me.TabPageText.Size = New System.Drawing.Size(240, 62)
        Me.TabPageText.TabIndex = 5
        Me.TabPageText.Text = "Text (*.txt; *.csv)"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 16)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Path:"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(9, 32)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(192, 20)
        Me.txtText.TabIndex = 4
        Me.txtText.Text = ""
        '
        'butOpenText
        '
        Me.butOpenText.Location = New System.Drawing.Point(208, 32)
        Me.butOpenText.Name = "butOpenText"
        Me.butOpenText.Size = New System.Drawing.Size(24, 23)
        Me.butOpenText.TabIndex = 3
        Me.butOpenText.Text = "..."
        '
        'TabPageOracle
        '
        Me.TabPageOracle.Controls.Add(Me.txtServerOracle)
        Me.TabPageOracle.Controls.Add(Me.Label5)
        Me.TabPageOracle.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOracle.Name = "TabPageOracle"
        Me.TabPageOracle.Size = New System.Drawing.Size(240, 62)
        Me.TabPageOracle.TabIndex = 2
        Me.TabPageOracle.Text = "Oracle"
        '
        'txtServerOracle
        '
        Me.txtServerOracle.Location = New System.Drawing.Point(8, 32)
        Me.txtServerOracle.Name = "txtServerOracle"
        Me.txtServerOracle.Size = New System.Drawing.Size(136, 20)
        Me.txtServerOracle.TabIndex = 1
        Me.txtServerOracle.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Server"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(8, 40)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.TabIndex = 1
        Me.txtUser.Text = ""
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(136, 40)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.TabIndex = 2
        Me.txtPassword.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "User"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(136, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password"
        '
        'butOk
        '
        Me.butOk.Location = New System.Drawing.Point(181, 185)
        Me.butOk.Name = "butOk"
        Me.butOk.TabIndex = 5
        Me.butOk.Text = "Ok"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtUser)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 72)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Security"
        '
        'txtDSN
        '
        Me.txtDSN.Location = New System.Drawing.Point(9, 32)
        Me.txtDSN.Name = "txtDSN"
        Me.txtDSN.Size = New System.Drawing.Size(152, 20)
        Me.txtDSN.TabIndex = 1
        Me.txtDSN.Text = ""
        '
        'frmODBCConnect
        '
        Me.AcceptButton = Me.butOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(266, 216)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.butOk)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmODBCConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connect to ODBC"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageSQLServer.ResumeLayout(False)
        Me.TabPageJet.ResumeLayout(False)
        Me.TabPageDSN.ResumeLayout(False)
        Me.TabPageExcel.ResumeLayout(False)
        Me.TabPageText.ResumeLayout(False)
        Me.TabPageOracle.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
