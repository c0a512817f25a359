Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.RCamcurve.RCamcurve
        End Sub
    End Class
End Namespace
