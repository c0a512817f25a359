Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RPmTheoJansen.RPmTheoJansen
        End Sub
    End Class
End Namespace
