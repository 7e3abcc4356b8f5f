Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DRAVAFEN.Start
        End Sub
    End Class
End Namespace
