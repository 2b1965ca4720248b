' When another copy of the program starts, the running instance restores its main form to normal
' size and hides the tray icon.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            MainForm.Show()
            MainForm.WindowState = FormWindowState.Normal
            CType(MainForm, Global.dvbtlogger.dvbtlogger).NotifyIcon1.Visible = False
        End Sub

    End Class

End Namespace
