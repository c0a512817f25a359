Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RPmp4barpio.RPmp4barpio
        End Sub
    End Class
End Namespace
