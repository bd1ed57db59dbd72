Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = gFrmSK5104
            ' The launcher form is disabled, and mono ignores Close() on a disabled form, so the
            ' Me.Close() that ends its Shown handler is carried out here, once that handler is done.
            AddHandler gFrmSK5104.Shown, Sub()
                                             If Not gFrmSK5104.IsDisposed Then
                                                 gFrmSK5104.Enabled = True
                                                 gFrmSK5104.Close()
                                             End If
                                         End Sub
        End Sub
    End Class
End Namespace
