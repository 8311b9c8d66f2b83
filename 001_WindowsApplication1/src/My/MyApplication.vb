' Configures a single-instance Windows Forms app with FrmMain as its main form, and handles later
' launches by restoring, hiding or showing that form.
Namespace My

    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' A second launch raises StartupNextInstance here instead of running a new copy.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.FrmMain
        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Dim f As Form = MainForm
            Dim g As Boolean = f.WindowState = FormWindowState.Minimized
            ' A minimized window comes back maximized.
            If g Then f.WindowState = FormWindowState.Maximized
            g = [Global].IsStartEndTrial(True)
            ' The form is hidden when IsStartEndTrial returns True; otherwise it is shown, with
            ' SettingTrayBar called first only if RegisterUserValue returns 1.
            If g Then
                f.Hide()
            Else
                g = [Global].RegisterUserValue(CStr(61), Nothing, False, True) = 1
                If g Then [Global].SettingTrayBar(True, True, True)
                f.Show()
            End If
            f = Nothing
        End Sub

    End Class

End Namespace
