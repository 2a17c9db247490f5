''' <summary>
''' Splash-style form that moves itself to 30,30 when loaded, repaints each time it is activated,
''' and hides as soon as the mouse pointer enters it.
''' </summary>
Public Class Welcome

    Private Sub Welcome_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Refresh()
    End Sub

    Private Sub Welcome_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        Hide()
    End Sub

    Private Sub Welcome_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Top = 30
        Left = 30
    End Sub
End Class
