Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.UO_Demo_Archiver.FormMain
        End Sub

    End Class

End Namespace
