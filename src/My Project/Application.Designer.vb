Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MT0327.frmMT0327
        End Sub
    End Class
End Namespace
