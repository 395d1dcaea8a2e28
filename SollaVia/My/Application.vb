Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            ' MonitorNfe's default instance becomes the startup form the application framework
            ' shows at launch.
            Me.MainForm = Global.SollaVia.MonitorNfe
        End Sub
    End Class
End Namespace
