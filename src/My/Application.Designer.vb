Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.obml2pic.main
        End Sub
    End Class
End Namespace
