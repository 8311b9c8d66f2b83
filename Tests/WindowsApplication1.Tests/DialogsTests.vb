Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports XtremeCalendarControl

''' <summary>
''' The dialogs of the main window's jobs, each driven through its own buttons in a main window
''' started on a new user folder. The modal windows the code opens on the way are answered by a
''' timer (Answer); any other message box is closed and its text kept in Messages.
''' </summary>
<Collection("Program globals")>
Public Class DialogsTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly OldLocalPath As String = gLocalPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "dialogs-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly UserKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & cRegisterName)
    Private ReadOnly OldUserValues As New Dictionary(Of String, Object)
    Private ReadOnly Answers As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly Messages As New List(Of String)
    Private WithEvents AnswerTimer As New Timer With {.Interval = 100}
    Private Main As FrmMain

    Public Sub New()
        ' The program keeps its current calendar and other user values in the registry; they are
        ' put back in Dispose, and the start finds none of them.
        For Each Name As String In UserKey.GetValueNames()
            OldUserValues(Name) = UserKey.GetValue(Name)
            UserKey.DeleteValue(Name)
        Next
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
        ' The config database template lies beside the tests, not beside the test runner.
        gLocalPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        AnswerTimer.Start()
        ' The first start shows the about window (VALUES2 record 18 is not set yet); what the start
        ' itself reports is left to the start's own tests.
        Answer(Of FrmFreeWin)(Sub(f) f.Close())
        Main = New FrmMain
        Main.Show()
        Messages.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AnswerTimer.Stop()
        For Each Frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            Frm.Dispose()
        Next
        gUserPath = OldUserPath
        gLocalPath = OldLocalPath
        For Each Name As String In UserKey.GetValueNames()
            UserKey.DeleteValue(Name)
        Next
        For Each Value In OldUserValues
            UserKey.SetValue(Value.Key, Value.Value)
        Next
        Directory.Delete(TempFolder, True)
    End Sub

    ''' <summary>
    ''' pAnswer handles the next window of type T once it shows.
    ''' </summary>
    Private Sub Answer(Of T As Form)(ByVal pAnswer As Action(Of T))
        Answers(GetType(T).Name) = Sub(f) pAnswer(CType(f, T))
    End Sub

    ''' <summary>
    ''' The next message box is answered with the button of this text.
    ''' </summary>
    Private Sub AnswerBox(ByVal pButton As String)
        Answers("MessageBox") = Sub(f)
                                    For Each Ctl As Control In f.Controls
                                        If Ctl.Text.Replace("&", "") = pButton Then CType(Ctl, Button).PerformClick()
                                    Next
                                End Sub
    End Sub

    Private Sub AnswerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AnswerTimer.Tick
        For Each Frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            Dim Name As String = IIf(TypeName(Frm) = "MessageBoxForm", "MessageBox", TypeName(Frm))
            Try
                If Frm.Visible AndAlso Answers.ContainsKey(Name) Then
                    Dim Handler As Action(Of Form) = Answers(Name)
                    Answers.Remove(Name)
                    Handler(Frm)
                ElseIf Frm.Visible AndAlso Name = "MessageBox" Then
                    Dim Text As FieldInfo = Frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Messages.Add(If(IsNothing(Text), Frm.Text, Text.GetValue(Frm)))
                    Frm.Close()
                End If
            Catch ex As Exception
                Messages.Add(ex.ToString())
            End Try
        Next
    End Sub

    <Fact>
    Public Sub NewCalendarIsRegisteredAndActiveAndSelectSwitchesBack()
        Dim Folder As String = TempFolder & "Other"
        Directory.CreateDirectory(Folder)
        Answer(Of FrmCalendarNew)(Sub(f)
                                     f.TxtName.Text = "PRACE"
                                     f.TxtCesta.Text = Folder
                                     f.CmdOK.PerformClick()
                                 End Sub)
        Using Frm As New FrmCalendarSelect
            Frm.Show()
            Frm.CmdNew.PerformClick()
            Assert.Equal(DialogResult.OK, Frm.DialogResult)
            Frm.Close()
        End Using
        ' The folder got its separator; the new file exists and is the current calendar.
        Assert.True(File.Exists(Path.Combine(Folder, "PRACE.MDB")))
        Assert.Equal("PRACE.MDB", DecodeFile(Nothing))
        Assert.Equal(Folder & "\", DecodePath(Nothing))
        Assert.Contains("PRACE", Main.CmbActualCalendar.Items.Cast(Of Object).Select(Function(i) CStr(i)))

        Using Frm As New FrmCalendarSelect
            Frm.Show()
            ' The built-in calendar is listed first, the current one in bold and kept.
            Assert.Equal({gMainCalendar, "PRACE"}, Frm.TabCalendars.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Frm.TabCalendars.Items(1).Selected = True
            Assert.False(Frm.CmdDelete.Enabled)
            Frm.TabCalendars.Items(0).Selected = True
            Frm.CmdSelect.PerformClick()
        End Using
        Assert.Equal(gMainCalendar & ".MDB", DecodeFile(Nothing))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub BackupCopiesTheCalendarIntoTheChosenFolder()
        Dim Folder As String = TempFolder & "Backup"
        Directory.CreateDirectory(Folder)
        Dim BackupName As String = Nothing
        Answer(Of FrmCalendarNew)(Sub(f)
                                     BackupName = f.TxtName.Text
                                     f.TxtCesta.Text = Folder
                                     f.CmdOK.PerformClick()
                                 End Sub)
        AnswerBox("OK")
        Main.mnuBackupCalendar.PerformClick()
        ' The name is the calendar's file; the folder is stored for the next backup.
        Assert.Equal(DecodeFile(Nothing), BackupName)
        Assert.True(File.Exists(Path.Combine(Folder, BackupName)))
        Assert.Equal(Folder & "\", UserKey.GetValue("98"))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub DeletingAnOccurrenceKeepsTheSeriesAndTheSeriesAnswerDeletesAll()
        Dim Day As Date = Now.Date.AddDays(1)
        Dim Master As CalendarEvent = Main.CalendarControl.DataProvider.CreateEvent()
        Master.Subject = "Porada"
        Master.StartTime = Day.AddHours(9)
        Master.EndTime = Day.AddHours(10)
        Dim Pattern As CalendarRecurrencePattern = Master.CreateRecurrence()
        Pattern.StartDate = Day
        Pattern.StartTime = Master.StartTime
        Pattern.DurationMinutes = 60
        Pattern.EndAfterOccurrences = 3
        Master.UpdateRecurrence(Pattern)
        Main.CalendarControl.DataProvider.AddEvent(Master)

        ' The question, then this occurrence (the default choice).
        Dim Question As String = Nothing
        AnswerBox("Yes")
        Answer(Of FrmRecurringItem)(Sub(f)
                                       Question = f.LblText.Text
                                       f.CmdOK.PerformClick()
                                   End Sub)
        Main.ContextEvent = Main.CalendarControl.DataProvider.RetrieveDayEvents(Day.AddDays(1))(0)
        Main.mnuDeleteEvent_Click(Main, EventArgs.Empty)
        Assert.Contains("Porada", Question)
        Assert.Empty(Main.CalendarControl.DataProvider.RetrieveDayEvents(Day.AddDays(1)))
        Assert.Single(Main.CalendarControl.DataProvider.RetrieveDayEvents(Day.AddDays(2)))

        ' Cancel deletes nothing, the series answer deletes every occurrence.
        AnswerBox("Yes")
        Answer(Of FrmRecurringItem)(Sub(f) f.CmdCancel.PerformClick())
        Main.ContextEvent = Main.CalendarControl.DataProvider.RetrieveDayEvents(Day)(0)
        Main.mnuDeleteEvent_Click(Main, EventArgs.Empty)
        Assert.Single(Main.CalendarControl.DataProvider.RetrieveDayEvents(Day))
        AnswerBox("Yes")
        Answer(Of FrmRecurringItem)(Sub(f)
                                       f.RbtSeries.Checked = True
                                       f.CmdOK.PerformClick()
                                   End Sub)
        Main.ContextEvent = Main.CalendarControl.DataProvider.RetrieveDayEvents(Day)(0)
        Main.mnuDeleteEvent_Click(Main, EventArgs.Empty)
        Assert.Empty(Main.CalendarControl.DataProvider.RetrieveDayEvents(Day))
        Assert.Empty(Main.CalendarControl.DataProvider.RetrieveDayEvents(Day.AddDays(2)))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub RenamedTypeIsWhatTheEventWindowOffers()
        Answer(Of FrmName)(Sub(f)
                              f.TxtName.Text = "Volný čas"
                              f.CmdOK.PerformClick()
                          End Sub)
        Using Frm As New FrmEventType
            Frm.Show()
            Frm.CmdRename.PerformClick()
            Assert.Equal("Volný čas", Frm.TabTypes.Items(0).Text)
        End Using
        ' The type combo of a new event is filled from Type2 of the current language.
        Main.mnuNewEvent.PerformClick()
        Assert.Equal("Volný čas", Main.FrmNewEvent(0).MyComboType.Items(0).Text)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub EventDefaultsAreThoseOfANewEvent()
        Dim Minutes As Integer
        Using Frm As New FrmEventSetting
            Frm.Show()
            Frm.CmbTimePeriod.SelectedIndex = 3
            Frm.TxtDuration.Text = "45"
            Frm.ChbReminder.Checked = True
            Frm.CmbReminderPeriod.SelectedIndex = 2
            Frm.MyComboType.MySelectedIndex = 2
            Frm.MyComboAttribute.MySelectedIndex = 3
            Frm.ChbCopyToCalendars.Checked = True
            Frm.CmdOK.PerformClick()
        End Using
        Dim Periods(,) As Object = Nothing
        LoadReminder(New ComboBox, Periods, True)
        Minutes = Periods(0, 2)

        Main.mnuNewEvent.PerformClick()
        With Main.FrmNewEvent(0)
            Assert.True(.ChbReminder.Checked)
            Assert.Equal(Minutes, .EditingEvent.ReminderMinutesBeforeStart)
            Assert.Equal(2, .MyComboType.MySelectedIndex)
            Assert.Equal(3, .MyComboAttribute.MySelectedIndex)
            Assert.True(.CmdCopyToCalendars.Visible)
            ' The end time is shown with the length, e.g. "08:45 (45 minut)".
            Assert.Equal(45.0, (CDate(Split(.CmbEndTime.Text)(0)) - CDate(.CmbStartTime.Text)).TotalMinutes)
        End With
        ' The time step is the main window's time scale as well.
        Assert.True(Main.mnu1hour.Checked)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub NewReminderPeriodReachesTheEventWindow()
        Main.mnuNewEvent.PerformClick()
        Dim Ev As FrmEvent = Main.FrmNewEvent(0)
        Ev.ChbReminder.Checked = True
        Dim Saved As Boolean
        Answer(Of FrmRemindersList)(Sub(f)
                                       Saved = f.CmdOK.Enabled
                                       f.TxtName.Text = "45 minut"
                                       f.TxtMinutes.Text = "45"
                                       f.CmdNew.PerformClick()
                                       f.CmdOK.PerformClick()
                                   End Sub)
        Ev.CmdReminders.PerformClick()
        ' OK was offered only after the change; the event window reloaded its list.
        Assert.False(Saved)
        Assert.Contains("45 minut", Ev.CmbReminderPeriod.Items.Cast(Of Object).Select(Function(i) CStr(i)))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub StartOptionsAreReadAtTheNextStart()
        ' A second calendar, registered as the start calendar.
        Dim Folder As String = TempFolder & "Other"
        Directory.CreateDirectory(Folder)
        File.Copy(DecodePath(Nothing) & DecodeFile(Nothing), Path.Combine(Folder, "PRACE.MDB"))
        SaveAddition(7, Folder & "\", "PRACE.MDB")
        Using Frm As New FrmStart
            Frm.Show()
            Frm.ChbTrayBar.Checked = True
            Frm.CmbCalendar.SelectedIndex = 1
            Frm.CmdOK.PerformClick()
        End Using
        Assert.Equal("1", UserKey.GetValue("61"))
        Assert.True(Main.TrayBar.Visible)

        Main.Dispose()
        Main = New FrmMain
        Main.Show()
        Assert.Equal("PRACE.MDB", DecodeFile(Nothing))
    End Sub

    <Fact>
    Public Sub AboutWindowShowsTheProgramAndMarksRecord18()
        ' FreeWin shows the window while record 18 is False, as New and ShowDialog.
        Save2Config(18, False, "VALUES2.CFG")
        Dim Title As String = Nothing
        Answer(Of FrmFreeWin)(Sub(f)
                                  Title = f.LblApplication.Text
                                  f.Close()
                              End Sub)
        Using Frm As New FrmFreeWin
            Frm.ShowDialog()
        End Using
        Assert.Equal(CStr(Main.Tag), Title)
        Assert.True(CBool(Load2Config(18, False, "VALUES2.CFG")))
        Assert.Empty(Messages)
    End Sub

    ''' <summary>
    ''' The update check as mnuUpdate_Click posts it, answered by the web server stand-in that a
    ''' proxy setting puts in place of the program's server: "1" only for a newer version.
    ''' </summary>
    <Fact>
    Public Sub UpdateCheckOffersTheWebPageOnlyForANewerVersion()
        Assert.StartsWith("1", CheckForUpdate("9.9.9"))
        Assert.StartsWith("0", CheckForUpdate(GetAppVersion(Main.Tag)))
        Assert.Empty(Messages)
    End Sub

    Private Function CheckForUpdate(ByVal pLatest As String) As String
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
        Dim Script As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "server.py")
        Using Server As Process = Process.Start(New ProcessStartInfo("python3", String.Format("""{0}"" --port {1} --latest {2} --errors ""{3}errors.log""", Script, Port, pLatest, TempFolder)) With {.UseShellExecute = False})
            Try
                For Wait As Integer = 1 To 50
                    Try
                        Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port) : End Using
                        Exit For
                    Catch ex As Net.Sockets.SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & Port)
                Return HttpProtocol("last_version_utf8.php", "app=" & Web.HttpUtility.UrlEncode("dayorganizer.exe") & "&version=" & Web.HttpUtility.UrlEncode(GetAppVersion(Main.Tag)), False, Nothing)
            Finally
                Net.WebRequest.DefaultWebProxy = Nothing
                Server.Kill()
            End Try
        End Using
    End Function

End Class
