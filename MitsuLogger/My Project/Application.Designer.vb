Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MitsuLogger.Mitsulogger
        End Sub
    End Class
End Namespace
