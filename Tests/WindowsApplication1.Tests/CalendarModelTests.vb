Imports System.IO
Imports System.Linq
Imports Microsoft.Win32
Imports XtremeCalendarControl

''' <summary>
''' The calendar's event store: events saved the way the event window saves them, recurrence set the
''' way the recurrence window sets it, and deleted occurrences, read back after the calendar file is
''' opened again.
''' </summary>
<Collection("Program globals")>
Public Class CalendarModelTests
    Implements IDisposable

    Private Const CalendarFile As String = "MODEL.MDB"
    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "calmodel-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Settings As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & cRegisterName)
    Private ReadOnly OldFile As Object = Settings.GetValue("18")
    Private ReadOnly OldPath As Object = Settings.GetValue("19")

    ' A new calendar file in a temp folder becomes the current one, with a copy of the config database.
    Public Sub New()
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CONFIG.MDB"), TempFolder & "CONFIG.MDB")
        OpenODBC(cConnectionMDB & TempFolder & "CONFIG.MDB", gMDBconfig)
        FrmMain.Instance = New FrmMain
        Assert.True(InitCalendarFile(CalendarFile, TempFolder, "", True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gCalendarData.Close()
        gMDBconfig.Close()
        For Each Item In {New With {.Name = "18", .Value = OldFile}, New With {.Name = "19", .Value = OldPath}}
            If IsNothing(Item.Value) Then Settings.DeleteValue(Item.Name, False) Else Settings.SetValue(Item.Name, Item.Value)
        Next
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    ' The fields FrmEvent.SetEventObject writes, then SaveEventForm as for a new event.
    Private Function SaveNewEvent(ByVal pSubject As String, ByVal pStart As Date, ByVal pEnd As Date, Optional ByVal pRecurrence As Func(Of CalendarEvent, CalendarEvent) = Nothing) As CalendarEvent
        Dim vEvent As CalendarEvent = FrmMain.Instance.CalendarControl.DataProvider.CreateEvent()
        With vEvent
            .StartTime = pStart
            .EndTime = pEnd
            .AllDayEvent = False
            .Subject = pSubject
            .Location = "Zasedačka"
            .Body = "Vzít zápis"
            .Label = 2
            .BusyStatus = 1
            .Reminder = True
            .ReminderMinutesBeforeStart = 15
        End With
        If Not IsNothing(pRecurrence) Then vEvent = pRecurrence(vEvent)
        Assert.True(New SaveEventForm(vEvent, True).Saved)
        Return vEvent
    End Function

    Private Sub Reopen()
        Assert.True(InitCalendarFile(CalendarFile, TempFolder, "", False))
    End Sub

    Private Function DaysWith(ByVal pSubject As String, ByVal pFrom As Date, ByVal pDays As Integer) As String
        Dim vDays As New List(Of String)
        For j As Integer = 0 To pDays - 1
            For Each vEvent As CalendarEvent In gCalendarData.RetrieveDayEvents(pFrom.AddDays(j))
                If vEvent.Subject = pSubject Then vDays.Add(vEvent.StartTime.ToString("dd HH:mm"))
            Next
        Next
        Return String.Join(",", vDays)
    End Function

    ' The weekly pattern as FrmRecurrence's OK button sets it from its controls: Monday and
    ' Thursday every second week, five occurrences, 10:00 for an hour. As in FrmEvent, the
    ' window's copy of the event replaces it.
    Private Function SetWeeklyRecurrence(ByVal pEvent As CalendarEvent) As CalendarEvent
        Dim vStart As New ComboBox, vEnd As New ComboBox
        For j As Integer = 0 To 47
            vStart.Items.Add(Date.Today.AddMinutes(30 * j).ToShortTimeString)
            vEnd.Items.Add(j)
        Next
        vStart.SelectedIndex = 20
        vEnd.SelectedIndex = 2
        Using vFrm As New FrmRecurrence
            With vFrm
                .MyEvent = pEvent.CloneEvent
                .lCmbStartTime = vStart
                .lCmbEndTime = vEnd
                .lTimePeriod = 6
                .Show()
                .dtStartDate.Value = pEvent.StartTime.Date
                .RbtWeekly.Checked = True
                .TxtWeeklyRecurEveryWeek.Text = "2"
                For Each vBox As CheckBox In {.ChbWeeklyMonday, .ChbWeeklyTuesday, .ChbWeeklyWednesday, .ChbWeeklyThursday, .ChbWeeklyFriday, .ChbWeeklySaturday, .ChbWeeklySunday}
                    vBox.Checked = vBox Is .ChbWeeklyMonday OrElse vBox Is .ChbWeeklyThursday
                Next
                .RbtEndAfter.Checked = True
                .TxtOccurences.Text = "5"
                .CmdOK.PerformClick()
                Assert.Equal(DialogResult.OK, .DialogResult)
                Return .MyEvent
            End With
        End Using
    End Function

    <Fact>
    Public Sub SavedEventIsReadBackAfterReopening()
        Dim vSaved = SaveNewEvent("Porada", #3/10/2027 9:30:00 AM#, #3/10/2027 11:00:00 AM#)
        Reopen()

        Dim vDay = gCalendarData.RetrieveDayEvents(#3/10/2027#)
        Assert.Single(vDay)
        With vDay(0)
            Assert.Equal(vSaved.Id, .Id)
            Assert.Equal("Porada|Zasedačka|Vzít zápis|2|1|True|15", String.Join("|", .Subject, .Location, .Body, .Label, .BusyStatus, .Reminder, .ReminderMinutesBeforeStart))
            Assert.Equal(#3/10/2027 9:30:00 AM#, .StartTime)
            Assert.Equal(#3/10/2027 11:00:00 AM#, .EndTime)
            Assert.Equal(CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring, .RecurrenceState)
        End With
        Assert.Empty(gCalendarData.RetrieveDayEvents(#3/11/2027#))
        ' SaveEvent's stamp is found by the program's own reading of the stored properties.
        Assert.Equal(CStr(vDay(0).CustomProperties.Property("SavedModified")), GetEventCustomProperty(vSaved.Id, "SavedModified", Nothing))
        Assert.False(String.IsNullOrEmpty(GetEventCustomProperty(vSaved.Id, "SavedModified", Nothing)))
    End Sub

    <Fact>
    Public Sub WeeklyPatternFromTheRecurrenceWindowGivesItsDays()
        ' 1 March 2027 is a Monday.
        SaveNewEvent("Kurz", #3/1/2027 10:00:00 AM#, #3/1/2027 11:00:00 AM#, AddressOf SetWeeklyRecurrence)
        Reopen()

        ' Weeks of 1, 15 and 29 March; the fifth occurrence ends the series.
        Assert.Equal("01 10:00,04 10:00,15 10:00,18 10:00,29 10:00", DaysWith("Kurz", #3/1/2027#, 42))
    End Sub

    <Fact>
    Public Sub DeletedOccurrenceStaysDeleted()
        Dim vMaster = SaveNewEvent("Kurz", #3/1/2027 10:00:00 AM#, #3/1/2027 11:00:00 AM#, AddressOf SetWeeklyRecurrence)
        ' The main window's delete of one occurrence.
        Dim vOccurrence As CalendarEvent = gCalendarData.RetrieveDayEvents(#3/15/2027#).Single(Function(e) e.Subject = "Kurz")
        Assert.Equal(CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence, vOccurrence.RecurrenceState)
        FrmMain.Instance.CalendarControl.DataProvider.DeleteEvent(vOccurrence)
        Reopen()

        Assert.Equal("01 10:00,04 10:00,18 10:00,29 10:00", DaysWith("Kurz", #3/1/2027#, 42))
        ' The program's own exception list (search, reminders) holds the deleted day.
        Dim vExceptions() As Date = Nothing
        OpenODBC(cConnectionMDB & TempFolder & CalendarFile, gMDB2)
        GetTabExceptions(vMaster.RecurrencePattern.Id, vExceptions)
        gMDB2.Close()
        Assert.True(ExistException(vExceptions, #3/15/2027#))
    End Sub
End Class
