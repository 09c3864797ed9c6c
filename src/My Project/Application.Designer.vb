Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JK_Import_KB_z_XLS_Santander.Form1
        End Sub
    End Class

End Namespace
