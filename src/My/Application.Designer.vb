Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.YCC_Trainer.frmMain
        End Sub
    End Class
End Namespace
