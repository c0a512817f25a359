Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RPmquadleg.RPmquadleg
        End Sub
    End Class
End Namespace
