Namespace My
    ' The start: the application framework (MyType WindowsForms) opens MainScr as its main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SetConfig.MainScr
        End Sub
    End Class
End Namespace
