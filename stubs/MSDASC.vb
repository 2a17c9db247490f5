' Stand-in for MSDASC, OLE DB's Data Link dialog, which needs COM and is not on this machine.
' PromptNew shows a plain dialog with one connection-string box and OK / Cancel, and returns an
' ADODB.Connection that carries the string, or Nothing on Cancel.
Namespace MSDASC

    Public Class DataLinks

        Private _hWnd As Integer

        Public Property hWnd() As Integer
            Get
                Return _hWnd
            End Get
            Set(ByVal Value As Integer)
                _hWnd = Value
            End Set
        End Property

        Public Function PromptNew() As Object
            Dim dialog As New Form
            Dim box As New TextBox
            Dim ok As New Button
            Dim cancel As New Button
            dialog.Text = "Data Link Properties"
            dialog.ClientSize = New Size(420, 70)
            dialog.FormBorderStyle = FormBorderStyle.FixedDialog
            box.SetBounds(8, 8, 404, 20)
            ok.SetBounds(256, 38, 75, 23)
            ok.Text = "OK"
            ok.DialogResult = DialogResult.OK
            cancel.SetBounds(337, 38, 75, 23)
            cancel.Text = "Cancel"
            cancel.DialogResult = DialogResult.Cancel
            dialog.Controls.AddRange(New Control() {box, ok, cancel})
            dialog.AcceptButton = ok
            dialog.CancelButton = cancel
            If dialog.ShowDialog(Control.FromHandle(New IntPtr(_hWnd))) <> DialogResult.OK Then Return Nothing
            Dim connection As New ADODB.Connection
            connection.ConnectionString = box.Text
            Return connection
        End Function
    End Class

End Namespace
