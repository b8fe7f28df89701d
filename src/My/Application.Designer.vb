Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.AirPrint_Installer.frmMain
        End Sub
    End Class
End Namespace
