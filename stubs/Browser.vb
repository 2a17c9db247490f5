' Stand-in for Internet Explorer's browser control (AxSHDocVw, SHDocVw and the parts of mshtml that
' LANVAFENLogin and PreviewForm use), which needs COM and is not on this machine. It is a renderer
' and is not rebuilt: Navigate fetches nothing, gives a blank document, sets ReadyState to complete
' and raises ProgressChange and DownloadComplete. The control shows its body's HTML as plain text.
' The login page (an address with login.asp) holds a plain login form, just what LANVAFENLogin
' reads: an input with id "submit" whose form holds the items "login" and "password". It shows as
' two text boxes and a button; the typed texts are the items' values, and a press raises the
' input's onclick. Every other page is blank.
Namespace SHDocVw
    Public Enum tagREADYSTATE
        READYSTATE_UNINITIALIZED = 0
        READYSTATE_LOADING = 1
        READYSTATE_LOADED = 2
        READYSTATE_INTERACTIVE = 3
        READYSTATE_COMPLETE = 4
    End Enum
End Namespace

Namespace AxSHDocVw

    Public Class DWebBrowserEvents2_ProgressChangeEvent
        Public progress As Integer
        Public progressMax As Integer
        Public Sub New(ByVal progress As Integer, ByVal progressMax As Integer)
            Me.progress = progress
            Me.progressMax = progressMax
        End Sub
    End Class

    Public Delegate Sub DWebBrowserEvents2_ProgressChangeEventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_ProgressChangeEvent)

    Public Class AxWebBrowser
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event ProgressChange As DWebBrowserEvents2_ProgressChangeEventHandler
        Public Event DownloadComplete As EventHandler

        Private _document As mshtml.HTMLDocumentClass
        Private _readyState As SHDocVw.tagREADYSTATE = SHDocVw.tagREADYSTATE.READYSTATE_UNINITIALIZED

        Public Property OcxState() As AxHost.State
        Public Property ContainingControl() As ContainerControl

        Public ReadOnly Property ReadyState() As SHDocVw.tagREADYSTATE
            Get
                Return _readyState
            End Get
        End Property

        Public ReadOnly Property Document() As Object
            Get
                Return _document
            End Get
        End Property

        Public Sub Navigate(ByVal URL As String)
            _readyState = SHDocVw.tagREADYSTATE.READYSTATE_LOADING
            _document = New mshtml.HTMLDocumentClass(Me)
            Controls.Clear()
            If URL.Contains("login.asp") Then showLoginForm()
            _readyState = SHDocVw.tagREADYSTATE.READYSTATE_COMPLETE
            Invalidate()
            RaiseEvent ProgressChange(Me, New DWebBrowserEvents2_ProgressChangeEvent(100, 100))
            RaiseEvent DownloadComplete(Me, EventArgs.Empty)
        End Sub

        Private Sub showLoginForm()
            Dim submit As New mshtml.HTMLInputElementClass
            submit.form = New mshtml.HTMLFormElementClass
            Dim top As Integer = 8
            For Each name As String In New String() {"login", "password"}
                Dim item As New mshtml.HTMLInputElementClass
                Dim box As New TextBox
                box.Name = name
                box.Location = New Point(8, top)
                box.UseSystemPasswordChar = (name = "password")
                AddHandler box.TextChanged, Sub() item.value = box.Text
                Controls.Add(box)
                submit.form.Add(name, item)
                top += box.Height + 8
            Next
            Dim button As New Button
            button.Text = "Login"
            button.Location = New Point(8, top)
            AddHandler button.Click, Sub() submit.click()
            Controls.Add(button)
            _document.elements.Add("submit", submit)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.Clear(Color.White)
            If Not _document Is Nothing Then
                TextRenderer.DrawText(e.Graphics, _document.body.innerHTML, Font, ClientRectangle, Color.Black, TextFormatFlags.WordBreak)
            End If
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace mshtml

    Public Class HTMLBody
        Private owner As Control
        Private _innerHTML As String = ""

        Public Sub New(ByVal owner As Control)
            Me.owner = owner
        End Sub

        Public Property innerHTML() As String
            Get
                Return _innerHTML
            End Get
            Set(ByVal Value As String)
                _innerHTML = Value
                owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class HTMLDocumentClass
        Public ReadOnly body As HTMLBody

        Public Sub New(ByVal owner As Control)
            body = New HTMLBody(owner)
        End Sub

        ' The elements by id; a blank document holds none.
        Friend ReadOnly elements As New Dictionary(Of String, Object)

        Public Function getElementById(ByVal id As String) As Object
            If elements.ContainsKey(id) Then Return elements(id)
            Return Nothing
        End Function
    End Class

    Public Delegate Sub HTMLButtonElementEvents_onclickEventHandler()

    ' A form's inputs by name, as form.item(name) reads them.
    Public Class HTMLFormElementClass
        Inherits Dictionary(Of String, HTMLInputElementClass)
    End Class

    Public Class HTMLInputElementClass
        Public Event HTMLButtonElementEvents_Event_onclick As HTMLButtonElementEvents_onclickEventHandler
        Public value As String
        Public form As HTMLFormElementClass

        Friend Sub click()
            RaiseEvent HTMLButtonElementEvents_Event_onclick()
        End Sub
    End Class

End Namespace
