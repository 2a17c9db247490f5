Option Strict Off
Option Explicit On 
Partial Class PreviewForm
	Inherits BraviVia.LANVAFENControlBase
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents ToolBar_Navigation As System.Windows.Forms.ToolBar
    Public WithEvents ToolBarButton_Back As System.Windows.Forms.ToolBarButton
	Friend WithEvents ToolBarButton_Forward As System.Windows.Forms.ToolBarButton
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
	Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser
    Friend WithEvents Label_Source As System.Windows.Forms.RichTextBox
        Friend WithEvents TextBox_EmailSubject As System.Windows.Forms.TextBox
        Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PreviewForm))
        Me.ToolBar_Navigation = New System.Windows.Forms.ToolBar
        Me.ToolBarButton_Back = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton_Forward = New System.Windows.Forms.ToolBarButton
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label_Source = New System.Windows.Forms.RichTextBox
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me.TextBox_EmailSubject = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolBar_Navigation
        '
        Me.ToolBar_Navigation.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.ToolBarButton_Back, Me.ToolBarButton_Forward})
        Me.ToolBar_Navigation.ButtonSize = New System.Drawing.Size(70, 22)
        Me.ToolBar_Navigation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar_Navigation.DropDownArrows = True
        Me.ToolBar_Navigation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolBar_Navigation.ImageList = Me.ImageList1
        Me.ToolBar_Navigation.Location = New System.Drawing.Point(0, 268)
        Me.ToolBar_Navigation.Name = "ToolBar_Navigation"
        Me.ToolBar_Navigation.ShowToolTips = True
        Me.ToolBar_Navigation.Size = New System.Drawing.Size(600, 28)
        Me.ToolBar_Navigation.TabIndex = 0
        Me.ToolBar_Navigation.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'ToolBarButton_Back
        '
        Me.ToolBarButton_Back.ImageIndex = 0
        Me.ToolBarButton_Back.Tag = "<"
        Me.ToolBarButton_Back.Text = "Previous"
        '
        'ToolBarButton_Forward
        '
        Me.ToolBarButton_Forward.ImageIndex = 1
        Me.ToolBarButton_Forward.Tag = ">"
        Me.ToolBarButton_Forward.Text = "Next"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TextBox_EmailSubject)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 48)
        Me.Panel1.TabIndex = 1
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(104, 0)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(112, 24)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Browser preview"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(96, 24)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Text/Source"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label_Source)
        Me.Panel2.Controls.Add(Me.AxWebBrowser1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(600, 220)
        Me.Panel2.TabIndex = 2
        '
        'Label_Source
        '
        Me.Label_Source.Location = New System.Drawing.Point(320, 16)
        Me.Label_Source.Name = "Label_Source"
        Me.Label_Source.ReadOnly = True
        Me.Label_Source.Size = New System.Drawing.Size(272, 200)
        Me.Label_Source.TabIndex = 6
        Me.Label_Source.Text = ""
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.ContainingControl = Me
        Me.AxWebBrowser1.Enabled = True
        Me.AxWebBrowser1.Location = New System.Drawing.Point(8, 16)
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWebBrowser1.Size = New System.Drawing.Size(304, 200)
        Me.AxWebBrowser1.TabIndex = 5
        Me.AxWebBrowser1.Visible = False
        '
        'TextBox_EmailSubject
        '
        Me.TextBox_EmailSubject.Location = New System.Drawing.Point(60, 24)
        Me.TextBox_EmailSubject.Name = "TextBox_EmailSubject"
        Me.TextBox_EmailSubject.Size = New System.Drawing.Size(528, 20)
        Me.TextBox_EmailSubject.TabIndex = 4
        Me.TextBox_EmailSubject.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Subject"
        '
        'PreviewForm
        '
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolBar_Navigation)
        Me.Name = "PreviewForm"
        Me.Size = New System.Drawing.Size(600, 296)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
