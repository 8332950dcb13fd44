Option Strict Off
Option Explicit On

'全体の状態（dxfElem など）を共有するので、全テストを一つのコレクションで順に走らせる
<Assembly: CollectionBehavior(CollectionBehavior.CollectionPerAssembly)>

'画面を使うテストの土台：モーダル画面をタイマーから操作し、止まったままにしない
Public MustInherit Class GuiTest
    Implements IDisposable

    ''' <summary>
    ''' The failure is recorded by the UI handler or the timer and reported in Dispose.
    ''' </summary>
    Private Shared failure As String
    ''' <summary>
    ''' Application.ThreadException is process-wide, so the handler is added only once.
    ''' </summary>
    Private Shared hooked As Boolean

    Protected Sub New()
        If Not hooked Then
            '画面の処理中の例外は、例外ダイアログを出さずに記録してテストを失敗させる
            AddHandler Application.ThreadException, Sub(s, e) failure = e.Exception.ToString()
            hooked = True
        End If
        ' Each test starts with no recorded failure.
        failure = Nothing
    End Sub

    '表示中で pred に合う画面（Form1 以外）が開いたら act を一度行う。20 秒待っても開かない、
    'act が失敗する、act の後 20 秒過ぎても閉じないときは、モーダル画面を閉じて失敗を記録する
    Protected Shared Sub whenShown(ByVal pred As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' This timer ticks on the UI thread, so it runs inside a modal dialog's message loop while
        ' the test is blocked in PerformClick.
        Dim t As New Timer With {.Interval = 50}
        Dim limit As Date = Now.AddSeconds(20)
        Dim d As Form = Nothing
        Dim fail As Action(Of String) = Sub(why)
                                            t.Stop()
                                            failure = why
                                            ' Closing the modal forms releases the blocked call,
                                            ' so the test can finish and Dispose can report the
                                            ' failure.
                                            For Each m As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                                m.Close()
                                            Next
                                        End Sub
        AddHandler t.Tick, Sub()
                               ' First the form is found and acted on once, then the timer waits
                               ' for it to close; the 20-second limit restarts after act.
                               If d Is Nothing Then
                                   d = Application.OpenForms.Cast(Of Form)().FirstOrDefault(
                                       Function(x) x.Visible AndAlso Not TypeOf x Is Form1 AndAlso pred(x))
                                   If d Is Nothing Then
                                       If Now > limit Then fail("画面が開かない")
                                       Exit Sub
                                   End If
                                   limit = Now.AddSeconds(20)
                                   Try
                                       act(d)
                                   Catch ex As Exception
                                       fail(ex.ToString())
                                   End Try
                               ElseIf Not d.Visible Then
                                   t.Stop()
                               ElseIf Now > limit Then
                                   fail("画面が閉じない: " & d.Text)
                               End If
                           End Sub
        t.Start()
    End Sub

    '次に開くモーダル画面（メッセージボックスやファイルダイアログ）に act を行う
    Protected Shared Sub onModal(ByVal act As Action(Of Form))
        whenShown(Function(x) x.Modal, act)
    End Sub

    ''' <summary>
    ''' Runs after each test. The failure is cleared before the assert so it cannot carry over into
    ''' the next test.
    ''' </summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Dim f As String = failure
        failure = Nothing
        Assert.True(f Is Nothing, f)
    End Sub
End Class
