Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.OutlookBack.MainForm()
        End Sub
    End Class
End Namespace
