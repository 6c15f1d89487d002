Namespace My

    Partial Friend Class MyApplication

        ' The compiler's Sub Main runs My.Application, which opens this form as the main window.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.XBirds.frmMain
        End Sub

    End Class

End Namespace
