Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Max_HD.Canais
        End Sub
    End Class
End Namespace
