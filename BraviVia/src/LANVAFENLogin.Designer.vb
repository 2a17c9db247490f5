Partial Public Class LANVAFENLogin

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents DataGrid_Errors As System.Windows.Forms.DataGrid
    Friend WithEvents htmlDS As System.Data.DataSet
    Friend WithEvents DataColumn_Time As System.Data.DataColumn
    Friend WithEvents DataColumn_Event As System.Data.DataColumn
    Friend WithEvents AxWebBrowser1 As AxSHDocVw.AxWebBrowser

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Public WithEvents tableEvents As System.Data.DataTable
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents Label_Message As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LANVAFENLogin))
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label_Message = New System.Windows.Forms.Label
        Me.DataGrid_Errors = New System.Windows.Forms.DataGrid
        Me.tableEvents = New System.Data.DataTable
        Me.DataColumn_Time = New System.Data.DataColumn
        Me.DataColumn_Event = New System.Data.DataColumn
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.AxWebBrowser1 = New AxSHDocVw.AxWebBrowser
        Me.htmlDS = New System.Data.DataSet
        CType(Me.DataGrid_Errors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tableEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.htmlDS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 320)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(408, 8)
        Me.ProgressBar1.TabIndex = 2
        '
        'Label_Message
        '
        Me.Label_Message.AutoSize = True
        Me.Label_Message.BackColor = System.Drawing.Color.White
        Me.Label_Message.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label_Message.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label_Message.ForeColor = System.Drawing.Color.MidnightBlue
        Me.Label_Message.Location = New System.Drawing.Point(0, 0)
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.Size = New System.Drawing.Size(59, 18)
        Me.Label_Message.TabIndex = 4
        Me.Label_Message.Text = "Message"
        Me.Label_Message.Visible = False
        '
        'DataGrid_Errors
        '
        Me.DataGrid_Errors.AllowNavigation = False
        Me.DataGrid_Errors.AllowSorting = False
        Me.DataGrid_Errors.CaptionText = "Activity log:"
        Me.DataGrid_Errors.DataMember = ""
        Me.DataGrid_Errors.DataSource = Me.tableEvents
        Me.DataGrid_Errors.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataGrid_Errors.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid_Errors.Location = New System.Drawing.Point(0, 298)
        Me.DataGrid_Errors.Name = "DataGrid_Errors"
        Me.DataGrid_Errors.ParentRowsVisible = False
        Me.DataGrid_Errors.PreferredColumnWidth = 236
        Me.DataGrid_Errors.ReadOnly = True
        Me.DataGrid_Errors.Size = New System.Drawing.Size(408, 22)
        Me.DataGrid_Errors.TabIndex = 6
        Me.DataGrid_Errors.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'tableEvents
        '
        Me.tableEvents.Columns.AddRange(New System.Data.DataColumn() {Me.DataColumn_Time, Me.DataColumn_Event})
        Me.tableEvents.TableName = "Events"
        '
        'DataColumn_Time
        '
        Me.DataColumn_Time.Caption = "Time"
        Me.DataColumn_Time.ColumnName = "Time"
        Me.DataColumn_Time.ReadOnly = True
        '
        'DataColumn_Event
        '
        Me.DataColumn_Event.ColumnName = "Event"
        Me.DataColumn_Event.ReadOnly = True
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.DataGrid_Errors
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = ""
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = "HH:mm"
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "Time"
        Me.DataGridTextBoxColumn1.MappingName = "Time"
        Me.DataGridTextBoxColumn1.NullText = """"""
        Me.DataGridTextBoxColumn1.ReadOnly = True
        Me.DataGridTextBoxColumn1.Width = 68
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Event"
        Me.DataGridTextBoxColumn2.MappingName = "Event"
        Me.DataGridTextBoxColumn2.NullText = """"""
        Me.DataGridTextBoxColumn2.ReadOnly = True
        Me.DataGridTextBoxColumn2.Width = 340
        '
        'AxWebBrowser1
        '
        Me.AxWebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxWebBrowser1.Enabled = True
        Me.AxWebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.AxWebBrowser1.OcxState = CType(resources.GetObject("AxWebBrowser1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxWebBrowser1.Size = New System.Drawing.Size(408, 298)
        Me.AxWebBrowser1.TabIndex = 9
        '
        'htmlDS
        '
        Me.htmlDS.DataSetName = "InfoOnUser"
        Me.htmlDS.Locale = New System.Globalization.CultureInfo("en-CA")
        Me.htmlDS.Tables.AddRange(New System.Data.DataTable() {Me.tableEvents})
        '
        'LANVAFENLogin
        '
        Me.Controls.Add(Me.Label_Message)
        Me.Controls.Add(Me.AxWebBrowser1)
        Me.Controls.Add(Me.DataGrid_Errors)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Name = "LANVAFENLogin"
        Me.Size = New System.Drawing.Size(408, 328)
        CType(Me.DataGrid_Errors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tableEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Try
            CType(Me.AxWebBrowser1, System.ComponentModel.ISupportInitialize).EndInit()
        Catch ex As System.Runtime.InteropServices.COMException

        End Try
        CType(Me.htmlDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
