''' <summary>Answers modal dialogs from a timer, as an operator would.</summary>
Friend Module UiHelper
    ''' <summary>Each tick, the open form whose type name or caption is <paramref name="formName"/> is handed to <paramref name="act"/>.</summary>
    Friend Function AnswerDialogs(formName As String, act As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 150}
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

    Friend Function FindControl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function
End Module
