Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CopyPlus_v2.FrmMain
        End Sub

    End Class

End Namespace
