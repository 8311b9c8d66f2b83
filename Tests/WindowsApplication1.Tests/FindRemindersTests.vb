' Tests the find window and the reminder lists on a calendar and config database created in a temp
' folder. The constructor saves the registry values it touches, replaces FrmMain.Instance, copies
' and fills the config database in Czech, and creates FIND.MDB. Dispose closes every form and
' connection and puts the registry values back. SaveNewEvent stores events through SaveEventForm,
' ShowFind and ShowTab open a page with the test week, and Answer uses a polling timer to answer a
' modal window that the code under test waits on. Results are compared as comma-joined subject
' lists.
Imports System.IO
Imports System.Data.Odbc
Imports System.Linq
Imports Microsoft.Win32
Imports XtremeCalendarControl

''' <summary>
''' The find window (FrmFindFilter with FindFilterClassTabPage1/2/3) and the reminder lists
''' (FrmReminders as current reminders, all reminders and found events), on a calendar file made
''' here.
''' </summary>
<Collection("Program globals")>
Public Class FindRemindersTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "find-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Settings As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & cRegisterName)
    Private ReadOnly OldValues As New Dictionary(Of String, Object)

    ' A new calendar in a temp folder with a new config database, as a first start makes them; the
    ' reminder questions (67-69) are off and reminders pop up by themselves (115).
    Public Sub New()
        ' Values that were missing come back as Nothing, and Dispose deletes those keys instead of
        ' writing them.
        For Each vName In {"18", "19", "67", "68", "69", "115"}
            OldValues(vName) = Settings.GetValue(vName)
        Next
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
        ' Connections left by other tests point at their deleted files.
        gMDB = Nothing : gMDB2 = Nothing
        ' A new main window must exist before the config database and calendar are set up, because
        ' the tests read its CalendarControl, lists and toolbar.
        FrmMain.Instance = New FrmMain
        gConfigFile = TempFolder & "CONFIG.MDB"
        ' File.Copy fails if the target exists; the fresh GUID folder ensures it does not.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CONFIG.MDB"), gConfigFile)
        InitNewConfigFile() : InsertActualColorAttributes()
        ' The language is set before the types, attributes and reminders are inserted, since those
        ' inserts take gActualLanguage.
        SetTranslation("cz", False)
        InsertActualTypes(gActualLanguage) : InsertActualAttributes(gActualLanguage) : InsertActualReminders(gActualLanguage)
        ' Loads config records 1 to 128 into the program's settings.
        For vRecord As Integer = 1 To 128 : LoadConfig(vRecord, False) : Next
        For Each vName In {"67", "68", "69"} : RegisterUserValue(vName, 0, True) : Next
        RegisterUserValue(115, 1, True)
        Assert.True(InitCalendarFile("FIND.MDB", TempFolder, "", True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each vForm In Application.OpenForms.Cast(Of Form).ToList
            vForm.Dispose()
        Next
        ' The main instance is disposed after the open forms, and the connections are closed
        ' before the folder is deleted.
        FrmMain.Instance.Dispose()
        gCalendarData.Close()
        gMDBconfig.Close()
        gMDB = Nothing : gMDB2 = Nothing
        For Each vItem In OldValues
            ' DeleteValue with False does not throw when the key is already absent.
            If IsNothing(vItem.Value) Then Settings.DeleteValue(vItem.Key, False) Else Settings.SetValue(vItem.Key, vItem.Value)
        Next
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    ' An event saved as the event window saves a new one; pDays > 0 makes it repeat daily that many
    ' times, as the recurrence window's OK sets it.
    Private Function SaveNewEvent(ByVal pSubject As String, ByVal pStart As Date, Optional ByVal pLocation As String = "", Optional ByVal pBody As String = "",
                                  Optional ByVal pType As Integer = 0, Optional ByVal pLabel As Integer = 0, Optional ByVal pReminder As Integer = -1, Optional ByVal pDays As Integer = 0) As CalendarEvent
        Dim vEvent As CalendarEvent = FrmMain.Instance.CalendarControl.DataProvider.CreateEvent()
        With vEvent
            .StartTime = pStart
            .EndTime = pStart.AddHours(1)
            .Subject = pSubject
            .Location = pLocation
            .Body = pBody
            .BusyStatus = pType
            .Label = pLabel
            ' pReminder -1 means no reminder, and Math.Max keeps the minutes at 0 then; 15 gives
            ' Reminder True with 15 minutes.
            .Reminder = pReminder > -1
            .ReminderMinutesBeforeStart = Math.Max(pReminder, 0)
        End With
        ' For example, pDays 3 from 8 March gives StartDate 8 March, EndDate 10 March and three
        ' daily occurrences of 60 minutes.
        If pDays > 0 Then
            Dim vPattern = vEvent.CreateRecurrence()
            vPattern.StartTime = pStart
            vPattern.DurationMinutes = 60
            vPattern.StartDate = pStart.Date
            vPattern.EndDate = pStart.Date.AddDays(pDays - 1)
            vPattern.EndAfterOccurrences = pDays
            vPattern.Options.RecurrenceType = CalendarRecurrenceType.xtpCalendarRecurrenceDaily
            vPattern.Options.DailyEveryWeekDayOnly = False
            vPattern.Options.DailyIntervalDays = 1
            vEvent.UpdateRecurrence(vPattern)
        End If
        Assert.True(New SaveEventForm(vEvent, True).Saved)
        Return vEvent
    End Function

    ' Three events in the week of Monday 8 March 2027.
    Private Sub SaveWeek()
        ' The arguments are location, body, BusyStatus, label and reminder minutes. The lunch has
        ' no reminder, which the reminder and empty-body searches rely on.
        SaveNewEvent("Porada týmu", #3/8/2027 9:00:00 AM#, "Zasedačka", "zápis", 1, 2, 15)
        SaveNewEvent("Oběd s klientem", #3/10/2027 12:00:00 PM#, "Restaurace", "", 2, 0)
        SaveNewEvent("Porada vedení", #3/13/2027 10:00:00 AM#, "Zasedačka", "rozpočet", 1, 3, 30)
    End Sub

    Private Function ShowFind(ByVal pTab As Integer) As FrmFindFilter
        Dim vFrm As New FrmFindFilter
        vFrm.Show()
        ShowTab(vFrm, pTab)
        Return vFrm
    End Function

    ' A page shown for the first time starts from the first-start dates, so the week is set again.
    Private Sub ShowTab(ByVal pFrm As FrmFindFilter, ByVal pTab As Integer)
        ' Tabs are counted from 1 here, while SelectedIndex counts from 0.
        pFrm.TabControl.SelectedIndex = pTab - 1
        ' The dates are set after the page is selected, because selecting a page for the first
        ' time resets them.
        pFrm.dtStartDate.Value = #3/8/2027#
        pFrm.dtEndDate.Value = #3/14/2027#
    End Sub

    ' The definition dialog takes the name and keeps both dates of the find window.
    Private Sub AnswerDefinition(ByVal pName As String)
        Answer("FrmDefinition", Sub(f)
                                    With CType(f, FrmDefinition)
                                        .TxtName.Text = pName
                                        .RbtStartSetting.Checked = True
                                        .RbtEndSetting.Checked = True
                                        .CmdOK.PerformClick()
                                    End With
                                End Sub)
    End Sub

    ' Runs the search and returns the subjects listed in the found events window.
    Private Function Found(ByVal pFrm As FrmFindFilter) As String
        ' The click fills FrmMain.Instance.FrmFindEvents, and Listed returns "" when that list is
        ' missing or disposed.
        pFrm.CmdFind.PerformClick()
        Return Listed(FrmMain.Instance.FrmFindEvents)
    End Function

    Private Function Listed(ByVal pList As FrmReminders) As String
        If IsNothing(pList) OrElse pList.IsDisposed Then Return ""
        Return String.Join(",", pList.TabEvents.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

    ' Answers the next modal window named pName (a dialog or a message box) that the code under
    ' test waits on.
    Private Sub Answer(ByVal pName As String, ByVal pAnswer As Action(Of Form))
        ' Each call gets its own timer, which ticks every 100 ms on the UI thread while the modal
        ' loop of the code under test pumps messages. It answers only the first visible form with
        ' that type name and then stops.
        Dim vTimer As New Timer With {.Interval = 100}
        AddHandler vTimer.Tick, Sub()
                                    Dim vForm = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = pName AndAlso f.Visible)
                                    If Not IsNothing(vForm) Then
                                        vTimer.Stop()
                                        pAnswer(vForm)
                                    End If
                                End Sub
        vTimer.Start()
    End Sub

    ''' <summary>
    ''' Must be registered before the click that opens the confirmation box, because that box blocks
    ''' until it is answered.
    ''' </summary>
    Private Sub AnswerYes()
        ' Mono's message box: the first button of Yes/No.
        Answer("MessageBoxForm", Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick())
    End Sub

    ''' <summary>
    ''' Wait pumps messages so that timers and the reminder pop-up can run. After 10 seconds it
    ''' returns without failing and leaves the next assertion to report.
    ''' </summary>
    Private Sub Wait(ByVal pDone As Func(Of Boolean))
        Dim vEnd As Date = Now.AddSeconds(10)
        Do Until pDone() OrElse Now > vEnd
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    Private Function Filters(ByVal pTable As String) As String
        Dim vReader As OdbcDataReader
        Dim vNames As New List(Of String)
        ' Names are read sorted from the given table, such as Filter for tab 1 or Filter3 for tab
        ' 3.
        SelectODBC("SELECT Name FROM " & pTable & " ORDER BY Name", gMDBconfig, vReader, False)
        Do While vReader.Read : vNames.Add(vReader(0)) : Loop
        vReader.Close()
        Return String.Join(",", vNames)
    End Function

    <Fact>
    Public Sub DueReminderPopsUpAndIsDismissed()
        ' Starting in five minutes with a 15-minute reminder, the event's reminder is already due
        ' when reminders are enabled.
        Dim vEvent = SaveNewEvent("Zavolat", Now.AddMinutes(5), , , , , 15)
        FrmMain.Instance.CalendarControl.EnableReminders(True)
        Wait(Function() Not IsNothing(FrmMain.Instance.FrmReminders) AndAlso FrmMain.Instance.FrmReminders.Visible)

        Assert.Equal("Zavolat", Listed(FrmMain.Instance.FrmReminders))
        ' The status bar's Tag holds the count of current reminders.
        Assert.Equal(1, CInt(FrmMain.Instance.StatusBarRemindersActual.Tag))
        FrmMain.Instance.FrmReminders.CmdDismiss.PerformClick()
        Wait(Function() FrmMain.Instance.FrmReminders.IsDisposed)
        Assert.Equal(0, CInt(FrmMain.Instance.StatusBarRemindersActual.Tag))
        Dim vSaved As CalendarEvent
        Assert.True(GetEventObject(vSaved, vEvent.Id))
        ' Dismissing the reminder turns it off in the stored event.
        Assert.False(vSaved.Reminder)
    End Sub

    <Fact>
    Public Sub AllRemindersMoveASeriesToTheNextTermAndBack()
        Dim vTomorrow As Date = Today.AddDays(1).AddHours(10)
        ' Five daily sessions from tomorrow at 10:00, and a dentist visit the day after at 8:00
        ' with a 60-minute reminder.
        SaveNewEvent("Cvičení", vTomorrow, , , , , 15, 5)
        SaveNewEvent("Zubař", vTomorrow.AddDays(1).AddHours(-2), , , , , 60)
        FrmMain.Instance.ShowRemindersAll(True, True)
        Dim vList As FrmReminders = FrmMain.Instance.FrmTasks
        Assert.Equal("Cvičení,Zubař", Listed(vList))
        ' The fourth column holds the occurrence's start as an OLE Automation date number,
        ' compared to five decimal places.
        Assert.Equal(vTomorrow.ToOADate, CDbl(vList.TabEvents.Items(0).SubItems(3).Text), 5)

        vList.TabEvents.Items(0).Selected = True
        ' Dismissing a series moves it to its next occurrence, at 10:00 the following day, which
        ' now sorts after the 8:00 visit.
        vList.CmdDismiss.PerformClick()
        vList = FrmMain.Instance.FrmTasks
        Assert.Equal("Zubař,Cvičení", Listed(vList))
        Assert.Equal(vTomorrow.AddDays(1).ToOADate, CDbl(vList.TabEvents.Items(1).SubItems(3).Text), 5)

        vList.TabEvents.Items(1).Selected = True
        ' Return brings the series back to tomorrow's occurrence.
        vList.CmdReturn.PerformClick()
        Assert.Equal("Cvičení,Zubař", Listed(FrmMain.Instance.FrmTasks))
    End Sub

    <Fact>
    Public Sub FindsBySubjectLocationAndBodyTerms()
        SaveWeek()
        Dim vFrm = ShowFind(1)
        ' As the results show, && requires both terms and || accepts either.
        vFrm.CmbSubject.Text = "Porada&&vedení"
        Assert.Equal("Porada vedení", Found(vFrm))
        vFrm.CmbSubject.Text = "týmu||klientem"
        Assert.Equal("Porada týmu,Oběd s klientem", Found(vFrm))
        vFrm.CmbSubject.Text = ""
        vFrm.CmbLocation.Text = "Zasedačka"
        ' gFillText matches events whose body is not empty, and gBlankText matches those whose
        ' body is empty.
        vFrm.CmbBody.Text = gFillText
        Assert.Equal("Porada týmu,Porada vedení", Found(vFrm))
        vFrm.CmbBody.Text = "rozpočet"
        Assert.Equal("Porada vedení", Found(vFrm))
        vFrm.CmbLocation.Text = ""
        vFrm.CmbBody.Text = gBlankText
        Assert.Equal("Oběd s klientem", Found(vFrm))
    End Sub

    <Fact>
    Public Sub FindsByTypeAndAttributeOnEachTab()
        SaveWeek()
        Dim vFrm = ShowFind(1)
        ' Item values are table Ids: type Id 2 is BusyStatus 1, attribute Id 4 is label 3.
        vFrm.MyComboType.MySelectedIndex = 2
        Assert.Equal("Porada týmu,Porada vedení", Found(vFrm))
        ' Attribute Id 4 is label 3, which only the management meeting has.
        vFrm.MyComboAttribute.MySelectedIndex = 4
        Assert.Equal("Porada vedení", Found(vFrm))

        ' Tab 2 picks several types in the menu of CmdTypes: BusyStatus 1 and 2, then confirm.
        ShowTab(vFrm, 2)
        vFrm.CmdTypes.PerformClick()
        ' A click on a menu item reaches the menu's ItemClicked (PerformClick does not under Mono).
        For Each vTag In {1, 2, -1}
            Dim vItem = vFrm.ContextMenuStrip.Items.Cast(Of ToolStripItem).First(Function(i) i.Tag = vTag)
            GetType(ToolStripDropDown).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(vFrm.ContextMenuStrip, {New ToolStripItemClickedEventArgs(vItem)})
        Next
        ' The two BusyStatus values picked in the menu are held for tab 2.
        Assert.Equal(2, vFrm.LoadObjects.TypesTab2.Length)
        vFrm.CmbSubject.Text = "Porada||Oběd"
        ' With both types picked, the subject terms match all three events, listed in date order.
        Assert.Equal("Porada týmu,Oběd s klientem,Porada vedení", Found(vFrm))
    End Sub

    <Fact>
    Public Sub FindsByPeriodAndWeekdays()
        SaveWeek()
        Dim vFrm = ShowFind(1)
        ' An end date of 12 March leaves out the meeting on 13 March.
        vFrm.dtEndDate.Value = #3/12/2027#
        Assert.Equal("Porada týmu,Oběd s klientem", Found(vFrm))
        vFrm.dtEndDate.Value = #3/14/2027#
        ' Wednesday has Tag 3 (Sunday is 0).
        vFrm.GrbWeek.Controls.Cast(Of CheckBox).First(Function(c) c.Tag = "3").Checked = False
        Assert.Equal("Porada týmu,Porada vedení", Found(vFrm))
    End Sub

    <Fact>
    Public Sub FindsRemindersOfAPeriod()
        SaveWeek()
        Dim vFrm = ShowFind(1)
        ' Checked limits the search to events with a reminder, which enables the period combo.
        vFrm.ChbReminder.CheckState = CheckState.Checked
        Assert.True(vFrm.CmbReminderPeriod.Enabled)
        Assert.Equal("Porada týmu,Porada vedení", Found(vFrm))
        ' Selects the period whose minutes, in row 0 of TabPeriod, are 30; only the management
        ' meeting has that reminder.
        vFrm.CmbReminderPeriod.SelectedIndex = Enumerable.Range(0, vFrm.CmbReminderPeriod.Items.Count).First(Function(i) vFrm.TabPeriod(0, i) = 30)
        Assert.Equal("Porada vedení", Found(vFrm))
        vFrm.ChbReminder.CheckState = CheckState.Unchecked
        ' Unchecked finds only events without a reminder.
        Assert.Equal("Oběd s klientem", Found(vFrm))
    End Sub

    <Fact>
    Public Sub ThirdTabFindsOneTextInSubjectLocationAndBody()
        SaveWeek()
        Dim vFrm = ShowFind(3)
        ' The third tab hides the location field and matches its one text in subject, location and
        ' body.
        Assert.False(vFrm.CmbLocation.Visible)
        vFrm.CmbSubject.Text = "rozpočet||Restaurace"
        ' "rozpočet" is in the management meeting's body and "Restaurace" is the lunch's location;
        ' the results come in date order.
        Assert.Equal("Oběd s klientem,Porada vedení", Found(vFrm))
    End Sub

    <Fact>
    Public Sub SavedSearchesAreSavedEditedRunFromTheToolbarAndDeleted()
        SaveWeek()
        Dim vFrm = ShowFind(1)
        vFrm.CmbSubject.Text = "Porada"
        AnswerDefinition("Porady")
        vFrm.CmdNew.PerformClick()
        ShowTab(vFrm, 3)
        vFrm.CmbSubject.Text = "rozpočet"
        AnswerDefinition("Rozpočet")
        vFrm.CmdNew.PerformClick()
        ' A search saved on tab 1 goes to Filter and one saved on tab 3 goes to Filter3. The
        ' toolbar lists the two groups with a separator between them.
        Assert.Equal("Porady", Filters("Filter"))
        Assert.Equal("Rozpočet", Filters("Filter3"))
        Assert.Equal("Porady,-,Rozpočet", String.Join(",", FrmMain.Instance.tbrFind.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) If(TypeOf i Is ToolStripSeparator, "-", i.Text))))

        ' Back on tab 1 its search is selected again; a rename keeps its conditions.
        vFrm.TabControl.SelectedIndex = 0
        Assert.Equal("Porady", vFrm.CmbDefinition.Text)
        AnswerDefinition("Všechny porady")
        vFrm.CmdEdit.PerformClick()
        Assert.Equal("Všechny porady", Filters("Filter"))
        vFrm.Close()

        ' A search from the toolbar's drop-down, as its timer runs it.
        For Each vItem As ToolStripItem In FrmMain.Instance.tbrFind.DropDownItems
            ' CallFindEventDefinition reads the search to run from these globals, which take the
            ' drop-down item's Tag and Text.
            If vItem.Text = "Všechny porady" Then gDefinitionAlias = vItem.Tag : gDefinitionName = vItem.Text
        Next
        CallFindEventDefinition(Nothing, Nothing)
        Assert.Equal("Porada týmu,Porada vedení", Listed(FrmMain.Instance.FrmFindEvents))

        vFrm = ShowFind(1)
        vFrm.CmbDefinition.SelectedIndex = 1
        AnswerYes()
        vFrm.CmdDelete.PerformClick()
        Assert.Equal("", Filters("Filter"))
    End Sub

    <Fact>
    Public Sub FoundEventsFollowChangesOfEvents()
        SaveWeek()
        Dim vFrm = ShowFind(1)
        vFrm.CmbSubject.Text = "Porada"
        Assert.Equal("Porada týmu,Porada vedení", Found(vFrm))
        ' The event window saves a change and tells the list (FrmEvent.SaveEvent).
        Dim vEvent As CalendarEvent
        ' The third column of a found-events row holds the event's Id.
        Assert.True(GetEventObject(vEvent, CInt(FrmMain.Instance.FrmFindEvents.TabEvents.Items(1).SubItems(2).Text)))
        vEvent.Subject = "Porada vedení a rady"
        Assert.True(New SaveEvent(vEvent, False).Saved)
        ' ControlFindEvents updates the open list for a changed event, and the same call after
        ' DeleteEvent removes it.
        FrmMain.Instance.ControlFindEvents(vEvent)
        Assert.Equal("Porada týmu,Porada vedení a rady", Listed(FrmMain.Instance.FrmFindEvents))
        ' A deleted event leaves the list.
        FrmMain.Instance.CalendarControl.DataProvider.DeleteEvent(vEvent)
        FrmMain.Instance.ControlFindEvents(vEvent)
        Assert.Equal("Porada týmu", Listed(FrmMain.Instance.FrmFindEvents))
    End Sub
End Class
