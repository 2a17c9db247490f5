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
        ' Called once the control has loaded, as a host does.
        AddHandler host.Load, Sub() login.login()
        Application.Run(host)
    End Sub
End Module
