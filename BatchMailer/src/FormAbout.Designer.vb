<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label_Product As System.Windows.Forms.Label
    Friend WithEvents Label_Version As System.Windows.Forms.Label
    Friend WithEvents Label_Company As System.Windows.Forms.Label
    Friend WithEvents LinkLabel_Website As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel_Unlock As System.Windows.Forms.LinkLabel
    Friend WithEvents Button_OK As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label_Product = New System.Windows.Forms.Label
        Me.Label_Version = New System.Windows.Forms.Label
        Me.Label_Company = New System.Windows.Forms.Label
        Me.LinkLabel_Website = New System.Windows.Forms.LinkLabel
        Me.LinkLabel_Unlock = New System.Windows.Forms.LinkLabel
        Me.Button_OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label_Product
        '
        Me.Label_Product.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label_Product.Location = New System.Drawing.Point(12, 12)
        Me.Label_Product.Size = New System.Drawing.Size(256, 20)
        '
        'Label_Version
        '
        Me.Label_Version.Location = New System.Drawing.Point(12, 36)
        Me.Label_Version.Size = New System.Drawing.Size(256, 16)
        '
        'Label_Company
        '
        Me.Label_Company.Location = New System.Drawing.Point(12, 56)
        Me.Label_Company.Size = New System.Drawing.Size(256, 16)
        '
        'LinkLabel_Website
        '
        Me.LinkLabel_Website.Location = New System.Drawing.Point(12, 82)
        Me.LinkLabel_Website.Size = New System.Drawing.Size(256, 16)
        Me.LinkLabel_Website.Text = "Website"
        '
        'LinkLabel_Unlock
        '
        Me.LinkLabel_Unlock.Location = New System.Drawing.Point(12, 102)
        Me.LinkLabel_Unlock.Size = New System.Drawing.Size(256, 16)
        Me.LinkLabel_Unlock.Text = "Unlock"
        '
        'Button_OK
        '
        Me.Button_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button_OK.Location = New System.Drawing.Point(193, 128)
        Me.Button_OK.Size = New System.Drawing.Size(75, 23)
        Me.Button_OK.Text = "OK"
        '
        'FormAbout
        '
        Me.AcceptButton = Me.Button_OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 162)
        Me.Controls.Add(Me.Label_Product)
        Me.Controls.Add(Me.Label_Version)
        Me.Controls.Add(Me.Label_Company)
        Me.Controls.Add(Me.LinkLabel_Website)
        Me.Controls.Add(Me.LinkLabel_Unlock)
        Me.Controls.Add(Me.Button_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

End Class
