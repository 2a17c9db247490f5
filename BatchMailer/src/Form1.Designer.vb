Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Table As System.Windows.Forms.TabPage
    Friend WithEvents TabPageMailer As System.Windows.Forms.TabPage
    Friend WithEvents ProgectData As System.Data.DataSet
    Friend WithEvents DataTable_RowData As System.Data.DataTable
    Friend WithEvents DataColumn1 As System.Data.DataColumn
    Friend WithEvents DataColumn2 As System.Data.DataColumn
    Friend WithEvents DataColumn3 As System.Data.DataColumn
    Friend WithEvents DataTable_Columns As System.Data.DataTable
    Friend WithEvents DataColumn4 As System.Data.DataColumn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents DataTable_Settings As System.Data.DataTable
    Friend WithEvents DataColumn5 As System.Data.DataColumn
    Friend WithEvents DataColumn6 As System.Data.DataColumn
    Friend WithEvents DataTable_Replacements As System.Data.DataTable
    Friend WithEvents DataColumn7 As System.Data.DataColumn
    Friend WithEvents DataColumn8 As System.Data.DataColumn
    Friend WithEvents DataGrid_ColumnNames As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenu_Data As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents TreeViewNameTables As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents ListViewLogsConnect As System.Windows.Forms.ListView
    Friend WithEvents butClear As System.Windows.Forms.Button
    Friend WithEvents butApply As System.Windows.Forms.Button
    Friend WithEvents Label_GridCaption As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents butApplyODBC As System.Windows.Forms.Button
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.butApplyODBC = New System.Windows.Forms.Button
        Me.Label_GridCaption = New System.Windows.Forms.Label
        Me.butClear = New System.Windows.Forms.Button
        Me.butApply = New System.Windows.Forms.Button
        Me.DataTable_Columns = New System.Data.DataTable
        Me.DataColumn4 = New System.Data.DataColumn
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage_Table = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.ContextMenu_Data = New System.Windows.Forms.ContextMenu
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.DataTable_RowData = New System.Data.DataTable
        Me.DataColumn1 = New System.Data.DataColumn
        Me.DataColumn2 = New System.Data.DataColumn
        Me.DataColumn3 = New System.Data.DataColumn
        Me.Splitter3 = New System.Windows.Forms.Splitter
        Me.TreeViewNameTables = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.ListViewLogsConnect = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DataGrid_ColumnNames = New System.Windows.Forms.DataGrid
        Me.TabPageMailer = New System.Windows.Forms.TabPage
        Me.ProgectData = New System.Data.DataSet
        Me.DataTable_Settings = New System.Data.DataTable
        Me.DataColumn5 = New System.Data.DataColumn
        Me.DataColumn6 = New System.Data.DataColumn
        Me.DataTable_Replacements = New System.Data.DataTable
        Me.DataColumn7 = New System.Data.DataColumn
        Me.DataColumn8 = New System.Data.DataColumn
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.Panel1.SuspendLayout()
        CType(Me.DataTable_Columns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_Table.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable_RowData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGrid_ColumnNames, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgectData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable_Settings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable_Replacements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Controls.Add(Me.butApplyODBC)
        Me.Panel1.Controls.Add(Me.Label_GridCaption)
        Me.Panel1.Controls.Add(Me.butClear)
        Me.Panel1.Controls.Add(Me.butApply)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(688, 32)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'butApplyODBC
        '
        Me.butApplyODBC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butApplyODBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.butApplyODBC.Location = New System.Drawing.Point(96, 0)
        Me.butApplyODBC.Name = "butApplyODBC"
        Me.butApplyODBC.Size = New System.Drawing.Size(95, 19)
        Me.butApplyODBC.TabIndex = 10
        Me.butApplyODBC.Text = "Connect ODBC"
        Me.butApplyODBC.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label_GridCaption
        '
        Me.Label_GridCaption.AutoSize = True
        Me.Label_GridCaption.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label_GridCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label_GridCaption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.Label_GridCaption.Location = New System.Drawing.Point(272, 0)
        Me.Label_GridCaption.Name = "Label_GridCaption"
        Me.Label_GridCaption.Size = New System.Drawing.Size(0, 16)
        Me.Label_GridCaption.TabIndex = 9
        Me.Label_GridCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butClear
        '
        Me.butClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.butClear.Location = New System.Drawing.Point(192, 0)
        Me.butClear.Name = "butClear"
        Me.butClear.Size = New System.Drawing.Size(56, 19)
        Me.butClear.TabIndex = 8
        Me.butClear.Text = "Clear"
        Me.butClear.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'butApply
        '
        Me.butApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.butApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.butApply.Location = New System.Drawing.Point(0, 0)
        Me.butApply.Name = "butApply"
        Me.butApply.Size = New System.Drawing.Size(95, 19)
        Me.butApply.TabIndex = 7
        Me.butApply.Text = "Connect OLE DB"
        Me.butApply.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'DataTable_Columns
        '
        Me.DataTable_Columns.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn4})
        Me.DataTable_Columns.Constraints.AddRange(New System.Data.Constraint() {New System.Data.UniqueConstraint("Constraint1", New String() {"Name"}, False)})
        Me.DataTable_Columns.TableName = "Columns"
        '
        'DataColumn4
        '
        Me.DataColumn4.ColumnName = "Name"
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl1.Controls.Add(Me.TabPage_Table)
        Me.TabControl1.Controls.Add(Me.TabPageMailer)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 32)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(688, 294)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage_Table
        '
        Me.TabPage_Table.Controls.Add(Me.GroupBox4)
        Me.TabPage_Table.Controls.Add(Me.Splitter1)
        Me.TabPage_Table.Controls.Add(Me.GroupBox1)
        Me.TabPage_Table.Location = New System.Drawing.Point(4, 4)
        Me.TabPage_Table.Name = "TabPage_Table"
        Me.TabPage_Table.Size = New System.Drawing.Size(680, 268)
        Me.TabPage_Table.TabIndex = 0
        Me.TabPage_Table.Text = "Table"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DataGrid1)
        Me.GroupBox4.Controls.Add(Me.Splitter3)
        Me.GroupBox4.Controls.Add(Me.TreeViewNameTables)
        Me.GroupBox4.Controls.Add(Me.Splitter2)
        Me.GroupBox4.Controls.Add(Me.ListViewLogsConnect)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(557, 268)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Spreadsheet/DataBase"
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowDrop = True
        Me.DataGrid1.AlternatingBackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGrid1.CaptionBackColor = System.Drawing.SystemColors.Control
        Me.DataGrid1.CaptionForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.ContextMenu = Me.ContextMenu_Data
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.DataSource = Me.DataTable_RowData
        Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.DataGrid1.Location = New System.Drawing.Point(163, 16)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(391, 158)
        Me.DataGrid1.TabIndex = 3
        '
        'ContextMenu_Data
        '
        Me.ContextMenu_Data.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Paste"
        '
        'DataTable_RowData
        '
        Me.DataTable_RowData.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn1, Me.DataColumn2, Me.DataColumn3})
        Me.DataTable_RowData.TableName = "RowData"
        '
        'DataColumn1
        '
        Me.DataColumn1.ColumnName = "A"
        '
        'DataColumn2
        '
        Me.DataColumn2.ColumnName = "B"
        '
        'DataColumn3
        '
        Me.DataColumn3.ColumnName = "C"
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(160, 16)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 158)
        Me.Splitter3.TabIndex = 7
        Me.Splitter3.TabStop = False
        '
        'TreeViewNameTables
        '
        Me.TreeViewNameTables.Dock = System.Windows.Forms.DockStyle.Left
        Me.TreeViewNameTables.ImageList = Me.ImageList1
        Me.TreeViewNameTables.Location = New System.Drawing.Point(3, 16)
        Me.TreeViewNameTables.Name = "TreeViewNameTables"
        Me.TreeViewNameTables.Size = New System.Drawing.Size(157, 158)
        Me.TreeViewNameTables.TabIndex = 2
        Me.TreeViewNameTables.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth16Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(3, 174)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(551, 3)
        Me.Splitter2.TabIndex = 6
        Me.Splitter2.TabStop = False
        '
        'ListViewLogsConnect
        '
        Me.ListViewLogsConnect.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewLogsConnect.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListViewLogsConnect.LargeImageList = Me.ImageList1
        Me.ListViewLogsConnect.Location = New System.Drawing.Point(3, 177)
        Me.ListViewLogsConnect.Name = "ListViewLogsConnect"
        Me.ListViewLogsConnect.Size = New System.Drawing.Size(551, 88)
        Me.ListViewLogsConnect.SmallImageList = Me.ImageList1
        Me.ListViewLogsConnect.TabIndex = 5
        Me.ListViewLogsConnect.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Logs"
        Me.ColumnHeader1.Width = 600
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(557, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 268)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DataGrid_ColumnNames)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox1.Location = New System.Drawing.Point(560, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 268)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Columns"
        '
        'DataGrid_ColumnNames
        '
        Me.DataGrid_ColumnNames.CaptionVisible = False
        Me.DataGrid_ColumnNames.DataMember = ""
        Me.DataGrid_ColumnNames.DataSource = Me.DataTable_Columns
        Me.DataGrid_ColumnNames.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGrid_ColumnNames.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid_ColumnNames.Location = New System.Drawing.Point(3, 16)
        Me.DataGrid_ColumnNames.Name = "DataGrid_ColumnNames"
        Me.DataGrid_ColumnNames.ParentRowsVisible = False
        Me.DataGrid_ColumnNames.Size = New System.Drawing.Size(114, 249)
        Me.DataGrid_ColumnNames.TabIndex = 0
        '
        'TabPageMailer
        '
        Me.TabPageMailer.Location = New System.Drawing.Point(4, 4)
        Me.TabPageMailer.Name = "TabPageMailer"
        Me.TabPageMailer.Size = New System.Drawing.Size(680, 268)
        Me.TabPageMailer.TabIndex = 1
        Me.TabPageMailer.Text = "Mailer"
        '
        'ProgectData
        '
        Me.ProgectData.DataSetName = "NewDataSet"
        Me.ProgectData.Locale = New System.Globalization.CultureInfo("en-CA")
        Me.ProgectData.Tables.AddRange(New System.Data.DataTable() {Me.DataTable_RowData, Me.DataTable_Columns, Me.DataTable_Settings, Me.DataTable_Replacements})
        '
        'DataTable_Settings
        '
        Me.DataTable_Settings.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn5, Me.DataColumn6})
        Me.DataTable_Settings.TableName = "Settings"
        '
        'DataColumn5
        '
        Me.DataColumn5.ColumnName = "Key"
        '
        'DataColumn6
        '
        Me.DataColumn6.ColumnName = "Value"
        '
        'DataTable_Replacements
        '
        Me.DataTable_Replacements.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn7, Me.DataColumn8})
        Me.DataTable_Replacements.TableName = "Replacements"
        '
        'DataColumn7
        '
        Me.DataColumn7.ColumnName = "what"
        '
        'DataColumn8
        '
        Me.DataColumn8.ColumnName = "by"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem5})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem4})
        Me.MenuItem1.Text = "Database"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem7, Me.MenuItem6})
        Me.MenuItem3.Text = "Connect"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 0
        Me.MenuItem7.Text = "OLE DB"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 1
        Me.MenuItem6.Text = "ODBC"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "Clear"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "About"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(688, 326)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "LANVAFEN Batch Mailer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataTable_Columns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_Table.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable_RowData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGrid_ColumnNames, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgectData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable_Settings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable_Replacements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
