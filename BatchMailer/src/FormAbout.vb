''' <summary>
''' Shows the product name, version and company from the application's assembly information when the
''' form loads. The website link opens the product site through common.showWebsite, and the unlock
''' link opens the unlock page by passing that method a non-empty argument.
''' </summary>
Public Class FormAbout

    Private Sub FormAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label_Product.Text = Application.ProductName
        Label_Version.Text = "Version " & Application.ProductVersion
        Label_Company.Text = Application.CompanyName
    End Sub

    Private Sub LinkLabel_Website_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_Website.LinkClicked
        common.showWebsite()
    End Sub

    Private Sub LinkLabel_Unlock_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_Unlock.LinkClicked
        common.showWebsite("order")
    End Sub
End Class
