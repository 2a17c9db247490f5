Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>The Mailer tab, as Form1 joins it to the rows of the Table tab.</summary>
Public Class MailerTests

    ''' <summary>
    ''' Names the Table tab's first two columns Name and Email and adds three rows, the middle one
    ''' with no valid address. The first row merges to subject "News for Ann" and body "Dear Ann,
    ''' Bye".
    ''' </summary>
    Private Function prepare(ByVal form As BatchMailer.Form1) As BatchSendersControls.BatchMailerControl
        form.DataTable_Columns.Rows(0)("Name") = "Name"
        form.DataTable_Columns.Rows(1)("Name") = "Email"
        form.DataTable_RowData.Rows.Add("Ann", "ann@example.com")
        form.DataTable_RowData.Rows.Add("Nobody", "no address")
        form.DataTable_RowData.Rows.Add("Bob", "bob@example.com")
        Dim mailer As BatchSendersControls.BatchMailerControl = Fixtures.Mailer(form)
        mailer.TextBox_Subject.Text = "News for %Name%"
        mailer.TextBox_Body.Text = "Dear %Name%, %sign%"
        ' This row is later found in ProgectData's Replacements table, in its what and by columns.
        mailer.DataGrid_Replacements.DataSource.Rows.Add("%sign%", "Bye")
        mailer.ComboBox_EmailField.Text = "Email"
        Return mailer
    End Function

    <Fact>
    Public Sub PreviewMergesTheFirstRowAndStepsToTheLast()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       Dim mailer As BatchSendersControls.BatchMailerControl = prepare(form)
                       Dim seen As New List(Of String)
                       ' Registered before the click that opens the preview; the handler records
                       ' what it sees and closes the window, and seen is checked only after
                       ' PerformClick returns.
                       Person.Answer("Preview", Sub(f As Form)
                                                    Dim preview As BatchSendersControls.PreviewForm = Person.Find(Of BatchSendersControls.PreviewForm)(f)
                                                    seen.Add(preview.TextBox_EmailSubject.Text & "|" & preview.Label_Source.Text)
                                                    seen.Add("Back " & preview.ToolBarButton_Back.Enabled)
                                                    ' ToolBarButton has no PerformClick, so the
                                                    ' toolbar's protected OnButtonClick is invoked by
                                                    ' reflection. Two steps from Ann pass the 'no
                                                    ' address' row and land on Bob, the last row, where
                                                    ' Forward is disabled and Back enabled.
                                                    Dim click As MethodInfo = GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                    click.Invoke(preview.ToolBar_Navigation, New Object() {New ToolBarButtonClickEventArgs(preview.ToolBarButton_Forward)})
                                                    click.Invoke(preview.ToolBar_Navigation, New Object() {New ToolBarButtonClickEventArgs(preview.ToolBarButton_Forward)})
                                                    seen.Add(preview.TextBox_EmailSubject.Text)
                                                    seen.Add("Next " & preview.ToolBarButton_Forward.Enabled & ", Back " & preview.ToolBarButton_Back.Enabled)
                                                    f.Close()
                                                End Sub)
                       mailer.Button_Preview.PerformClick()
                       Assert.Equal(4, seen.Count)
                       ' The source label holds the merged body, a line break and then a footer
                       ' line the test never typed.
                       Assert.StartsWith("News for Ann|Dear Ann, Bye" & vbCrLf, seen(0))
                       Assert.Contains("Powered by SeldaRen technologies", seen(0))
                       Assert.Equal(New String() {"Back False", "News for Bob", "Next False, Back True"}, seen.Skip(1).ToArray)
                       form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub SendMailsEachValidRowAndLogsSkipsAndFailures()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       Dim mailer As BatchSendersControls.BatchMailerControl = prepare(form)
                       mailer.ComboBox_Method.SelectedItem = "CDO"
                       mailer.TextBox_SmtpServer.Text = "127.0.0.1"
                       Dim replacements As DataTable = form.ProgectData.Tables("Replacements")
                       ' AcceptChanges first, so Delete marks the %Email% row Deleted instead of
                       ' removing it; a deleted row's values cannot be read, so sending must pass
                       ' over it.
                       replacements.AcceptChanges()
                       replacements.Select("what = '%Email%'")(0).Delete()
                       ' Likewise the added row Gone, at index 3, is left Deleted; it must not be
                       ' mailed or logged, so only two messages and three log lines are expected.
                       form.DataTable_RowData.Rows.Add("Gone", "gone@example.com")
                       form.DataTable_RowData.AcceptChanges()
                       form.DataTable_RowData.Rows(3).Delete()
                       Using smtp As New SmtpListener
                           mailer.Button_Send.PerformClick()
                           Assert.Equal(2, smtp.Count)
                           Assert.Contains("<ann@example.com>", smtp.Messages(0))
                           Assert.Contains("News for Ann", smtp.Messages(0))
                           Assert.Contains("Dear Ann, Bye", smtp.Messages(0))
                           Assert.Contains("Powered by SeldaRen technologies", smtp.Messages(0))
                           Assert.Contains("Dear Bob, Bye", smtp.Messages(1))
                       End Using
                       Dim log As String() = mailer.ListBox_Log.Items.Cast(Of String)().ToArray
                       ' Skipped rows are numbered from 1: the 'no address' row at index 1 is
                       ' logged as row 2.
                       Assert.Equal(New String() {"Sent to ann@example.com", "Skipped row 2: 'no address' is not an e-mail address", "Sent to bob@example.com"}, log)
                       Dim notice As BatchSendersControls.Info = Nothing
                       ' The check keeps the first visible Info window in notice, whose label
                       ' carries the summary.
                       Assert.True(Person.WaitFor(Function()
                                                      notice = Application.OpenForms.OfType(Of BatchSendersControls.Info)().FirstOrDefault(Function(f) f.Visible)
                                                      Return notice IsNot Nothing
                                                  End Function))
                       Assert.Equal("2 sent, 0 failed", notice.Label1.Text)
                       mailer.ListBox_Log.Items.Clear()
                       mailer.Button_Send.PerformClick()
                       Assert.StartsWith("Failed to send to ann@example.com: ", mailer.ListBox_Log.Items(0).ToString)
                       form.Close()
                   End Sub)
    End Sub

    ''' <summary>
    ''' OpenForm1 deleted mailer.xml, so closing the form is what saves these settings; the second
    ''' Form1 opens without deleting it and must bring back the texts, options and the %sign%
    ''' replacement.
    ''' </summary>
    <Fact>
    Public Sub SettingsAndMergeFieldsComeBackAtTheNextStart()
        Person.Run(Sub()
                       Dim form As BatchMailer.Form1 = Fixtures.OpenForm1()
                       Dim mailer As BatchSendersControls.BatchMailerControl = prepare(form)
                       mailer.CheckBox_HTML.Checked = True
                       mailer.ComboBox_Method.SelectedItem = "Persist"
                       mailer.TextBox_FromName.Text = "The Club"
                       mailer.TextBox_DnsServers.Text = "127.0.0.1"
                       form.Close()
                       Dim again As New BatchMailer.Form1
                       again.Show()
                       Dim restored As BatchSendersControls.BatchMailerControl = Fixtures.Mailer(again)
                       Assert.Equal("News for %Name%", restored.TextBox_Subject.Text)
                       Assert.Equal("Dear %Name%, %sign%", restored.TextBox_Body.Text)
                       Assert.True(restored.CheckBox_HTML.Checked)
                       Assert.Equal("Email", restored.ComboBox_EmailField.Text)
                       Assert.Equal("Persist", restored.ComboBox_Method.Text)
                       Assert.Equal("The Club", restored.TextBox_FromName.Text)
                       Assert.Equal("127.0.0.1", restored.TextBox_DnsServers.Text)
                       Dim replacements As DataTable = again.ProgectData.Tables("Replacements")
                       Assert.Contains(replacements.Rows.Cast(Of DataRow)(), Function(r) r("what").ToString = "%sign%" And r("by").ToString = "Bye")
                       again.Close()
                   End Sub)
    End Sub
End Class
