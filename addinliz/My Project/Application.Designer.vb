Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.addinliz.FrmTrialversion
        End Sub

    End Class

End Namespace
