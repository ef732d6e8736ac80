Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.___codefort.CustomerForm
        End Sub
    End Class
End Namespace
