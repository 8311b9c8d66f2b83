Imports Microsoft.Win32

''' <summary>
''' What the start of the program reads: the tray icon (user value 61, 1 = on), the start with the
''' system (a Run entry whose cAutomatParameter makes the program start hidden) and the calendar
''' opened at start (user value 100, the Addition Id that ChooseDefaultCalendar looks for; 0 leaves
''' the last opened calendar).
''' </summary>
Public Class FrmStart

    Private Const cRunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' The Addition Ids in the order of CmbCalendar.
    ''' </summary>
    Private CalendarIds As New List(Of Integer)

    Private Sub FrmStart_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        If sender.Enabled Then
            Dim f As New Form
            f.Icon = gHelpIcon
            Help.ShowHelp(f, gHelpFile, "start.htm")
        End If
    End Sub

    Private Sub FrmStart_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As Odbc.OdbcDataReader = Nothing

        Try
            ChbTrayBar.Text = TranslateText(728, "Zobrazovat ikonu aplikace v oznamovací oblasti", Nothing)
            ChbAutomatStart.Text = TranslateText(729, "Spouštět aplikaci při startu systému", Nothing)
            LblCalendar.Text = TranslateText(730, "Kalendář při spuštění aplikace", Nothing) & Colon()
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            Text = TranslateText(30, "&Spouštění aplikace", Nothing).Replace("&", "")

            ChbTrayBar.Checked = RegisterUserValue(61, Nothing, False, True) = 1
            Dim xRun As RegistryKey = Registry.CurrentUser.OpenSubKey(cRunKey)
            ChbAutomatStart.Checked = Not IsNothing(xRun) AndAlso Not IsNothing(xRun.GetValue(cRegisterName))

            CmbCalendar.Items.Add(TranslateText(731, "naposledy otevřený kalendář", Nothing))
            CalendarIds.Add(0)
            SelectODBC("SELECT * FROM Addition ORDER BY File", gMDBconfig, rs, False)
            While rs.Read
                CmbCalendar.Items.Add(GetStrValue(rs.Item("FILE"), "").Replace(".MDB", ""))
                CalendarIds.Add(rs.Item("ID"))
            End While
            rs.Close()
            CmbCalendar.SelectedIndex = Math.Max(0, CalendarIds.IndexOf(RegisterUserValue(100, Nothing, False, True)))
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Try
            RegisterUserValue(61, IIf(ChbTrayBar.Checked, 1, 0), True, True)
            Dim xRun As RegistryKey = Registry.CurrentUser.CreateSubKey(cRunKey)
            If ChbAutomatStart.Checked Then
                xRun.SetValue(cRegisterName, """" & Application.ExecutablePath & """ " & cAutomatParameter)
            Else
                xRun.DeleteValue(cRegisterName, False)
            End If
            RegisterUserValue(100, CalendarIds(CmbCalendar.SelectedIndex), True, True)

            ' The tray icon follows user value 61 at once.
            SettingTrayBar(True, FrmMain.Instance.Visible, True)
            Close()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
