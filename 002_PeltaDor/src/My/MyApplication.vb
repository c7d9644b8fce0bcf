Namespace My
    ''' <summary>
    ''' The start: the compiler's My.Application runs the program with MainForm as its main form.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PeltaDor.MainForm
        End Sub

    End Class
End Namespace
