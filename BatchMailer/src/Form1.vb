' Loads a table of rows into a grid, from an OLE DB or ODBC source the user picks or from pasted
' or dropped tab-separated text, and hands its column names to a BatchMailerControl as replacement
' fields. On load, ProgectData is read from mailer.xml beside the executable, the control is built
' over it and bound to DataTable_RowData, and DataTable_Columns gets one row per data column.
' DataTable_Columns is an editable mirror of the data columns: its row and column events add,
' rename or remove columns in DataTable_RowData and keep the control's fields in step. A connect
' handler fills the table tree, and selecting a node refills the grid through whichever connection
' isODBC points to. On close both tables are emptied before the control saves its settings and the
' set is written back.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.IO
Imports MSDASC
Imports ADODB
Imports BraviVia
Imports BatchSendersControls

Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only connection strings are stored in these; the data adapters in AfterSelect open and close
    ''' them as they fill.
    ''' </summary>
    Private _connectionOLEDB As New OleDbConnection()
    Private _connectionODBC As New OdbcConnection()
    ''' <summary>
    ''' True after the tree was filled from the ODBC dialog and False after an OLE DB fill;
    ''' AfterSelect uses it to choose which connection to read the selected table from.
    ''' </summary>
    Private isODBC As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Form Events"
    Private BatchMailer1 As BatchSendersControls.BatchMailerControl
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A missing or unreadable mailer.xml is ignored, so the form starts with whatever
            ' ProgectData already holds.
            ProgectData.ReadXml(defaultPath() + "mailer.xml")
        Catch
        End Try

        Me.TabPageMailer.SuspendLayout()
        ' Built after ReadXml so the control receives ProgectData with any saved settings already
        ' loaded.
        BatchMailer1 = New BatchMailerControl(Me.ProgectData)
        BatchMailer1.datasource = Me.DataTable_RowData
        Me.BatchMailer1.addReplacementFields(Me.DataTable_RowData.Columns, False)
        Me.BatchMailer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabPageMailer.Controls.Add(Me.BatchMailer1)

        Me.TabPageMailer.ResumeLayout(True)
        Dim element As DataColumn
        ' Each add raises DataTable_Columns.RowChanging, but every name already exists in
        ' DataTable_RowData, so the Contains check there skips creating it again.
        For Each element In Me.DataTable_RowData.Columns
            Me.DataTable_Columns.Rows.Add(New Object() {element.ColumnName})
        Next

        ' MappingName must equal the table name "Columns" for this style to apply; only the Name
        ' column is shown.
        Dim myGridTableStyle As New DataGridTableStyle()
        myGridTableStyle.MappingName = "Columns"
        ' Set other properties.
        myGridTableStyle.RowHeadersVisible = True
        Dim myDataColumn As New DataGridTextBoxColumn()
        myDataColumn.MappingName = "Name"
        myDataColumn.HeaderText = "Name"
        myGridTableStyle.GridColumnStyles.Add(myDataColumn)
        DataGrid_ColumnNames.TableStyles.Clear()
        DataGrid_ColumnNames.TableStyles.Add(myGridTableStyle)

        ' The buttons and caption label move from the form onto DataGrid1 so they sit in the
        ' grid's caption strip; the positions below are grid coordinates, with the label 2 pixels
        ' right of butClear.
        Me.Controls.Remove(Me.butApply)
        Me.Controls.Remove(Me.butApplyODBC)
        Me.Controls.Remove(Me.butClear)
        Me.Controls.Remove(Me.Label_GridCaption)
        Me.DataGrid1.Controls.Add(Me.butApply)
        Me.DataGrid1.Controls.Add(Me.butApplyODBC)
        Me.DataGrid1.Controls.Add(Me.butClear)
        Me.DataGrid1.Controls.Add(Me.Label_GridCaption)
        butApply.Top = 1
        butClear.Top = 1
        butApplyODBC.Top = 1
        butApply.Left = 1
        butApplyODBC.Left = 95
        butClear.Left = 180
        Label_GridCaption.Top = 2
        Label_GridCaption.Left = butClear.Left + butClear.Width + 2
        Label_GridCaption.BackColor = Me.DataGrid1.CaptionBackColor
        blockProductFeatures(True, Nothing)

        'Add all non-standard event handlers
        AddHandler Me.butApply.Click, AddressOf Me.butApply_Click
        AddHandler Me.butApplyODBC.Click, AddressOf Me.butApplyODBC_Click
        AddHandler Me.butClear.Click, AddressOf Me.butClear_Click
    End Sub
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'prevent dupplicate data being saved
        ProgectData.Tables.Item("RowData").Clear()
        ProgectData.Tables.Item("Columns").Clear()

        ' Runs after the clears and before WriteXml so the control's settings are in ProgectData
        ' when the file is written.
        BatchMailer1.saveSettings(ProgectData)

        ProgectData.WriteXml(defaultPath() + "mailer.xml")
    End Sub
    ''' <summary>
    ''' Startup folder with a trailing backslash, so callers can append a bare file name such as
    ''' "mailer.xml".
    ''' </summary>
    Public Function defaultPath() As String
        defaultPath = System.Windows.Forms.Application.StartupPath + "\"
    End Function
#End Region
#Region "GRG.Table Events"
    'Implement events for editing tables
    Private Sub DataGrid_ColumnNames_Resize(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles DataGrid_ColumnNames.Resize
        Try
            ' Stretches the single Name column to the grid width minus the row header and 4
            ' pixels; a 200-pixel grid with a 35-pixel header gives 161. Errors raised before the
            ' style exists are swallowed.
            If (DataGrid_ColumnNames.TableStyles.Count > 0) Then _
                DataGrid_ColumnNames.TableStyles(0).GridColumnStyles(0).Width() _
                    = DataGrid_ColumnNames.Width - DataGrid_ColumnNames.TableStyles(0).RowHeaderWidth - 4
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Deleting a name row removes the data column of that name and its replacement field.
    ''' </summary>
    Private Sub DataTable_Columns_RowDeleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DataTable_Columns.RowDeleting
        DataTable_RowData.Columns.Remove(e.Row.Item(0).ToString())
        Me.BatchMailer1.removeReplacementField(e.Row.Item(0).ToString)
    End Sub
    ''' <summary>
    ''' Only additions are handled. Rows for columns that already exist, as added by Load and
    ''' AfterSelect, pass without change, while a new name typed into the grid creates an empty data
    ''' column; errors go to the log with image index 1.
    ''' </summary>
    Private Sub DataTable_Columns_RowChanging(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles DataTable_Columns.RowChanging
        Select Case e.Action
            Case DataRowAction.Add
                Try
                    If Not DataTable_RowData.Columns.Contains(e.Row.Item(0).ToString) Then
                        DataTable_RowData.Columns.Add(e.Row.Item(0).ToString)

                        Me.BatchMailer1.addReplacementField(e.Row.Item(0).ToString, False)
                    End If
                Catch ex As Exception
                    Me.ListViewLogsConnect.Items.Add(ex.Message, 1)
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' The cell's current value locates the data column before the edit commits, and ProposedValue
    ''' becomes its new name; the replacement field is swapped from the old name to the new. A null
    ''' current value, as on a new row, is skipped and left to the add path.
    ''' </summary>
    Private Sub DataTable_Columns_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles DataTable_Columns.ColumnChanging
        If Not e.Row.IsNull(e.Column) Then
            Dim oldName As String = DataTable_RowData.Columns(e.Row.Item(e.Column).ToString).ColumnName
            DataTable_RowData.Columns(e.Row.Item(e.Column).ToString).ColumnName = e.ProposedValue.ToString
            Me.BatchMailer1.removeReplacementField(oldName)
            Me.BatchMailer1.addReplacementField(e.ProposedValue.ToString, False)
        End If
    End Sub
#End Region
#Region "GRG Editing"
    Private Sub DataGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        ' Only Ctrl+V is acted on; the clipboard is pasted when it holds text.
        Select Case e.KeyCode
            Case Keys.V
                If e.Control Then
                    Dim iData As IDataObject
                    iData = Clipboard.GetDataObject()

                    If (iData.GetDataPresent(DataFormats.Text)) Then

                        pasteIntoGrid1(iData.GetData(DataFormats.Text).ToString)

                    End If
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Each CRLF-separated line becomes one row of tab-separated fields. When a line has more
    ''' fields than there are columns, rows named Col_n are added to DataTable_Columns, and its
    ''' RowChanging handler creates the matching data columns: with 2 columns, a 4-field line adds
    ''' Col_3 and Col_4.
    ''' </summary>
    Private Sub pasteIntoGrid1(ByVal strLines As String)
        Dim lines As String() = Split(strLines, vbCrLf, -1, CompareMethod.Text)
        Dim fields As String()
        For Each line As String In lines
            fields = Split(line, vbTab, -1, CompareMethod.Text)
            If fields.Length > DataTable_RowData.Columns.Count Then
                Dim i As Integer
                For i = DataTable_RowData.Columns.Count + 1 To fields.Length
                    Dim row As DataRow = DataTable_Columns.NewRow
                    row(0) = "Col_" & i
                    DataTable_Columns.Rows.Add(row)
                Next

            End If

            ' Fields fill the columns in order; a line with fewer fields than columns leaves the
            ' remaining cells null.
            DataTable_RowData.Rows.Add(fields)

        Next line
    End Sub

    ''' <summary>
    ''' The menu paste reuses the key handler by passing it a synthetic Ctrl+V.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        'paste
        DataGrid1_KeyUp(DataGrid1, New KeyEventArgs(Keys.Control Or Keys.V))
    End Sub

    ''' <summary>
    ''' Formats are tested in the order the drop source lists them, and the first Csv or FileName
    ''' match wins. Csv content is read through the Text format, and each dropped file is read whole
    ''' and pasted in turn, appending its rows.
    ''' </summary>
    Private Sub DataGrid1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragDrop

        For Each str As String In e.Data.GetFormats(False)
            Select Case str
                Case "Csv"
                    pasteIntoGrid1(e.Data.GetData("Text").ToString)
                    Exit Sub
                Case "FileName"
                    For Each strfile As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                        Using sr As StreamReader = File.OpenText(strfile)
                            pasteIntoGrid1(sr.ReadToEnd)
                        End Using
                    Next strfile
                    Exit Sub
            End Select
        Next str
        MsgBox("Unsupported format", MsgBoxStyle.Exclamation)

    End Sub
    ''' <summary>
    ''' Every drag is accepted as a copy; the format check waits for DragDrop.
    ''' </summary>
    Private Sub DataGrid1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub
#End Region
    ''' <summary>
    ''' Gets an OLE DB connection string from the Data Link dialog. Strings for the ODBC bridge
    ''' provider are turned away, as are strings that keep no password (Persist Security Info=False
    ''' without integrated security), because AfterSelect later reconnects from the stored string
    ''' alone.
    ''' </summary>
    Private Sub butApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ListViewLogsConnect.Items.Clear()
        Me.butApply.Focus()
        Me.butApply.Update()
        'Use DataLink to get the connectionstring from the user.
        Dim myOLEDBconnection As ADODB.Connection = Nothing
        Dim myDataLink As DataLinks

        Try
            myDataLink = New DataLinks
            ' Passes the form's window handle to the dialog as its owner.
            myDataLink.hWnd = Me.Handle.ToInt32
            myOLEDBconnection = CType(myDataLink.PromptNew, ADODB.Connection)

            If myOLEDBconnection Is Nothing Then Exit Sub
            If myOLEDBconnection.ConnectionString Is Nothing Then Exit Sub

            If myOLEDBconnection.ConnectionString.IndexOf("Provider=MSDASQL") >= 0 Then Me.ListViewLogsConnect.Items.Add("We do not currently support OLE DB Provider for ODBC", 2) : Exit Sub

            If myOLEDBconnection.ConnectionString.IndexOf("Persist Security Info=False") >= 0 And myOLEDBconnection.ConnectionString.IndexOf("Integrated Security=") < 0 Then Me.ListViewLogsConnect.Items.Add("Please reconnect again and check ""Allow saving password""", 2) : Exit Sub
            ' Only the string is kept; the ADODB connection from the dialog is closed below and in
            ' Finally.
            _connectionOLEDB.ConnectionString = myOLEDBconnection.ConnectionString

            myDataLink = Nothing
            If Not (myOLEDBconnection Is Nothing) Then
                If myOLEDBconnection.State <> ObjectStateEnum.adStateClosed Then myOLEDBconnection.Close()
                myOLEDBconnection = Nothing
            End If
            Dim myDatatable As DataTable
            myDatatable = Me.GetTableShema(_connectionOLEDB)
            If Not myDatatable Is Nothing Then
                Me.TreeViewNameTables.BeginUpdate()
                TreeViewNameTables.Nodes.Clear()
                ' Only rows whose Table_type is TABLE become tree nodes.
                For Each row As DataRow In myDatatable.Select("Table_type = 'TABLE'")
                    Me.TreeViewNameTables.Nodes.Add(New TreeNode(row.Item("Table_Name").ToString))
                Next row
                Me.TreeViewNameTables.EndUpdate()
                ' AfterSelect reads the tables listed from the connection that listed them.
                Me.isODBC = False
            End If
            myDatatable = Nothing
        Catch ex As Exception
            Me.ListViewLogsConnect.Items.Add(ex.Message, 2)
        Finally
            myDataLink = Nothing
            If Not (myOLEDBconnection Is Nothing) Then
                If myOLEDBconnection.State <> ObjectStateEnum.adStateClosed Then myOLEDBconnection.Close()
                myOLEDBconnection = Nothing
            End If
            ' Set in Finally so the tree is shown even after an error.
            Me.TreeViewNameTables.Visible = True
        End Try

    End Sub
    ''' <summary>
    ''' frmODBCConnect supplies both the connection string and the schema table; its error_occured
    ''' events are logged through handle_error until the handler is removed.
    ''' </summary>
    Private Sub butApplyODBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ListViewLogsConnect.Items.Clear()
        Me.butApplyODBC.Focus()
        Me.butApplyODBC.Update()

        Dim connectODBC As New OdbcConnection
        Dim dlg As frmODBCConnect = New frmODBCConnect
        AddHandler dlg.error_occured, AddressOf Me.handle_error

        dlg.ShowDialog(Me)
        ' The string goes into a local connection that is opened only as a check, and into
        ' _connectionODBC for later reads.
        If dlg.DialogResult <> Windows.Forms.DialogResult.Cancel Then
            connectODBC.ConnectionString = dlg.ConnectionString
            _connectionODBC.ConnectionString = dlg.ConnectionString
        End If
        dlg.Close()
        ' A cancelled dialog leaves the listed tables and the connection they are read from.
        If dlg.DialogResult = Windows.Forms.DialogResult.Cancel Then RemoveHandler dlg.error_occured, AddressOf Me.handle_error : Exit Sub
        Try
            ' Opening proves the string works before the tree is refilled; a failure is logged and
            ' the refill is skipped.
            connectODBC.Open()
            Dim myDatatable As DataTable
            ' The table list comes from the dialog's schema, not from this connection.
            myDatatable = dlg.ShemaDB
            If Not myDatatable Is Nothing Then
                Me.TreeViewNameTables.BeginUpdate()
                TreeViewNameTables.Nodes.Clear()
                For Each row As DataRow In myDatatable.Select("Table_type = 'TABLE'")
                    Me.TreeViewNameTables.Nodes.Add(New TreeNode(row.Item("Table_Name").ToString))
                Next row
                Me.TreeViewNameTables.EndUpdate()
                Me.isODBC = True
            End If
            myDatatable = Nothing
        Catch ex As Exception
            Me.ListViewLogsConnect.Items.Add(ex.Message, 2)
        Finally
            If Not (connectODBC Is Nothing) Then
                If Not connectODBC.State = ConnectionState.Closed Then connectODBC.Close()
                connectODBC = Nothing
            End If
            Me.TreeViewNameTables.Visible = True
            RemoveHandler dlg.error_occured, AddressOf Me.handle_error
        End Try

    End Sub
    ''' <summary>
    ''' Opens the connection, reads the Tables schema restricted to type TABLE, and closes the
    ''' connection in Finally. On failure it logs the message and returns Nothing, which the caller
    ''' treats as nothing to list.
    ''' </summary>
    Private Function GetTableShema(ByVal _myconnection As OleDbConnection) As DataTable
        'return Nothing; no table
        Try
            _myconnection.Open()
            Dim myDatatable As DataTable = _myconnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            Return myDatatable
        Catch ex As Exception
            Me.ListViewLogsConnect.Items.Add(ex.Message, 1)
        Finally
            If Not (_myconnection.State = ConnectionState.Closed) Then _myconnection.Close()
        End Try
    End Function
    ''' <summary>
    ''' Loads the selected table whole into DataTable_RowData. The name is bracket-quoted with any ]
    ''' doubled, so a table named a]b becomes [a]]b]. Rows and columns are cleared first so Fill
    ''' builds the schema afresh.
    ''' </summary>
    Private Sub TreeViewNameTables_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewNameTables.AfterSelect
        If Not isODBC Then
            Dim myAapter As OleDbDataAdapter
            myAapter = New OleDbDataAdapter("select * from [" + e.Node.Text.Replace("]", "]]") + "]", _connectionOLEDB)
            DataTable_RowData.Clear()
            DataTable_RowData.Columns.Clear()
            myAapter.Fill(DataTable_RowData)
            myAapter.Dispose()
            ' Clearing a table does not raise RowDeleting, so the new data columns stay while the
            ' name list is rebuilt; each re-added name passes RowChanging without change because
            ' the column already exists.
            ProgectData.Tables("Columns").Clear()
            For i As Integer = 0 To DataTable_RowData.Columns.Count - 1
                Dim newRow As DataRow = DataTable_Columns.NewRow
                newRow.Item(0) = DataTable_RowData.Columns(i).ColumnName
                DataTable_Columns.Rows.Add(newRow)
            Next
            'fill replacement fields 
            Me.BatchMailer1.addReplacementFields(Me.DataTable_RowData.Columns, False)
            ' The caption names the source, the database when it is non-empty, and the table, e.g.
            ' "Source: X; DB: Y; Table: Z".
            Label_GridCaption.Text = "Source: " + _connectionOLEDB.DataSource
            If _connectionOLEDB.Database.Length > 0 Then
                Label_GridCaption.Text += "; DB: " + _connectionOLEDB.Database
            End If
            Label_GridCaption.Text += "; Table: " + e.Node.Text
        Else
            ' Same steps as the OLE DB branch, read through the ODBC connection.
            Dim myAapter As OdbcDataAdapter
            myAapter = New OdbcDataAdapter("select * from [" + e.Node.Text.Replace("]", "]]") + "]", _connectionODBC)
            DataTable_RowData.Clear()
            DataTable_RowData.Columns.Clear()
            myAapter.Fill(DataTable_RowData)
            myAapter.Dispose()
            ProgectData.Tables("Columns").Clear()
            For i As Integer = 0 To DataTable_RowData.Columns.Count - 1
                Dim newRow As DataRow = DataTable_Columns.NewRow
                newRow.Item(0) = DataTable_RowData.Columns(i).ColumnName
                DataTable_Columns.Rows.Add(newRow)
            Next
            Me.BatchMailer1.addReplacementFields(Me.DataTable_RowData.Columns, False)
            Label_GridCaption.Text = "Source: " + _connectionODBC.DataSource
            If _connectionODBC.Database.Length > 0 Then
                Label_GridCaption.Text += "; DB: " + _connectionODBC.Database
            End If
            Label_GridCaption.Text += "; Table: " + e.Node.Text
        End If
    End Sub
    ''' <summary>
    ''' Empties the rows only; the columns and replacement fields stay.
    ''' </summary>
    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DataTable_RowData.Clear()
    End Sub
    ''' <summary>
    ''' Only disable is used. BatchMailer1 is Nothing until Form1_Load builds it, hence the check.
    ''' </summary>
    Protected Friend Sub blockProductFeatures(ByVal disable As Boolean, ByVal features As DataTable)
        'set the customizer in copyright check
        If Not Me.BatchMailer1 Is Nothing Then Me.BatchMailer1.copyrighted = disable

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        'clear
        butClear_Click(Nothing, Nothing)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        'about
        Dim fa As New FormAbout
        fa.ShowDialog(Me)
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        'connect OLE DB
        butApply_Click(Nothing, Nothing)
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        'Connect ODBC
        butApplyODBC_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Logs dialog errors with image index 2, the same index the connect handlers use for their own
    ''' failures.
    ''' </summary>
    Private Sub handle_error(ByVal message As String)
        Me.ListViewLogsConnect.Items.Add(message, 2)
    End Sub
End Class
