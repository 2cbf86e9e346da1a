Namespace My

    ' The start: the application framework of MyType WindowsForms runs frmWebScheduler as the main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WebScheduler.frmWebScheduler
        End Sub
    End Class
End Namespace
