Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RPfk2r.RPfk2r
        End Sub
    End Class
End Namespace
