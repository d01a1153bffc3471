Namespace My
    ' The start: opens the till's main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New MainForm
        End Sub
    End Class
End Namespace
