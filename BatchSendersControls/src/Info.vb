Imports System.Drawing.ContentAlignment
''' <summary>
''' A borderless notice that fades in and out under one timer: the constructor arms it for 1.5
''' seconds, and the first tick keeps the form on the primary screen, fades it in, sets ison and
''' re-arms for 3 seconds. The second tick fades it out and hides it.
''' </summary>
Public Class Info

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        delayedShow()
    End Sub

    Private ison As Boolean = False
    Private Sub delayedShow()
        Timer1.Interval = 1500
        Timer1.Enabled = True
    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False

        If ison Then
            'prepare to hide
            Dim i As Double
            For i = 30 To 0 Step -1
                Me.Opacity = i / 30
                Me.Refresh()
                Application.DoEvents()
            Next
            Me.Hide()
        Else
            'prepare to show
            Dim hang As Integer = Screen.PrimaryScreen.WorkingArea.Width - Left - Width
            ' The overshoot is pulled back: working width 1280, Left 1000 and Width 392 give hang
            ' -112, so Left becomes 888.
            If hang < 0 Then Left += hang
            Me.Show()
            Dim i As Double
            For i = 0 To 30
                Me.Opacity = i / 30
                Me.Refresh()
                Application.DoEvents()
            Next
            ' ison is never cleared, so the timer fires at most twice.
            ison = True
            Timer1.Interval = 3000
            Timer1.Enabled = True
        End If

    End Sub

    Private Sub Label1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.TextChanged
        ' The line count comes from carriage returns, so two lines make the label and form two
        ' font heights tall.
        Dim s As String() = Label1.Text.Split(New Char() {vbCr})
        Label1.AutoSize = True
        Dim w As Integer = Label1.Width
        Label1.AutoSize = False
        Label1.Left = 5
        Label1.Width = w
        Me.Width = w
        Label1.Top = 0
        Label1.Height = Label1.Font.Height * s.Length
        Me.Height = Label1.Height
    End Sub

    Private Sub Info_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Returns focus to the owner, which must be set.
        Me.Owner.Focus()

    End Sub
End Class
