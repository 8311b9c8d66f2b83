' Builds and maintains the reminders list window from the calendar's Access database.
' ShowRemindersAll reads each reminder event through ODBC and folds every recurring series into
' one row that holds the earliest term found. It then sorts the rows by a time-based key and
' either fills a new reminders form or merges them into the open one, keeping the user's
' selection. The calendar's add and delete handlers keep that window and the find window in step,
' either by rebuilding the whole list or by removing one row through ControlRemindersAll. FrmTasks
' is shared form state, and the handlers check that it exists and is visible before changing it.
Imports AxXtremeCalendarControl
Imports XtremeCalendarControl
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Security.Principal
Imports WindowsApplication1.Translation

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

#Region " Windows Forms "

    ''' <summary>
    ''' pShow lets an already visible window be restored, scrolled to its selection and activated.
    ''' pManual allows that even when another form is in the foreground; without it a visible window
    ''' is refreshed but left where it is.
    ''' </summary>
    Sub ShowRemindersAll(Optional ByVal pShow As Boolean = True,
                          Optional ByVal pManual As Boolean = False)
        Try
            If Not IsActiveCalendar(True, True) Then Exit Sub
            Dim ReminderTag As String
            Dim ReminderEvent As CalendarEvent
            Dim ReminderRows As Integer
            Dim ReminderIndex As Integer
            Dim ReminderItem As ListViewItem
            Dim ReminderArray(,) As Object
            Dim ReminderSortIndex As Integer
            Dim ntr As String, iRecordModified As String
            Dim ReminderLargeIcons As Byte
            Dim ReminderConnection As OdbcConnection
            Dim rst As OdbcDataReader
            Dim LatestReminderID As Integer
            Dim NewDataAdded As Boolean
            Dim ReminderTerm As Date
            Dim ReminderFind As Boolean
            Dim ReminderFindEventID As Integer
            Dim ReminderFindEvent As Boolean
            LatestReminderID = 0
            ReminderFindEvent = False
            NewDataAdded = False
            ReminderFind = False
            ' Config value 72 is handed to GetEventAttributeColor to pick each row's background
            ' colour.
            ReminderLargeIcons = CByte(LoadConfig(72, False, "VALUES.CFG"))
            ' gMDB and gMDB2 stay open for the whole method and are closed at its end, while the
            ' reader gets its own third connection.
            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), gMDB)
            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), gMDB2)
            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), ReminderConnection)
            ' Deleted recurrence exceptions are filtered out, so only live events with a reminder
            ' flag are read.
            SelectODBC("SELECT EventID, Modified, StartDateTime FROM event WHERE ISRecurrenceExceptionDeleted=0 AND IsReminder=1", ReminderConnection, rst, False)
            Do While rst.Read
                If GetEventObject(ReminderEvent, rst.Item("EventID"), Nothing) Then
                    ' The first event that resolves decides whether the open reminders window is
                    ' reused (merge mode) or a new one is created and tagged "ALL".
                    If Not NewDataAdded Then
                        NewDataAdded = True
                        If Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible Then
                            ' Subitem 2 holds the event ID, so the row the user had selected can
                            ' be reselected after the refresh.
                            If FrmTasks.TabEvents.SelectedItems.Count > 0 Then LatestReminderID = CInt(FrmTasks.TabEvents.SelectedItems(0).SubItems(2).Text)
                            ReminderFind = True
                        Else
                            FrmTasks = New FrmReminders
                            With FrmTasks
                                .Tag = "ALL"
                            End With
                        End If
                    End If
                    ' Each column of ReminderArray is one row: 0 sort key, 1 event or master ID, 2
                    ' subject, 3 all-day flag, 4 term, 5 event or master ID, 6 label, 7 reminder
                    ' minutes.
                    With ReminderEvent
                        ' A non-recurring event always gets a new column of its own.
                        If IsNothing(.RecurrencePattern) Then
                            ReminderFindEventID = .Id
                            ReminderRows = .Id
                            If IsNothing(ReminderArray) Then
                                ReDim ReminderArray(7, 0)
                            Else
                                ReDim Preserve ReminderArray(7, UBound(ReminderArray, 2) + 1)
                            End If
                        Else
                            ' Occurrences are keyed by their master ID, so a whole series shares
                            ' one column.
                            ReminderFindEventID = .RecurrencePattern.MasterEventId
                            If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then
                                ReminderRows = .RecurrencePattern.MasterEventId
                            Else
                                ReminderRows = .Id
                            End If
                            If IsNothing(ReminderArray) Then
                                ReDim ReminderArray(7, 0)
                            Else
                                For ReminderIndex = 0 To UBound(ReminderArray, 2)
                                    If ReminderArray(1, ReminderIndex) = ReminderFindEventID Then
                                        ' The term is only recomputed when the stored term is
                                        ' later than this occurrence's start, and it is kept only
                                        ' if it is earlier still.
                                        If ReminderArray(4, ReminderIndex) > .StartTime Then
                                            If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then
                                                ReminderTerm = ActualMasterEventTerm(.RecurrencePattern.MasterEvent, CDate(rst.Item("Modified")))
                                            Else
                                                ReminderTerm = .StartTime
                                            End If
                                            If IsNothing(ReminderArray(4, ReminderIndex)) OrElse ReminderTerm < ReminderArray(4, ReminderIndex) Then
                                                ReminderArray(2, ReminderIndex) = .Subject
                                                ReminderArray(3, ReminderIndex) = .AllDayEvent
                                                ReminderArray(4, ReminderIndex) = ReminderTerm
                                                ' Both parts of the key have a fixed number of
                                                ' digits, so comparing it as text follows time
                                                ' order. For an OA date of 45000.75, ntr is
                                                ' "10000045000", iRecordModified is "17500000000",
                                                ' and the subject is appended after them.
                                                ntr = Math.Truncate(ReminderTerm.ToOADate) + (10 ^ 10)
                                                iRecordModified = Math.Round((1 + ReminderTerm.ToOADate - Math.Truncate(ReminderTerm.ToOADate)) * (10 ^ 10))
                                                ReminderArray(0, ReminderIndex) = ntr & iRecordModified & .Subject
                                                ReminderArray(5, ReminderIndex) = ReminderRows
                                                ReminderArray(6, ReminderIndex) = .Label
                                                ReminderArray(7, ReminderIndex) = .ReminderMinutesBeforeStart
                                            End If
                                        End If
                                        ' Zero marks the series as already present, which skips
                                        ' both the append below and the fill at the end.
                                        ReminderFindEventID = 0
                                        Exit For
                                    End If
                                Next
                                ' No column for this master ID yet, so one is appended and then
                                ' filled by the block below.
                                If ReminderFindEventID > 0 Then ReDim Preserve ReminderArray(7, UBound(ReminderArray, 2) + 1)
                            End If
                        End If
                        If ReminderFindEventID > 0 Then
                            If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then
                                ReminderTerm = ActualMasterEventTerm(.RecurrencePattern.MasterEvent, CDate(rst.Item("Modified")))
                            Else
                                ReminderTerm = .StartTime
                            End If
                            ' A freshly appended column has Nothing in row 4, so it is always
                            ' filled. An existing one is overwritten only by an earlier term.
                            If IsNothing(ReminderArray(4, UBound(ReminderArray, 2))) OrElse ReminderTerm < ReminderArray(4, UBound(ReminderArray, 2)) Then
                                ReminderArray(1, UBound(ReminderArray, 2)) = ReminderFindEventID
                                ReminderArray(2, UBound(ReminderArray, 2)) = .Subject
                                ReminderArray(3, UBound(ReminderArray, 2)) = .AllDayEvent
                                ReminderArray(4, UBound(ReminderArray, 2)) = ReminderTerm
                                ntr = Math.Truncate(ReminderTerm.ToOADate) + (10 ^ 10)
                                iRecordModified = Math.Round((1 + ReminderTerm.ToOADate - Math.Truncate(ReminderTerm.ToOADate)) * (10 ^ 10))
                                ReminderArray(0, UBound(ReminderArray, 2)) = ntr & iRecordModified & .Subject
                                ReminderArray(5, UBound(ReminderArray, 2)) = ReminderRows
                                ReminderArray(6, UBound(ReminderArray, 2)) = .Label
                                ReminderArray(7, UBound(ReminderArray, 2)) = .ReminderMinutesBeforeStart
                            End If
                        End If
                    End With
                End If
            Loop
            If NewDataAdded Then
                ' Sorting runs on the assembled array before any list items are created, so the
                ' items are added in its sorted order.
                BubbleSort(ReminderArray)
                ReminderSortIndex = -1
                For ReminderRows = 0 To UBound(ReminderArray, 2)
                    If GetEventObject(ReminderEvent, ReminderArray(1, ReminderRows), Nothing) Then
                        If Not IsNothing(ReminderEvent.RecurrencePattern) Then
                            ' The occurrence is skipped (GoTo End1) unless its date is no later
                            ' than the event's end date. For an occurrence that runs past
                            ' midnight, the end is first moved back by the duration so the whole
                            ' occurrence still fits.
                            If ReminderArray(4, ReminderRows).AddMinutes(ReminderEvent.RecurrencePattern.DurationMinutes).Date = ReminderArray(4, ReminderRows).Date AndAlso ReminderArray(4, ReminderRows).Date <= ReminderEvent.EndTime.Date Then
                            ElseIf ReminderArray(4, ReminderRows).AddMinutes(ReminderEvent.RecurrencePattern.DurationMinutes).Date > ReminderArray(4, ReminderRows).Date AndAlso ReminderArray(4, ReminderRows).Date <= ReminderEvent.EndTime.AddMinutes(-ReminderEvent.RecurrencePattern.DurationMinutes).Date Then
                            Else
                                GoTo End1
                            End If
                        End If
                        ' ReminderSortIndex counts the rows actually shown and is their position
                        ' in the list.
                        ReminderSortIndex = ReminderSortIndex + 1
                        ReminderTag = ReminderArray(2, ReminderRows)
                        ReminderItem = New ListViewItem(ReminderTag, 0)
                        ReminderItem.SubItems.Add(DayTerm(ReminderArray(4, ReminderRows), ReminderArray(3, ReminderRows)))
                        ' Subitems: 1 display term, 2 event ID, 3 term as OA date, 4 the row-5 ID,
                        ' 5 term as text. ControlRemindersAll matches on 2 and 4.
                        ReminderItem.SubItems.Add(ReminderArray(1, ReminderRows))
                        ReminderItem.SubItems.Add(ReminderArray(4, ReminderRows).ToOADate)
                        ReminderItem.SubItems.Add(ReminderArray(5, ReminderRows))
                        ReminderItem.SubItems.Add(ReminderArray(4, ReminderRows).ToString)
                        ReminderItem.BackColor = GetEventAttributeColor(ReminderLargeIcons, ReminderArray(6, ReminderRows))
                        ' An OA difference times 1440 gives minutes. A term 30 minutes away with a
                        ' 60-minute reminder gives 30 <= 60, so the row is bold, and past terms
                        ' are negative and also bold.
                        If (1440 * (ReminderArray(4, ReminderRows).ToOADate - Now.ToOADate)) <= ReminderArray(7, ReminderRows) Then
                            ReminderItem.Font = New System.Drawing.Font(FrmTasks.TabEvents.Font, System.Drawing.FontStyle.Bold)
                        Else
                            ReminderItem.Font = FrmTasks.TabEvents.Font
                        End If
                        ' In merge mode the item is placed at its sorted index in the existing
                        ' list. A new window just receives items in sorted order.
                        If ReminderFind Then
                            With FrmTasks
                                AddRemoveReminderItem(.TabEvents, ReminderItem, ReminderSortIndex)
                            End With
                        Else
                            FrmTasks.TabEvents.Items.Add(ReminderItem)
                        End If
                        With FrmTasks.TabEvents.Items(ReminderSortIndex)
                            .Selected = False
                            .Focused = False
                        End With
                        If LatestReminderID = ReminderArray(1, ReminderRows) Then ReminderFindEvent = True
                    End If
End1:
                Next
                If ReminderFind Then
                    ' Leftover items from the previous list sit after the last merged index.
                    ' Removing index ReminderSortIndex + 1 repeatedly deletes them one by one.
                    For ReminderIndex = ReminderSortIndex + 1 To (FrmTasks.TabEvents.Items.Count - 1)
                        FrmTasks.TabEvents.Items(ReminderSortIndex + 1).Remove()
                    Next
                End If
                If FrmTasks.TabEvents.Items.Count > 0 Then
                    For Each ReminderItem In FrmTasks.TabEvents.Items
                        With ReminderItem
                            .Selected = False
                            .Focused = False
                            ' The previously selected event is reselected by its ID. If it is
                            ' gone, the first row is selected below.
                            If ReminderFindEvent AndAlso CDbl(.SubItems(2).Text) = LatestReminderID Then
                                .Selected = True
                                .Focused = True
                            End If
                        End With
                    Next
                    With FrmTasks.TabEvents.Items(0)
                        If Not ReminderFindEvent Then
                            .Selected = True
                            .Focused = True
                        End If
                    End With
                    With FrmTasks
                        .CountRows(-1, Nothing)
                        If .Visible Then
                            ' The empty branch leaves an automatic refresh quiet when the
                            ' reminders window is not the active form, so it does not take focus.
                            If Not pManual AndAlso (IsNothing(Windows.Forms.Form.ActiveForm) OrElse IsNothing(FrmTasks) OrElse Windows.Forms.Form.ActiveForm.Text <> FrmTasks.Text) Then
                            Else
                                If pShow Then
                                    ' Config value 35 supplies the window state restored on
                                    ' activation.
                                    .WindowState = LoadConfig(35, False, "VALUES.CFG")
                                    With FrmTasks.TabEvents
                                        ReminderRows = -1
                                        If .SelectedItems.Count > 0 Then
                                            ReminderRows = .SelectedItems(0).Index
                                        ElseIf Not IsNothing(.FocusedItem) Then
                                            ReminderRows = .FocusedItem.Index
                                        End If
                                        If ReminderRows > -1 Then .Items(ReminderRows).EnsureVisible()
                                    End With
                                    .Activate()
                                End If
                            End If
                        Else
                            .Show()
                        End If
                    End With
                Else
                    ' Every row was skipped by the date check, so the window created or reused
                    ' here is disposed and message 153 is shown.
                    FrmTasks.Dispose()
                    MsgBox(TranslateText(153, "V kalendáři není událost s připomenutím.", Nothing), MsgBoxStyle.Information, gInformation)
                End If
            Else
                If Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible Then FrmTasks.Dispose()
                MsgBox(TranslateText(153, "V kalendáři není událost s připomenutím.", Nothing), MsgBoxStyle.Information, gInformation)
            End If
            ' These closes sit inside the Try and are reached only when no exception occurs.
            If Not IsNothing(ReminderConnection) AndAlso ReminderConnection.State = ConnectionState.Open Then ReminderConnection.Close()
            If Not IsNothing(gMDB) AndAlso gMDB.State = ConnectionState.Open Then gMDB.Close()
            If Not IsNothing(gMDB2) AndAlso gMDB2.State = ConnectionState.Open Then gMDB2.Close()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works out the term to show for a recurring master. It starts from the pattern's first start
    ''' (start date plus start time) and asks GetTermRecurrence for another term when that first
    ''' term falls before the last modification or is listed among the pattern's exceptions or past
    ''' reminders.
    ''' </summary>
    Private Function ActualMasterEventTerm(ByVal pEvent As CalendarEvent,
                                               ByVal pLastModification As Date) As Date
        Dim MasterTerm As Date
        Dim Exceptions() As Date = Nothing
        Dim RemindersPast() As Date = Nothing
        GetTabExceptions(pEvent.RecurrencePattern.Id, Exceptions)
        GetTabRemindersPast(pEvent.RecurrencePattern.Id, RemindersPast)
        With pEvent.RecurrencePattern
            MasterTerm = GetStartRecurrence(pEvent, New Date(.StartDate.Year, .StartDate.Month, .StartDate.Day, .StartTime.Hour, .StartTime.Minute, .StartTime.Second))
        End With
        If pLastModification > MasterTerm OrElse ExistException(Exceptions, MasterTerm) OrElse ExistException(RemindersPast, MasterTerm) Then
            MasterTerm = GetTermRecurrence(Exceptions, pEvent, MasterTerm, pLastModification, RemindersPast)
        End If
        ActualMasterEventTerm = MasterTerm
    End Function

#End Region


#Region "Control Common"

    ''' <summary>
    ''' Records the save time as an OA date in gSaveEventTime before updating dependent windows.
    ''' </summary>
    Private Sub CalendarControl_EventAddedEx(ByVal sender As Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_EventAddedExEvent) Handles CalendarControl.EventAddedEx
        Dim j As Integer
        Try
            gSaveEventTime = Now.ToOADate
            If Not IsNothing(FrmFindEvents) AndAlso FrmFindEvents.Visible Then
                If Not IsNothing(e.pEvent.RecurrencePattern) Then
                    j = 0
                    ' For a new recurring event, CompletedNewRecurringEvent is polled with
                    ' SetTimer(500, True) between checks, at most five times. The find window is
                    ' refreshed afterwards whether or not it reported completion.
                    Do
                        j = j + 1
                        SetTimer(500, True)
                    Loop Until j >= 5 OrElse CompletedNewRecurringEvent(e.pEvent.Id, e.pEvent.RecurrencePattern.Id)
                End If
                ControlFindEvents(e.pEvent)
            End If
            ' Adding a reminder event rebuilds the whole list, since its sorted position and form
            ' state can change.
            If e.pEvent.Reminder AndAlso Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible Then
                ShowRemindersAll(True, False)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CalendarControl_EventDeletedEx(ByVal sender As Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_EventDeletedExEvent) Handles CalendarControl.EventDeletedEx
        Try
            If Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible AndAlso e.pEvent.Reminder Then
                ' A single event maps to a single row, so only that row is removed. A recurring
                ' deletion can change the series' term, so the full list is rebuilt.
                If IsNothing(e.pEvent.RecurrencePattern) Then
                    ControlRemindersAll(e.pEvent.Id)
                Else
                    ShowRemindersAll(True, False)
                End If
            End If
            If Not IsNothing(FrmFindEvents) AndAlso FrmFindEvents.Visible Then
                ControlFindEvents(e.pEvent)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The caller must ensure FrmTasks exists, because this method uses it without checking.
    ''' </summary>
    Private Sub ControlRemindersAll(ByVal pEventID As Integer)
        With FrmTasks
            Dim ReminderItem As ListViewItem

            For Each ReminderItem In .TabEvents.Items
                ' Only the first item whose row-5 ID or event ID matches is handled. A selected
                ' item goes through DeleteRecord, and any other is removed directly.
                If pEventID = ReminderItem.SubItems(4).Text OrElse pEventID = ReminderItem.SubItems(2).Text Then
                    If ReminderItem.Selected Then
                        DeleteRecord(.TabEvents)
                    Else
                        ReminderItem.Remove()
                    End If
                    Exit For
                End If
            Next
            ' An empty list closes the reminders window; otherwise the row count display is
            ' refreshed.
            If .TabEvents.Items.Count = 0 Then
                If Not IsNothing(FrmTasks) AndAlso .Visible Then .Dispose()
            Else
                .CountRows(-1, Nothing)
            End If
        End With
    End Sub

#End Region

End Class
