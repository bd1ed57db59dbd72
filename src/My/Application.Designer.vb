Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = gFrmSK5104
            ' mono ignores Close() on a disabled form, and the launcher is disabled by design. It is
            ' enabled while it loads (Load closes it on an unreadable screen definition), and closed
            ' once its Shown handler is done: a Close() made inside the criteria screen's modal loop
            ' would not end mono's message loop.
            gFrmSK5104.Enabled = True
            AddHandler gFrmSK5104.Load, Sub() gFrmSK5104.Enabled = False
            AddHandler gFrmSK5104.Shown, Sub()
                                             If Not gFrmSK5104.IsDisposed Then
                                                 gFrmSK5104.Enabled = True
                                                 gFrmSK5104.Close()
                                             End If
                                         End Sub
        End Sub
    End Class
End Namespace
