''' <summary>
''' Answers the modal dialog that an action opens, as a user would, so that the test goes on.
''' </summary>
Friend Module ModalDialog

    ''' <summary>
    ''' Runs the action; the first modal dialog it opens gets the result. Returns the dialog's
    ''' caption and the texts of its controls, one a line, or Nothing when no dialog opened.
    ''' </summary>
    Public Function Answer(ByVal action As Action, ByVal result As DialogResult) As String
        Dim seen As String = Nothing
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).ToList
                        If form.Modal AndAlso Not before.Contains(form) AndAlso form.Visible Then
                            timer.Stop()
                            ' Mono's message box draws its text itself, so it is read from its field.
                            Dim message = form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                            seen = String.Join(vbLf, {form.Text, message?.GetValue(form)}.Concat(Texts(form.Controls)))
                            form.DialogResult = result
                            Return
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    Private Function Texts(ByVal controls As Control.ControlCollection) As IEnumerable(Of String)
        Return controls.Cast(Of Control).SelectMany(Function(c) {c.Text}.Concat(Texts(c.Controls)))
    End Function

End Module
