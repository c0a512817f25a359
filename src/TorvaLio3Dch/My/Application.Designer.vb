Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TorvaLio3Dch.TorvaLio3Dch
        End Sub
    End Class
End Namespace
