''' <summary>
''' An example host for BraviVia.LANVAFENLogin: a form that shows the control and calls login().
''' It is not one of the control's products, so the fraud alert of LANVAFENControlBase shows first.
''' </summary>
Module LoginExample
    Sub Main()
        Dim basics As New BraviVia.LANVAFENLogin_basics
        basics.Application_version = Application.ProductVersion
        basics.Company_name = Application.CompanyName
        basics.Product_name = Application.ProductName
        Dim login As New BraviVia.LANVAFENLogin(basics)
        ' The alert's Application.Exit found no form to close; under Mono it also leaves a quit
        ' message behind, which would end the next message loop at once.
        Application.DoEvents()
        Dim host As New Form
        host.Text = "LANVAFENLogin example"
        host.ClientSize = New Size(600, login.Height)
        login.Dock = DockStyle.Fill
        host.Controls.Add(login)
        ' Called before the form shows the control: Mono's DataGrid keeps only the rows that the
        ' activity log holds when it binds, and fails when it takes the focus over an empty log.
        login.login()
        Application.Run(host)
    End Sub
End Module
