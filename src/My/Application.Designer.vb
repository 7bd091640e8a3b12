Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MTM_Setup.SetupForm
        End Sub
    End Class
End Namespace
