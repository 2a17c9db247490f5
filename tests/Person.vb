Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The person at the screen. Every test runs on one UI thread, where a timer closes each message box
''' with its OK button (the fraud alert of LANVAFENControlBase among them, as the tests' host is not
''' one of its products) and answers the windows that a test waits for. A window of the tests' own
''' stays open and declines the close that the alert's Application.Exit asks of it, so the program's
''' forms go on behind the alert.
''' </summary>
Module Person
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly answers As New List(Of Func(Of Form, Boolean))
    Private started As Boolean
    ''' <summary>Caption and text of each message box closed.</summary>
    Public ReadOnly MessageBoxes As New List(Of String)
    Public ExitCalls As Integer

    Public Sub Run(ByVal body As Action)
        SyncLock work
            If Not started Then
                Dim ui As New Thread(AddressOf serve)
                ui.IsBackground = True
                ui.SetApartmentState(ApartmentState.STA)
                ui.Start()
                started = True
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEvent(False)
            work.Add(Sub()
                         Try
                             MessageBoxes.Clear()
                             ExitCalls = 0
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             answers.Clear()
                             done.Set()
                         End Try
                     End Sub)
            done.WaitOne()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Sub serve()
        Dim host As New Form
        host.Text = "tests"
        host.ShowInTaskbar = False
        AddHandler host.FormClosing, Sub(sender As Object, e As FormClosingEventArgs)
                                         If e.CloseReason = CloseReason.ApplicationExitCall Then
                                             ExitCalls += 1
                                             e.Cancel = True
                                         End If
                                     End Sub
        host.Show()
        Dim timer As New System.Windows.Forms.Timer
        timer.Interval = 100
        AddHandler timer.Tick, AddressOf look
        timer.Start()
        For Each item As Action In work.GetConsumingEnumerable()
            item()
        Next
    End Sub

    Private Sub look(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            If TypeOf f.AcceptButton Is Button AndAlso f.GetType().Name = "MessageBoxForm" Then
                Dim text As Object = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                MessageBoxes.Add(f.Text & ": " & text.ToString)
                CType(f.AcceptButton, Button).PerformClick()
                Continue For
            End If
            For Each answer As Func(Of Form, Boolean) In answers.ToList()
                If answer(f) Then
                    answers.Remove(answer)
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>The next window titled title that shows is handed to action.</summary>
    Public Sub Answer(ByVal title As String, ByVal action As Action(Of Form))
        answers.Add(Function(f As Form)
                        If f.Text <> title Then Return False
                        action(f)
                        Return True
                    End Function)
    End Sub

    ''' <summary>Lets the screen work until condition holds, for at most the given seconds.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Public Function Find(Of T As Control)(ByVal parent As Control) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then Return CType(child, T)
            Dim inner As T = Find(Of T)(child)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Module
