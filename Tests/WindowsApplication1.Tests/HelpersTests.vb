Imports System.IO
Imports System.Data.Odbc
Imports System.Linq
Imports Microsoft.Win32
Imports XtremeCalendarControl

''' <summary>
''' The program's own small members as its windows use them: the image combo boxes chosen by value,
''' the "changed" marking of the event and settings windows, copying and pasting an event, a new
''' location from an event, and the list of registered calendars.
''' </summary>
<Collection("Program globals")>
Public Class HelpersTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "helpers-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Settings As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & cRegisterName)
    Private ReadOnly OldValues As New Dictionary(Of String, Object)

    Public Sub New()
        ' The program keeps its current calendar and other user values in the registry; they are put
        ' back in Dispose.
        For Each vName In Settings.GetValueNames()
            OldValues(vName) = Settings.GetValue(vName)
        Next
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each vForm In Application.OpenForms.Cast(Of Form).ToList
            vForm.Dispose()
        Next
        WindowsApplication1.My.MyProject.Forms.FrmMain = Nothing
        If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen Then gCalendarData.Close()
        If Not IsNothing(gMDBconfig) Then gMDBconfig.Close()
        For Each vName In Settings.GetValueNames()
            Settings.DeleteValue(vName)
        Next
        For Each vItem In OldValues
            Settings.SetValue(vItem.Key, vItem.Value)
        Next
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    ' The main window's start-up on the new user folder, with no current calendar in the registry:
    ' a new config database and the built-in calendar as the current one.
    Private Sub StartCalendar()
        Settings.DeleteValue("18", False)
        Settings.DeleteValue("19", False)
        Translation.gLocalPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        ' The default instance, as the program starts it: the event window reads it too (FrmEvent_Load).
        WindowsApplication1.My.MyProject.Forms.FrmMain.InitApplication()
        Assert.True(gCalendarData.IsOpen)
    End Sub

    ' An event saved as the event window saves a new one.
    Private Function SaveNewEvent() As CalendarEvent
        Dim vEvent As CalendarEvent = FrmMain.Instance.CalendarControl.DataProvider.CreateEvent()
        With vEvent
            .StartTime = #3/10/2027 9:30:00 AM#
            .EndTime = #3/10/2027 11:00:00 AM#
            .Subject = "Porada"
            .Location = "Zasedačka"
            .Body = "Vzít zápis"
            .Label = 2
            .BusyStatus = 1
            .Reminder = True
            .ReminderMinutesBeforeStart = 15
        End With
        Assert.True(New SaveEventForm(vEvent, True).Saved)
        Return vEvent
    End Function

    <Fact>
    Public Sub BackColorComboSelectsByValueAndMarksApply()
        ' A settings file whose records all hold 0, then Monday first and background colour 4.
        For i As Integer = 1 To 128
            LoadConfig(i, 0, "VALUES.CFG")
        Next
        SaveConfig(20, 2, "VALUES.CFG")
        SaveConfig(128, GetBgrCalendarBackColor(4), "VALUES.CFG")
        Using Frm As New FrmSetting
            Frm.Show()
            ' The stored colour selects the item whose value is its index.
            Assert.Equal(4, Frm.MyComboBackColor.MySelectedIndex)
            Assert.Equal(4, Frm.MyComboBackColor.SelectedIndex)
            Assert.False(Frm.CmdApply.Enabled)
            Frm.MyComboBackColor.MySelectedIndex = 6
            Assert.True(Frm.CmdApply.Enabled)
            Frm.MyComboBackColor.MySelectedIndex = 4
            Assert.False(Frm.CmdApply.Enabled)
            ' A value no item has leaves nothing selected.
            Frm.MyComboBackColor.MySelectedIndex = 99
            Assert.Equal(-1, Frm.MyComboBackColor.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ReminderSettingsApplyFollowsRadioAndCheckChanges()
        Using Frm As New FrmRemindersSetting
            Frm.Show()
            Assert.False(Frm.CmdApply.Enabled)
            Dim EscClose As Boolean = Frm.RbtEscClose.Checked
            Frm.RbtEscMinimize.Checked = EscClose
            Assert.True(Frm.CmdApply.Enabled)
            Frm.RbtEscClose.Checked = EscClose
            Assert.False(Frm.CmdApply.Enabled)
            Frm.ChbAutomatReminders.Checked = Not Frm.ChbAutomatReminders.Checked
            Assert.True(Frm.CmdApply.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EventWindowMarksItsTitleWhileAValueDiffers()
        StartCalendar()
        Dim vEvent = SaveNewEvent()
        FrmMain.Instance.EditFrmEvent(False, vEvent, False)
        Dim vFrm As FrmEvent = FrmMain.Instance.FrmEditEvent(0)
        ' The event's type and attribute are chosen by their values.
        Assert.Equal(1, vFrm.MyComboType.MySelectedIndex)
        Assert.Equal(2, vFrm.MyComboAttribute.MySelectedIndex)
        Assert.DoesNotContain("*", vFrm.Text)
        vFrm.MyComboType.MySelectedIndex = 3
        Assert.Contains("*", vFrm.Text)
        vFrm.MyComboType.MySelectedIndex = 1
        Assert.DoesNotContain("*", vFrm.Text)
        vFrm.dtStartDate.Value = vFrm.dtStartDate.Value.AddDays(1)
        Assert.Contains("*", vFrm.Text)
    End Sub

    <Fact>
    Public Sub CopiedEventIsPastedWithItsPeriodAndItsNewLocationIsListed()
        StartCalendar()
        Dim vEvent = SaveNewEvent()
        With FrmMain.Instance
            .ContextEvent = vEvent
            .mnuCopyEvent_Click(.mnuCopyEvent, EventArgs.Empty)
            With gCopyEvent
                Assert.Equal("Porada|Zasedačka|Vzít zápis|2|1|True|15|False", String.Join("|", .Subject, .Location, .Body, .Label, .BusyStatus, .Reminder, .ReminderMinutesBeforeStart, .AllDayEvent))
                Assert.Equal(90, (.EndTime - .StartTime).TotalMinutes)
            End With
            ' Pasted with the copied period on one selected half hour of a day.
            .CalendarControl.ViewType = CalendarViewType.xtpCalendarDayView
            .CalendarControl.ActiveView.Selection.Begin = #3/12/2027 2:00:00 PM#
            .CalendarControl.ActiveView.Selection.End = #3/12/2027 2:30:00 PM#
            .CalendarControl.ActiveView.Selection.AllDay = False
            Assert.True(.mnuInsertEventPeriod.Enabled)
            .mnuInsertEventPeriod.PerformClick()
            Dim vFrm As FrmEvent = .FrmNewEvent(0)
            Assert.True(vFrm.Visible)
            Assert.Equal("Porada|Zasedačka|Vzít zápis|1|2", String.Join("|", vFrm.TxtSubject.Text, vFrm.CmbLocation.Text, vFrm.TxtBody.Text, vFrm.MyComboType.MySelectedIndex, vFrm.MyComboAttribute.MySelectedIndex))
            vFrm.CmbLocation.Text = "Malá zasedačka"
            vFrm.CmdOK.PerformClick()
        End With
        Dim vPasted As CalendarEvent = gCalendarData.RetrieveDayEvents(#3/12/2027#).Single()
        Assert.Equal("Porada|Malá zasedačka|1|2", String.Join("|", vPasted.Subject, vPasted.Location, vPasted.BusyStatus, vPasted.Label))
        Assert.Equal(#3/12/2027 2:00:00 PM#, vPasted.StartTime)
        Assert.Equal(#3/12/2027 3:30:00 PM#, vPasted.EndTime)
        ' The new location joins the config's location list.
        Dim vReader As OdbcDataReader = Nothing
        SelectODBC("SELECT Name FROM Location", gMDBconfig, vReader, False)
        Assert.True(vReader.Read)
        Assert.Equal("Malá zasedačka", vReader("Name"))
        Assert.False(vReader.Read)
        vReader.Close()
    End Sub

    <Fact>
    Public Sub CalendarSelectorAndCopyDialogListTheRegisteredCalendars()
        StartCalendar()
        ' A second calendar in another folder, registered as the calendar window registers it.
        Dim vFolder As String = TempFolder & "Other" & Path.DirectorySeparatorChar
        Directory.CreateDirectory(vFolder)
        File.Copy(DecodePath(Nothing) & DecodeFile(Nothing), vFolder & "PRACE.MDB")
        SaveAddition(1, vFolder, "PRACE.MDB")

        With FrmMain.Instance
            .LoadListCalendars()
            Assert.Equal({gMainCalendar, "PRACE"}, .CmbActualCalendar.Items.Cast(Of Object).Select(Function(i) CStr(i)))
            Assert.Equal(0, .CmbActualCalendar.SelectedIndex)
            ' Choosing the second entry makes it the current calendar.
            .CmbActualCalendar.SelectedIndex = 1
            Assert.Equal("PRACE.MDB", DecodeFile(Nothing))
            Assert.Equal(vFolder, DecodePath(Nothing))
        End With

        ' The copy dialog ticks the current calendar; a calendar ticked before stays ticked.
        Dim vTab(,) As Object = Nothing
        For vRound As Integer = 1 To 2
            Using vFrm As New FrmCopyToCalendars
                vFrm.TabCalendars = vTab
                vFrm.Show()
                Assert.Equal({gMainCalendar, "PRACE"}, vFrm.ChlbCalendars.Items.Cast(Of Object).Select(Function(i) CStr(i)))
                Assert.Equal(vRound = 2, vFrm.ChlbCalendars.GetItemChecked(0))
                Assert.True(vFrm.ChlbCalendars.GetItemChecked(1))
                vTab = vFrm.TabCalendars
                Assert.Equal("PRACE.MDB|" & vFolder, vTab(0, 1) & "|" & vTab(1, 1))
                vTab(2, 0) = True
            End Using
        Next
    End Sub
End Class
