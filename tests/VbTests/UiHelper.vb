Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>Runs test code on one UI thread and answers modal dialogs from a timer, as an operator would.</summary>
Friend Module UiHelper
    Private host As Form

    ''' <summary>Runs the action on the tests' one UI thread, which keeps its own message loop.</summary>
    Friend Sub RunOnUi(action As Action)
        If host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    host = New Form With {.ShowInTaskbar = False}
                                    Dim handle As IntPtr = host.Handle
                                    ready.Set()
                                    Application.Run()
                                End Sub) With {.IsBackground = True}
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            ready.WaitOne()
        End If
        Dim failure As ExceptionDispatchInfo = Nothing
        host.Invoke(Sub()
                        Try
                            action()
                        Catch ex As Exception
                            failure = ExceptionDispatchInfo.Capture(ex)
                        End Try
                    End Sub)
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Each tick, the open form whose type name or caption is <paramref name="formName"/> is handed to <paramref name="act"/>.</summary>
    Friend Function AnswerDialogs(formName As String, act As Action(Of Form)) As System.Windows.Forms.Timer
        Dim t As New System.Windows.Forms.Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name = formName OrElse f.Text = formName Then
                                       act(f)
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Answers dialogs in order: each step waits for a form of its type name or caption, then acts on it.</summary>
    Friend Class DialogScript
        Implements IDisposable
        Private ReadOnly steps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
        Private ReadOnly t As New System.Windows.Forms.Timer With {.Interval = 150}
        Private ReadOnly started As Date = Now
        ' disposed at the end, last first, while their owners are alive: Mono's finalizer of a dialog left
        ' undisposed detaches it from an owner whose fonts may already be gone, and the test process dies
        Private ReadOnly answered As New Stack(Of Form)

        Public Sub New()
            AddHandler t.Tick, Sub()
                                   If steps.Count = 0 Then Return
                                   If (Now - started).TotalSeconds > 60 Then
                                       ' a dialog nobody expected: close the modal ones so the test fails instead of hanging
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If f.Visible AndAlso Not TypeOf f Is MileVia.Shared.Consumables.frmMain Then f.Close()
                                       Next
                                       Return
                                   End If
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso (f.GetType().Name = steps.Peek().Key OrElse f.Text = steps.Peek().Key) Then
                                           ' acted on outside the tick, so that a dialog it opens is answered by the next tick
                                           Dim act As Action(Of Form) = steps.Dequeue().Value
                                           Dim target As Form = f
                                           answered.Push(target)
                                           f.BeginInvoke(Sub() act(target))
                                           Exit For
                                       End If
                                   Next
                               End Sub
            t.Start()
        End Sub

        Public Function Answer(formName As String, act As Action(Of Form)) As DialogScript
            steps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formName, act))
            Return Me
        End Function

        Public ReadOnly Property Pending As Integer
            Get
                Return steps.Count
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            t.Dispose()
            For Each f As Form In answered
                f.Dispose()
            Next
        End Sub
    End Class

    Friend Function FindControl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Presses the named button of a form.</summary>
    Friend Sub Press(f As Form, buttonName As String)
        FindControl(Of Button)(f, buttonName).PerformClick()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm draws it itself).</summary>
    Friend Function MessageText(box As Form) As String
        Dim field = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, box.Text, CStr(field.GetValue(box)))
    End Function

    ''' <summary>Logs in through the sign-in stand-in's dialog.</summary>
    Friend Sub LoginAs(f As Form, user As String)
        FindControl(Of TextBox)(f, "txtUserName").Text = user
        FindControl(Of Button)(f, "btnOK").PerformClick()
    End Sub
End Module
