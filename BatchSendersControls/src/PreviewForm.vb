Imports MailLib


Public Class PreviewForm
	Inherits BraviVia.LANVAFENControlBase
	
	Public Sub New()
		
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		
	End Sub
    Private tblSource As DataTable
    Private tblReplacements As DataTable
    Private txtSource As String
    Private txtSourceSubject As String
    Private index As Integer = -1
    Private htmlOutput As Boolean
	''' <summary>
	''' Must be called once before the user navigates. It stores the templates and tables, previews
	''' with the starting index of -1, then calls moveNext to advance to row 0 and set the button
	''' states. Checking RadioButton2 unchecks RadioButton1, which fires RadioButton1_CheckedChanged
	''' and switches to the browser view.
	''' </summary>
	Public Sub init(ByVal source As String, ByVal sourceSubject As String, ByRef dataTable As DataTable, ByRef replaceTable As DataTable, Optional ByVal isHtml As Boolean = False)
        htmlOutput = isHtml

        If isHtml = True Then
            RadioButton2.Checked = True
        Else
            ' For plain-text messages the browser option is hidden, so only the source view can be
            ' reached.
            RadioButton2.Visible = False
        End If
        tblSource = dataTable
		tblReplacements = replaceTable
		txtSource = source
        txtSourceSubject = sourceSubject

        TextBox_EmailSubject.Text = common.prepareMessage(True, txtSourceSubject, tblSource, tblReplacements, htmlOutput, index)
		Label_Source.Text = common.prepareMessage(txtSource, tblSource, tblReplacements, htmlOutput, index)
		moveNext()
		
	End Sub
	
    Private Sub ToolBar_Navigation_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar_Navigation.ButtonClick

        ' The Tags set in the designer pick the direction: "<" on Back and ">" on Forward.
        Select Case e.Button.Tag
            Case ">"
                moveNext()
            Case "<"
                moveNext("<")
        End Select

    End Sub

	''' <summary>
	''' Any direction other than "&gt;" steps back. At either end the index stays put and only the
	''' matching button is disabled. Buttons(0) is Back and Buttons(1) is Forward, in designer
	''' order. With an empty table the index stays -1 and both buttons end up disabled.
	''' </summary>
	Private Sub moveNext(Optional ByVal direction As String = ">")
		If direction = ">" Then
			If index + 1 < tblSource.Rows.Count Then
				index += 1
                TextBox_EmailSubject.Text = common.prepareMessage(True, txtSourceSubject, tblSource, tblReplacements, False, index)
                Label_Source.Text = common.prepareMessage(txtSource, tblSource, tblReplacements, htmlOutput, index)
			Else
				ToolBar_Navigation.Buttons(1).Enabled = False
			End If
		Else
			If index - 1 >= 0 Then
				index -= 1
                TextBox_EmailSubject.Text = common.prepareMessage(True, txtSourceSubject, tblSource, tblReplacements, False, index)
                Label_Source.Text = common.prepareMessage(txtSource, tblSource, tblReplacements, htmlOutput, index)
            Else
                ToolBar_Navigation.Buttons(0).Enabled = False
            End If
        End If

		If RadioButton2.Checked Then
            ' Pumps messages until the about:blank page from Load has loaded, so that
            ' Document.body exists before innerHTML is set.
            While AxWebBrowser1.ReadyState = SHDocVw.tagREADYSTATE.READYSTATE_UNINITIALIZED Or AxWebBrowser1.ReadyState = SHDocVw.tagREADYSTATE.READYSTATE_LOADING
                Application.DoEvents()
                System.Threading.Thread.Sleep(5)
            End While
            AxWebBrowser1.Document.body.innerHTML = Label_Source.Text
        End If

        ' Recomputes both buttons from the final index. For example, with 3 rows at index 2, Back
        ' is enabled and Next is disabled.
        If index - 1 >= 0 Then
            ToolBar_Navigation.Buttons(0).Enabled = True
        Else
            ToolBar_Navigation.Buttons(0).Enabled = False
        End If

        If index + 1 < tblSource.Rows.Count Then
            ToolBar_Navigation.Buttons(1).Enabled = True
        Else
            ToolBar_Navigation.Buttons(1).Enabled = False
        End If

    End Sub

    Private Sub PreviewForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Panel2.SuspendLayout()

        Label_Source.Dock = DockStyle.Fill

        ' Loads an empty page so the browser has a document whose body can later receive the
        ' message HTML.
        AxWebBrowser1.Navigate("about:blank")
        Panel2.ResumeLayout(True)
    End Sub

    
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        Panel2.SuspendLayout()
        If RadioButton1.Checked Then
            AxWebBrowser1.Dock = DockStyle.None
            Label_Source.Dock = DockStyle.Fill
            AxWebBrowser1.Visible = False
            Label_Source.Visible = True
        Else
            Label_Source.Visible = False
            Label_Source.Dock = DockStyle.None
            AxWebBrowser1.Dock = DockStyle.Fill
            AxWebBrowser1.Visible = True
            While AxWebBrowser1.ReadyState = SHDocVw.tagREADYSTATE.READYSTATE_UNINITIALIZED Or AxWebBrowser1.ReadyState = SHDocVw.tagREADYSTATE.READYSTATE_LOADING
                Application.DoEvents()
                System.Threading.Thread.Sleep(5)
            End While
			' Renders the current message from the text held by the source view.
			AxWebBrowser1.Document.body.innerHTML = Label_Source.Text
		End If
        Panel2.ResumeLayout(True)
    End Sub

    Private Sub Panel1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.SizeChanged
        ' The text box starts at x 60, so this keeps its right edge at the panel's edge as the
        ' panel resizes.
        TextBox_EmailSubject.Width = Panel1.Width - 60
    End Sub
End Class
