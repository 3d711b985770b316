Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.IXTENEX.CFX_MainForm
        End Sub
    End Class
End Namespace
