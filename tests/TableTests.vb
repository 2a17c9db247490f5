Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>The Table tab of the main window and its menus, through Form1 as the program joins it.</summary>
Public Class TableTests

    ''' <summary>
    ''' Column names in the table's own order, so the assertions that use it also check where a
    ''' column sits: after the columns list edits, the grid reads Name, C, Email.
    ''' </summary>
    Private Function columnNames(ByVal table As DataTable) As String()
        Return table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray
    End Function

    ''' <summary>
    ''' Renders each row of the Replacements table in ProgectData as what=by (for example
    ''' "%Col_5%=field: Col_5") in row order, which is why a caller that does not care about order
    ''' sorts the result first.
    ''' </summary>
    Private Function fields(ByVal form As BatchMailer.Form1) As String()
        Return form.ProgectData.Tables("Replacements").Rows.Cast(Of DataRow)().Select(Function(r) r("what").ToString & "=" & r("by").ToString).ToArray
    End Function

    ''' <summary>
    ''' Invokes the protected Control.OnDragDrop on DataGrid1 through reflection, so the grid's
    ''' DragDrop handling runs at once on this UI thread without an operating-system drag loop, and
    ''' the next assertion already sees its effect; Copy is both the allowed and the chosen effect,
    ''' and the pointer sits at 0,0.
    ''' </summary>
    Private Sub drop(ByVal form As BatchMailer.Form1, ByVal data As DataObject)
        Dim onDragDrop As MethodInfo = GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
        onDragDrop.Invoke(form.DataGrid1, New Object() {New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    ''' <summary>
    ''' The startup test writes a saved Subject setting before Main, records the order in which the
    ''' splash and the main window are shown, reads the tabs and the subject from inside Form1's
    ''' Shown handler, and checks that the file still holds the Subject key after shutdown.
    ''' </summary>
    <Fact>
    Public Sub StartShowsTheSplashThenTheMainWindowAndKeepsMailerXml()
        Person.Run(Sub()
                       File.WriteAllText(Fixtures.MailerXml, "<NewDataSet><Settings><Key>Subject</Key><Value>Saved subject</Value></Settings></NewDataSet>")
                       Dim shown As New List(Of String)
                       ' Reading the default instance here creates the same Welcome object that
                       ' Main will show, so the Shown handler attached below fires for it.
                       Dim welcome As BatchMailer.Welcome = BatchMailer.My.MyProject.Forms.Welcome
                       AddHandler welcome.Shown, Sub() shown.Add("Welcome")
                       Dim tabs As String() = Nothing
                       Dim subject As String = Nothing
                       Dim main As BatchMailer.Form1 = BatchMailer.My.MyProject.Forms.Form1
                       AddHandler main.Shown, Sub()
                                                  shown.Add("Form1")
                                                  tabs = main.TabControl1.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text).ToArray
                                                  subject = Fixtures.Mailer(main).TextBox_Subject.Text
                                                  ' Closing the main window from its own Shown handler
                                                  ' ends the application's message loop, so Main
                                                  ' returns and the assertions below can run.
                                                  main.Close()
                                              End Sub
                       BatchMailer.My.MyApplication.Main(New String() {})
                       Assert.Equal(New String() {"Welcome", "Form1"}, shown.ToArray)
                       Assert.Equal(New String() {"Table", "Mailer"}, tabs)
                       Assert.Equal("Saved subject", subject)
                       Assert.Contains("<Key>Subject</Key>", File.ReadAllText(Fixtures.MailerXml))
                   End Sub)
    End Sub

    <Fact>
    Public Sub PasteAddsRowsAndColumnsForLongerLines()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       ' Two lines of two and five cells, while the form opens with columns A, B
                       ' and C; the longer line adds Col_4 and Col_5, and the first row leaves C
                       ' null rather than padding it.
                       Clipboard.SetText("1" & vbTab & "2" & vbCrLf & "a" & vbTab & "b" & vbTab & "c" & vbTab & "d" & vbTab & "e")
                       form.MenuItem2.PerformClick()
                       Assert.Equal(2, form.DataTable_RowData.Rows.Count)
                       Assert.Equal(New String() {"A", "B", "C", "Col_4", "Col_5"}, columnNames(form.DataTable_RowData))
                       Assert.Equal("e", form.DataTable_RowData.Rows(1)("Col_5"))
                       Assert.True(form.DataTable_RowData.Rows(0).IsNull("C"))
                       Assert.Contains("%Col_5%=field: Col_5", fields(form))
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub DroppedFilesAreImportedAndOtherDataIsRefused()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       Dim list As String = Path.Combine(Fixtures.Folder, "dropped.txt")
                       Dim more As String = Path.Combine(Fixtures.Folder, "dropped2.txt")
                       ' One line of two cells and one line of a single cell; the files are read
                       ' in the order of the FileDrop array, so they become rows 0 and 1.
                       File.WriteAllText(list, "x" & vbTab & "y")
                       File.WriteAllText(more, "z")
                       ' What a drop of files hands the target under Mono.
                       Dim files As New DataObject
                       files.SetData(DataFormats.FileDrop, New String() {list, more})
                       files.SetData("FileName", list)
                       drop(form, files)
                       Assert.Equal(2, form.DataTable_RowData.Rows.Count)
                       Assert.Equal("y", form.DataTable_RowData.Rows(0)("B"))
                       Assert.Equal("z", form.DataTable_RowData.Rows(1)("A"))
                       ' Tab-separated text offered as both Csv and Text is appended as a third
                       ' row rather than replacing the rows from the files.
                       Dim csv As New DataObject
                       csv.SetData("Csv", "p" & vbTab & "q")
                       csv.SetData("Text", "p" & vbTab & "q")
                       drop(form, csv)
                       Assert.Equal("q", form.DataTable_RowData.Rows(2)("B"))
                       ' Data with only a bitmap is refused with a message box whose text ends in
                       ' "Unsupported format"; Person's timer closes it and records it as
                       ' "caption: text", and the row count stays at 3.
                       drop(form, New DataObject(DataFormats.Bitmap, New Bitmap(1, 1)))
                       Assert.Contains(Person.MessageBoxes, Function(m) m.EndsWith(": Unsupported format"))
                       Assert.Equal(3, form.DataTable_RowData.Rows.Count)
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub TheColumnsListAddsRenamesAndDeletesColumnsAndMergeFields()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       ' Each row of DataTable_Columns stands for one grid column: the added row
                       ' appends Email, renaming row 0 turns A into Name, and deleting row 1 drops
                       ' B, giving Name, C, Email; the merge fields follow each change.
                       form.DataTable_Columns.Rows.Add("Email")
                       form.DataTable_Columns.Rows(0)("Name") = "Name"
                       form.DataTable_Columns.Rows(1).Delete()
                       Assert.Equal(New String() {"Name", "C", "Email"}, columnNames(form.DataTable_RowData))
                       Assert.Equal(New String() {"%C%=field: C", "%Email%=field: Email", "%Name%=field: Name"}, fields(form).OrderBy(Function(f) f).ToArray)
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheRowsAndKeepsTheColumns()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       ' Both the menu entry and the button must empty the rows while leaving all
                       ' three columns in place, so the table is refilled between the two clicks.
                       form.DataTable_RowData.Rows.Add("1", "2", "3")
                       form.MenuItem4.PerformClick()
                       Assert.Equal(0, form.DataTable_RowData.Rows.Count)
                       form.DataTable_RowData.Rows.Add("1", "2", "3")
                       form.butClear.PerformClick()
                       Assert.Equal(0, form.DataTable_RowData.Rows.Count)
                       Assert.Equal(3, form.DataTable_RowData.Columns.Count)
                       form.Close()
                   End Sub)
    End Sub

    ''' <summary>
    ''' Clears the selection first so that setting the same node again counts as a new pick and
    ''' reloads the table; the grid is emptied in between so the following row checks can only pass
    ''' if the rows were read again from the current connection.
    ''' </summary>
    Private Sub pickAgain(ByVal form As BatchMailer.Form1)
        form.TreeViewNameTables.SelectedNode = Nothing
        form.DataTable_RowData.Clear()
        form.TreeViewNameTables.SelectedNode = form.TreeViewNameTables.Nodes(0)
    End Sub

    ''' <summary>
    ''' Registers the answer before the click that opens the dialog, because that click does not
    ''' return while the dialog is shown; Person's timer then picks the DSN tab, types the name and
    ''' presses OK from inside the dialog's loop.
    ''' </summary>
    Private Sub answerOdbc(ByVal dsn As String)
        Person.Answer("Connect to ODBC", Sub(f As Form)
                                             Dim dialog As BatchMailer.frmODBCConnect = CType(f, BatchMailer.frmODBCConnect)
                                             dialog.TabControl1.SelectedTab = dialog.TabPageDSN
                                             dialog.txtDSN.Text = dsn
                                             dialog.butOk.PerformClick()
                                         End Sub)
    End Sub

    <Fact>
    Public Sub ConnectOdbcListsTablesAndFillsTheGridFromThePickedOne()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       ' The fixture DSN lists the single table people; picking it fills the grid
                       ' with Name and Email, ends the caption with the table name, and adds a
                       ' merge field for each column.
                       answerOdbc(Fixtures.Dsn)
                       form.MenuItem6.PerformClick()
                       Assert.Equal(New String() {"people"}, form.TreeViewNameTables.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray)
                       form.TreeViewNameTables.SelectedNode = form.TreeViewNameTables.Nodes(0)
                       Assert.Equal(New String() {"Name", "Email"}, columnNames(form.DataTable_RowData))
                       Assert.Equal("bob@example.com", form.DataTable_RowData.Rows(1)("Email"))
                       Assert.EndsWith("; Table: people", form.Label_GridCaption.Text)
                       Assert.Contains("%Email%=field: Email", fields(form))
                       ' A cancelled or failed OLE DB connect leaves the tables read from ODBC.
                       Person.Answer("Data Link Properties", Sub(f As Form) CType(f.CancelButton, Button).PerformClick())
                       form.MenuItem7.PerformClick()
                       pickAgain(form)
                       Assert.Equal("bob@example.com", form.DataTable_RowData.Rows(1)("Email"))
                       Assert.Single(connectOleDb(form, "Provider=NoSuchDriver;Database=x"))
                       pickAgain(form)
                       Assert.Equal("bob@example.com", form.DataTable_RowData.Rows(1)("Email"))
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ConnectOdbcLogsErrors()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       answerOdbc("nosuchdsn")
                       ' A DSN that does not exist leaves at least one log line and lists no
                       ' tables.
                       form.butApplyODBC.PerformClick()
                       Assert.NotEmpty(form.ListViewLogsConnect.Items)
                       Assert.Equal(0, form.TreeViewNameTables.Nodes.Count)
                       form.Close()
                   End Sub)
    End Sub

    ''' <summary>
    ''' Types the connection string into the first TextBox of the Data Link dialog (searched
    ''' depth-first) and presses its accept button, then returns the texts of the log list; the
    ''' tests expect the list to hold only this connect's messages, so an empty array means the
    ''' connect succeeded.
    ''' </summary>
    Private Function connectOleDb(ByVal form As BatchMailer.Form1, ByVal connectionString As String) As String()
        Person.Answer("Data Link Properties", Sub(f As Form)
                                                  Person.Find(Of TextBox)(f).Text = connectionString
                                                  CType(f.AcceptButton, Button).PerformClick()
                                              End Sub)
        form.MenuItem7.PerformClick()
        Return form.ListViewLogsConnect.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray
    End Function

    <Fact>
    Public Sub ConnectOleDbListsTablesAndFillsTheGridFromThePickedOne()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       ' The SQLite fixture file lists people with two rows, and the caption names
                       ' both the file and the table.
                       Assert.Empty(connectOleDb(form, "Provider=SQLite3;Database=" & Fixtures.ListFile))
                       Assert.Equal(New String() {"people"}, form.TreeViewNameTables.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray)
                       form.TreeViewNameTables.SelectedNode = form.TreeViewNameTables.Nodes(0)
                       Assert.Equal(2, form.DataTable_RowData.Rows.Count)
                       Assert.Equal("Source: " & Fixtures.ListFile & "; Table: people", form.Label_GridCaption.Text)
                       ' A cancelled or failed ODBC connect leaves the tables read from OLE DB.
                       Person.Answer("Connect to ODBC", Sub(f As Form) f.Close())
                       form.butApplyODBC.PerformClick()
                       Assert.Empty(form.ListViewLogsConnect.Items)
                       pickAgain(form)
                       Assert.Equal(2, form.DataTable_RowData.Rows.Count)
                       ' A failing DSN logs an error, yet the grid still reloads the two OLE DB
                       ' rows.
                       answerOdbc("nosuchdsn")
                       form.butApplyODBC.PerformClick()
                       Assert.NotEmpty(form.ListViewLogsConnect.Items)
                       pickAgain(form)
                       Assert.Equal(2, form.DataTable_RowData.Rows.Count)
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub ConnectOleDbRefusesOdbcAndUnsavedPasswords()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       ' The ODBC provider and a string that does not persist its password are
                       ' each refused with one fixed message, an unknown provider logs one line,
                       ' and none of the three lists any table.
                       Assert.Equal(New String() {"We do not currently support OLE DB Provider for ODBC"}, connectOleDb(form, "Provider=MSDASQL;DSN=x"))
                       Assert.Equal(New String() {"Please reconnect again and check ""Allow saving password"""}, connectOleDb(form, "Provider=SQLite3;Persist Security Info=False;Database=x"))
                       Assert.Single(connectOleDb(form, "Provider=NoSuchDriver;Database=x"))
                       Assert.Equal(0, form.TreeViewNameTables.Nodes.Count)
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductAndCloses()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       Dim shown As String = Nothing
                       ' Reads the product and company labels of the About window before pressing
                       ' its OK button; the product label must match the main window's caption.
                       Person.Answer("About", Sub(f As Form)
                                                  Dim about As BatchMailer.FormAbout = CType(f, BatchMailer.FormAbout)
                                                  shown = about.Label_Product.Text & "|" & about.Label_Company.Text
                                                  about.Button_OK.PerformClick()
                                              End Sub)
                       form.MenuItem5.PerformClick()
                       Assert.Equal(form.Text & "|SeldaRen", shown)
                       form.Close()
                   End Sub)
    End Sub
End Class
