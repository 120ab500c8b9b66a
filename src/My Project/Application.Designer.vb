Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Watermark.Watermark
        End Sub
    End Class
End Namespace
