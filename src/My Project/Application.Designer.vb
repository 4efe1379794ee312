Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ELROREX.SpedV.Client.Install.Install
        End Sub

    End Class

End Namespace
