Namespace My

    'Starts the program with MainWindow as its main form.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.MainWindow
        End Sub
    End Class
End Namespace
