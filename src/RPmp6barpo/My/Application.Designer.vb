Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RPmp6barpo.RPmp6barpo
        End Sub
    End Class
End Namespace
