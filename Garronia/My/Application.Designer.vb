Namespace My

    Partial Friend Class MyApplication

        ' The program opens in the MDI parent window.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Garronia.MDIParent1
        End Sub
    End Class
End Namespace
