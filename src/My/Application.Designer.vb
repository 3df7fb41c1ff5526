Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Tvw_MsAccess.Form1
        End Sub

    End Class

End Namespace
