' Builds the list in the reminders window from the calendar control's current reminders. It also
' decides whether that window, a sound or a tray balloon should announce them. ShowReminders
' collects one row per event, with a recurring series appearing once, and orders the rows by a
' start-time key before filling the list. For each row, GetModifiedReminder reads the event's
' Modified value from the Access database through the shared gMDB connection. The resulting (event
' ID, modified time) pairs go to NewReminders, which compares them with the global snapshot
' gTabModifiedEventReminder through DifferenceReminders and then replaces that snapshot. gMDB must
' be open before the row loop so that GetModifiedReminder reuses it instead of opening and closing
' its own connection.
Imports System.Data.Odbc
Imports System.Data.Sql
Imports System.Globalization
Imports System.Security.Principal
Imports System.Web.HttpUtility

Imports XtremeCalendarControl

Imports ADODB
Imports ADOX



Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Data from Form"

#Region "Data from SQL"
#End Region
#End Region

#Region "Popup Menu"

#End Region
#Region "Sub"

#Region "Reminders"
    ''' <summary>
    ''' Get actual calendar Even,ts with Reminders (pManulaShowActualReminders=False) to tab Reminders
    ''' </summary>
    Public Sub ShowReminders(Optional ByVal pManulaShowActualReminders As Boolean = False, Optional ByVal pClose As Boolean = False)
        Try
            ' Leaves silently when no calendar is active for this call, or when the control or its
            ' reminder collection is missing.
            If Not (IsActiveCalendar(pManulaShowActualReminders) AndAlso Not IsNothing(CalendarControl) AndAlso Not IsNothing(CalendarControl.Reminders)) Then Exit Sub
            Dim XReminder As Reminder
            Dim XArrEventID() As Integer
            Dim XEvent As CalendarEvent
            Dim XEventID, Row As Integer
            Dim pTabOut(,) As Object 'vysledny FRec. Sort
            Dim pTabModifiedEventReminder(,) As Double 'o 1 hodinu opozdene zmenene veci od posledniho reminderu
            Dim pItem, pItemActual As ListViewItem
            Dim pItemName As String

            Dim XSearchID As Integer
            Dim XSelectedItem As Boolean
            Dim XSaveTypeRepaintReminder As Byte
            ' Holds the seconds since the last event save: the OADate difference in days times
            ' 86400, so 0.0001 days gives 8.64 seconds, which passes the 5-second tests below.
            Dim XSecondsFromSaveEvent As Double
            'nastavenost barvy reminderu
            XSaveTypeRepaintReminder = LoadConfig(71, False)
            'Time the event is saved and gets now (event saving today is coded without seconds therefore the modification o prief compare time)
            'Tim oevent is changed new sorti by modificatiion time on beginning list of reminders. Therefore the once more showministry are.
            'Time differentation since the last save
            XSecondsFromSaveEvent = (Now.ToOADate - gSaveEventTime) * 60 * 60 * 24

            ' resetting toolbar
            ChangeMenuToolbar(True)
            If CalendarControl.Reminders.Count > 0 Then
                ' Opening gMDB here lets GetModifiedReminder, called once per row, find the
                ' connection open and reuse it; the connection is closed again at the end of this
                ' branch.
                OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), gMDB)
                If Not IsNothing(FrmReminders) AndAlso FrmReminders.Visible Then
                    If FrmReminders.TabEvents.SelectedItems.Count > 0 Then
                        ' Keeps the selected event ID from subitem 2, the EventID column filled
                        ' below, so the same event can be selected again after the list is
                        ' rebuilt.
                        XSearchID = FrmReminders.TabEvents.SelectedItems(0).SubItems(2).Text
                    End If
                    ' With pClose the window is disposed and replaced by a fresh instance, which
                    ' is later shown with ShowDialog; otherwise only its list is emptied and
                    ' refilled.
                    If pClose Then
                        FrmReminders.Dispose()
                        FrmReminders = New FrmReminders
                    Else
                        FrmReminders.TabEvents.Items.Clear()
                    End If

                Else
                    FrmReminders = New FrmReminders
                End If
                For Index As Integer = 0 To CalendarControl.Reminders.Count - 1
                    XReminder = CalendarControl.Reminders.Item(Index)
                    XEvent = XReminder.Event
                    'Get vector of ID actual recurence event
                    If XEvent.RecurrenceState = 0 Then 'not recorded event
                        XEventID = XEvent.Id
                    Else 'recurrence all event
                        ' Every occurrence of a recurring series maps to its master event ID.
                        ' XArrEventID remembers the master IDs already taken, so later occurrences
                        ' of the same series get ID 0 and are skipped, leaving one row per series.
                        XEventID = XEvent.RecurrencePattern.MasterEventId
                        If IsNothing(XArrEventID) Then
                            ' Creates the one-slot array for the first recurring event; the slot
                            ' is filled below.
                            ReDim XArrEventID(0)
                        Else
                            For i As Integer = 0 To UBound(XArrEventID)
                                If XArrEventID(i) = XEventID Then
                                    XEventID = 0
                                    Exit For
                                End If

                            Next
                            ' Only an unseen master ID grows the array; a match has already set
                            ' XEventID to 0.
                            If XEventID > 0 Then 'for recurrence event adding first once
                                ReDim Preserve XArrEventID(UBound(XArrEventID) + 1)
                            End If
                        End If
                        If XEventID > 0 Then
                            XArrEventID(UBound(XArrEventID)) = XEventID
                        End If
                    End If
                    'sorting vector to final vector
                    If XEventID > 0 Then
                        If IsNothing(pTabOut) Then
                            ' pTabOut holds one column per event: row 0 is the sort key, then
                            ' event ID, subject, all-day flag, start time, last modification time
                            ' and label. Columns are added with ReDim Preserve, which may only
                            ' grow the last dimension.
                            ReDim pTabOut(6, 0)
                        Else
                            ReDim Preserve pTabOut(6, UBound(pTabOut, 2) + 1)
                        End If
                        pTabOut(1, UBound(pTabOut, 2)) = XEventID
                        pTabOut(2, UBound(pTabOut, 2)) = XEvent.Subject
                        pTabOut(3, UBound(pTabOut, 2)) = XEvent.AllDayEvent
                        pTabOut(4, UBound(pTabOut, 2)) = XEvent.StartTime
                        Dim XXX1, XXX2 As String
                        ' The start day plus 10^10, and the time fraction plus 1 scaled by 10^10,
                        ' each give an 11-digit string. Joined with the subject they form a key
                        ' whose text order follows day, then time, then subject. For example,
                        ' OADate 100.25 gives "10000000100" and "12500000000".
                        XXX1 = Math.Truncate((XEvent.StartTime.ToOADate)) + (10 ^ 10)
                        XXX2 = Math.Round(((1 + XEvent.StartTime.ToOADate) - Math.Truncate(XEvent.StartTime.ToOADate)) * (10 ^ 10))
                        pTabOut(0, UBound(pTabOut, 2)) = XXX1 + XXX2 + XEvent.Subject
                        pTabOut(5, UBound(pTabOut, 2)) = XEvent.LastModificationTime
                        pTabOut(6, UBound(pTabOut, 2)) = XEvent.Label
                    End If
                    XEvent = Nothing
                Next
                If Not IsNothing(pTabOut) Then
                    ' Sorts on the key built in row 0.
                    BubbleSort(pTabOut) 'Puorano podle data na vzestupne
                    For Row = 0 To UBound(pTabOut, 2)
                        pItemName = (pTabOut(2, Row))
                        pItem = New ListViewItem(pItemName, 0) 'Subject
                        pItem.SubItems.Add(DayTerm(pTabOut(4, Row), pTabOut(3, Row))) 'Period
                        ' Stores the event ID in the subitem that the selection restore reads back
                        ' on the next call.
                        pItem.SubItems.Add(pTabOut(1, Row)) 'EventID
                        ' The row colour comes from the event label, according to the colour
                        ' setting loaded from configuration item 71.
                        pItem.BackColor = GetEventAttributeColor(XSaveTypeRepaintReminder, pTabOut(6, Row))
                        FrmReminders.TabEvents.Items.Add(pItem)
                        ' XSearchID stays 0 when nothing was selected, so this matches only when a
                        ' previously selected event is still listed.
                        If XSearchID = pTabOut(1, Row) Then 'select current row, if previous selected ID
                            pItemActual = FrmReminders.TabEvents.Items.Item(FrmReminders.TabEvents.Items.Count - 1)
                            pItemActual.Selected = True
                            pItemActual.Focused = True
                            pItemActual = Nothing
                            XSelectedItem = True
                        End If
                        'defining modified event which has been given delay of Reminder.repeat_period
                        If IsNothing(pTabModifiedEventReminder) Then
                            ReDim pTabModifiedEventReminder(1, 0)
                        Else
                            ReDim Preserve pTabModifiedEventReminder(1, UBound(pTabModifiedEventReminder, 2) + 1)
                        End If
                        pTabModifiedEventReminder(0, UBound(pTabModifiedEventReminder, 2)) = (pTabOut(1, Row))
                        ' Pairs each event ID with its Modified value from the database, falling
                        ' back to the control's last modification time, for NewReminders to
                        ' compare.
                        pTabModifiedEventReminder(1, UBound(pTabModifiedEventReminder, 2)) = GetModifiedReminder(pTabOut(1, Row), pTabOut(5, Row).ToOADate)
                    Next
                    If FrmReminders.TabEvents.Items.Count > 0 Then
                        pItemActual = FrmReminders.TabEvents.Items.Item(0)
                        ' The first row is selected only when the earlier selection was not found
                        ' again.
                        If Not XSelectedItem Then
                            pItemActual.Selected = True
                            pItemActual.Focused = True
                        End If
                        pItemActual = Nothing

                    End If

                    Dim XNewReminders As Boolean
                    'compare new reminders as the last daydate
                    XNewReminders = NewReminders(pTabModifiedEventReminder)
                    If Not pManulaShowActualReminders AndAlso XNewReminders Then 'to avoid play ables during front projecting activities 
                        PlaySound(RegisterUserValue(1000, , , False))
                    End If
                    ' Shows the window on manual calls. In automatic mode with new reminders, it
                    ' shows when more than 5 seconds have passed since the last save, or unless
                    ' the tasks window is visible, not minimized, and either it or one of the
                    ' listed dialogs is the active form.
                    If pManulaShowActualReminders _
                        OrElse (IsAutomatReminders() AndAlso XNewReminders AndAlso _
                        (Not (Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible AndAlso FrmTasks.WindowState <> FormWindowState.Minimized AndAlso Not IsNothing(ActiveForm) AndAlso (ActiveForm.Text = FrmTasks.Text OrElse _
                         ActiveForm.Name = "FrmQuestionOptional" OrElse ActiveForm.Name = "FrmEvent" OrElse ActiveForm.Name = "FrmReport" OrElse ActiveForm.Name = "FrmRecurrence" OrElse ActiveForm.Name = "FrmRemindersList")) _
                         OrElse XSecondsFromSaveEvent > 5)) Then
                        If Not pManulaShowActualReminders _
                        AndAlso Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible AndAlso XSecondsFromSaveEvent > 5 Then
                            ShowRemindersAll(True)
                        End If
                        'Prepare text for Reminders/Events with current Reminder (Dialog)
                        With FrmReminders
                            .CountRows(-1)
                            If .Visible Then
                                ' Brings the window forward only when the tasks window is not the
                                ' active form.
                                If IsNothing(ActiveForm) OrElse IsNothing(FrmTasks) OrElse ActiveForm.Text <> FrmTasks.Text Then
                                    ' The window is kept on top only for automatic calls while
                                    ' FrmFreeWin is absent or hidden.
                                    .TopMost = Not pManulaShowActualReminders AndAlso (IsNothing(FrmFreeWin) OrElse Not FrmFreeWin.Visible)
                                    ' The window state comes from configuration item 42.
                                    .WindowState = CInt(LoadConfig(42, False))
                                    Dim pTabEvent As ListView = FrmReminders.TabEvents
                                    Dim XRow As Integer = -1
                                    ' Scrolls to the selected row, or to the focused row when none
                                    ' is selected, so the restored event is in view.
                                    If pTabEvent.SelectedItems.Count > 0 Then
                                        XRow = pTabEvent.SelectedItems(0).Index
                                    ElseIf Not IsNothing(pTabEvent.FocusedItem) Then
                                        XRow = pTabEvent.FocusedItem.Index
                                    End If
                                    If XRow > -1 Then
                                        pTabEvent.Items(XRow).EnsureVisible()
                                    End If
                                    pTabEvent = Nothing
                                    .Activate()
                                End If
                            Else
                                .TopMost = Not pManulaShowActualReminders AndAlso (IsNothing(FrmFreeWin) OrElse Not FrmFreeWin.Visible)
                                If pClose Then
                                    .Enabled = True
                                    ' ShowDialog blocks here until the window closes.
                                    .ShowDialog()
                                Else
                                    .Show()
                                    ' Replace is case-sensitive, so only an upper-case ".MDB"
                                    ' extension is removed from the name.
                                    CmbActualCalendar.Text = DecodeFile(Nothing).Replace(".MDB", "")
                                End If
                            End If
                        End With
                    End If
                    SetStatusBar(FrmReminders.TabEvents.Items.Count)
                    With TrayBar
                        ' The balloon appears only for automatic calls with new rows while
                        ' IsAutomatReminders is false; "#" in the text is replaced by the row
                        ' count.
                        If XNewReminders AndAlso Not IsAutomatReminders() AndAlso Not pManulaShowActualReminders AndAlso .Visible AndAlso FrmReminders.TabEvents.Items.Count > 0 Then
                            TrayBar.ShowBalloonTip(10000, gInformation, TranslateText(446, "Nalezeny ""Události s aktuálním připomenutím"" v počtu #", Nothing).Replace("#", FrmReminders.TabEvents.Items.Count), ToolTipIcon.Info)
                        End If
                    End With
                End If
                ' Closes the connection opened at the start of this branch.
                If Not IsNothing(gMDB) AndAlso gMDB.State = ConnectionState.Open Then gMDB.Close()
            Else
                SetStatusBar(0)
                With TrayBar
                    If .Visible Then
                        ' Setting Visible to False and then True removes the tray icon and adds it
                        ' again.
                        .Visible = False
                        .Visible = True
                    End If
                End With
                If Not IsNothing(FrmReminders) AndAlso FrmReminders.Visible Then
                    ' With no reminders, an open reminders window is disposed.
                    FrmReminders.Dispose()
                End If
                If pManulaShowActualReminders AndAlso Not pClose Then
                    ' The message appears only on manual calls without pClose.
                    MsgBox(TranslateText(152, "V kalendáři není událost s aktuálním připomenutím.", Nothing), MsgBoxStyle.Information, gInformation)
                End If
            End If

        Catch ex As System.Exception
            AlertError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and stores the given pairs with Now as the new snapshot when there is no
    ''' snapshot yet, when the stored time is over 23 hours old, or when DifferenceReminders finds a
    ''' change. An unchanged set is therefore reported as new again only after 23 hours.
    ''' </summary>
    Private Function NewReminders(ByVal pTabModifiedEventReminder(,) As Double) As Boolean
        Dim XNewReminders As Boolean
        ' OrElse keeps DifferenceReminders from running while gTabModifiedEventReminder is
        ' Nothing.
        If IsNothing(gTabModifiedEventReminder) OrElse gRepeatPeriod.AddHours(23).ToOADate < Now.ToOADate OrElse DifferenceReminders(pTabModifiedEventReminder) Then
            gTabModifiedEventReminder = pTabModifiedEventReminder
            gRepeatPeriod = Now
            XNewReminders = True
        End If
        Return XNewReminders
    End Function

    ''' <summary>
    ''' Returns True as soon as one current (ID, modified) pair has no identical pair in the stored
    ''' snapshot; pairs that dropped out of the current set don't count. For example, stored
    ''' {(5,a),(7,b)} against current {(5,a)} gives False, while current {(5,c)} gives True.
    ''' </summary>
    Private Function DifferenceReminders(ByVal pTabModifiedEventReminder(,) As Double) As Boolean
        Dim XDifferenceReminders As Boolean
        For row As Integer = 0 To UBound(pTabModifiedEventReminder, 2)
            ' Each current pair counts as a difference until an exact match is found.
            XDifferenceReminders = True
            For row2 As Integer = 0 To UBound(gTabModifiedEventReminder, 2)
                If gTabModifiedEventReminder(0, row2) = pTabModifiedEventReminder(0, row) AndAlso gTabModifiedEventReminder(1, row2) = pTabModifiedEventReminder(1, row) Then
                    XDifferenceReminders = False
                    Exit For
                End If
            Next
            If XDifferenceReminders Then
                Exit For
            End If
        Next
        Return XDifferenceReminders
    End Function

    ''' <summary>
    ''' Opens its own connection only when gMDB is Nothing, and closes only a connection it opened
    ''' itself, so a connection the caller opened stays open.
    ''' </summary>
    Private Function GetModifiedReminder(ByVal pEventID As Integer, ByVal pDefaultModified As Double) As Double
        Dim XSQLCommand As String
        Dim XODBCReader As OdbcDataReader
        Dim XOpenDB As Boolean
        Dim XReminderTime As Double
        If IsNothing(gMDB) Then
            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), gMDB)
            XOpenDB = True
        End If

        ' pEventID is an Integer, so the concatenated SQL receives only a number.
        XSQLCommand = "SELECT Modified FROM event WHERE EventID=" & pEventID
        SelectODBC(XSQLCommand, gMDB, XODBCReader)
        ' When there is no row or Modified is NULL, the caller's last modification time is
        ' returned instead.
        If XODBCReader.Read AndAlso Not IsDBNull(XODBCReader(0)) Then
            XReminderTime = XODBCReader(0).ToOADate
        Else
            XReminderTime = pDefaultModified
        End If
        XODBCReader.Close()
        If XOpenDB Then
            If Not IsNothing(gMDB) AndAlso gMDB.State = ConnectionState.Open Then gMDB.Close()
        End If
        Return XReminderTime
    End Function

#End Region

#End Region


End Class
