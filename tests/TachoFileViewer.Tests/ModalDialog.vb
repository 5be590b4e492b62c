''' <summary>
''' Answers the modal dialog that an action opens, as a user would, so that the test goes on.
''' </summary>
Friend Module ModalDialog

    ''' <summary>
    ''' Runs the action; the first modal dialog it opens is answered with the result, by its button
    ''' for that result where it has one. Returns the dialog's caption and the texts of its
    ''' controls, one a line, or Nothing when no dialog opened.
    ''' </summary>
    Public Function Answer(ByVal action As Action, ByVal result As DialogResult) As String
        Return Answer(action,
            Function(form)
                Dim button As Button = Controls(form).OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = result)
                If button IsNot Nothing Then button.PerformClick() Else form.DialogResult = result
                Return True
            End Function)
    End Function

    ''' <summary>
    ''' Runs the action; respond is called with the first modal dialog it opens every 50 ms until
    ''' it returns True, having closed the dialog.
    ''' </summary>
    Public Function Answer(ByVal action As Action, ByVal respond As Func(Of Form, Boolean)) As String
        Dim seen As String = Nothing
        Dim before As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim form As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not before.Contains(f))
                    If form Is Nothing Then Return
                    ' Mono's message box draws its text itself, so it is read from its field.
                    Dim message = form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    seen = String.Join(vbLf, {form.Text, message?.GetValue(form)}.Concat(Controls(form).Select(Function(c) c.Text)))
                    If respond(form) Then timer.Stop()
                End Sub
            timer.Start()
            action()
        End Using
        Return seen
    End Function

    ''' <summary>
    ''' Answers a save dialog as a user does: types the path as the file name and clicks Save.
    ''' </summary>
    Public Function SaveTo(ByVal path As String) As Func(Of Form, Boolean)
        Return Function(form)
                   Controls(form).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.Text <> "").Text = path
                   Controls(form).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' The control and all the controls within it.
    ''' </summary>
    Public Function Controls(ByVal control As Control) As IEnumerable(Of Control)
        Return control.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

End Module
