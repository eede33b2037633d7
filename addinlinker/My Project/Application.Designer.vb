Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.addinlinker.FrmAddInLinker
        End Sub

    End Class

End Namespace
