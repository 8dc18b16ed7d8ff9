'Answers the modal dialogs that open while a test runs an action, so that none of them hangs the
'test, and tells what each of them said.
Public Module Dialogs

    'Runs action; each dialog that it opens is handed to answer (or closed with reply) and its
    'message (a message box) or its type name (any other form) is returned, in order.
    Public Function Answer(ByVal action As Action, _
                           Optional ByVal reply As DialogResult = DialogResult.OK, _
                           Optional ByVal answerForm As Action(Of Form) = Nothing) As List(Of String)
        Dim said As New List(Of String)
        'Forms already open belong to the caller.
        Dim seen As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                       If Not f.Modal OrElse seen.Contains(f) Then Continue For
                                       seen.Add(f)
                                       Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       said.Add(If(field Is Nothing, f.GetType().Name, CStr(field.GetValue(f))))
                                       If answerForm IsNot Nothing AndAlso field Is Nothing Then
                                           answerForm(f)
                                       Else
                                           f.DialogResult = reply
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return said
    End Function

End Module
