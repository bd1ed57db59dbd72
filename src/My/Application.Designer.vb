Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = gFrmSK5104
        End Sub
    End Class
End Namespace
