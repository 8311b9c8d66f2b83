' Edits one calendar event: it loads a new or existing CalendarEvent into text boxes, date pickers
' and time combos, keeps start, end and duration consistent while the user edits, and writes the
' values back when saving. CreateNewEvent or ModifyEvent has to run before the form loads, because
' OnLoad reads EditingEvent; they fill the time combos and set TimePeriod. OnLoad then stores a
' baseline in each control's Tag, and ControlChangedEvent compares against it to add or remove an
' asterisk in the title. The layout fields hold base positions, so the rows under the subject move
' down when the subject wraps to a second line. Saving goes through SaveEventForm and then
' reselects the event in the main form's calendar view; a find toolbar searches the subject,
' location and body in turn.
Imports XtremeCalendarControl
Imports System.Data.Odbc

Public Class FrmEvent

    ''' <summary>
    ''' Each new editor sets this in its constructor, so it points to the most recently constructed
    ''' one.
    ''' </summary>
    Public Shared Instance As FrmEvent

    ''' <summary>
    ''' OnLoad reads this event's reminder minutes and recurrence state, so it must be set before
    ''' the form loads.
    ''' </summary>
    Public EditingEvent As XtremeCalendarControl.CalendarEvent
    Public IsNewEvent As Boolean
    ''' <summary>
    ''' Length of one time-combo slot in 5-minute units, capped by config key 21; a day has
    ''' 288/TimePeriod slots and an hour has 12/TimePeriod slots.
    ''' </summary>
    Public TimePeriod As Integer
    ''' <summary>
    ''' ActualStartDate and ActualOccurences are handed to the recurrence dialog and read back from
    ''' it when the dialog closes with OK.
    ''' </summary>
    Public ActualStartDate As Date
    Public ActualOccurences As Integer
    Public RefreshCalendar As Boolean = False
    Public SaveAndClose As Boolean = True
    ''' <summary>
    ''' Rows: 0 is the calendar file name, 1 its folder, 2 whether the new event is copied there;
    ''' each column is one calendar.
    ''' </summary>
    Public TabCalendars(,) As Object
    Public LoadObjects As New LoadObjects(1)
    ''' <summary>
    ''' Filled by LoadReminder; row 0 holds the reminder minutes for each CmbReminderPeriod index.
    ''' </summary>
    Public TabPeriod(,) As Object

    ''' <summary>
    ''' Slot in FrmMain's new-event or edit-event form array; FormClosed clears this slot.
    ''' </summary>
    Private _ID As Integer
    ''' <summary>
    ''' OA date of the occurrence being edited, used after saving to find the day column in which
    ''' the event is selected; 0 means no date.
    ''' </summary>
    Private SelectedDate As Integer
    ''' <summary>
    ''' Stays False until OnLoad has taken the baseline, so ControlChangedEvent ignores changes made
    ''' while the form is being filled.
    ''' </summary>
    Private InitChangedEvent As Boolean = False
    ''' <summary>
    ''' Search state: FindObjectName names the control that holds the current match, FindDirection
    ''' is 1 after a forward hit and 2 after a backward hit, and each FindPoz is a 1-based position
    ''' for its control, where -1 means the search has not started there.
    ''' </summary>
    Private FindObjectName As String = Nothing
    Private FindDirection As Byte = Nothing
    Private FindPozSubject As Integer = -1
    Private FindPozLocation As Integer = -1
    Private FindPozBody As Integer = -1

    ''' <summary>
    ''' True when the end is at least one day after the start; the end combo then lists clock times
    ''' instead of durations counted from the start.
    ''' </summary>
    Private MoreOneDay As Boolean
    ''' <summary>
    ''' Whole days from the start picker to the end picker; dtStartDate_ValueChanged uses it to move
    ''' the end date along with the start date.
    ''' </summary>
    Private DayPeriod As Integer

    ''' <summary>
    ''' Base tops that assume no extra subject row; ChangeSubjectHeight adds the current extra
    ''' height to each of them.
    ''' </summary>
    Private TopLocation As Integer
    Private TopLblLocation As Integer
    Private TopPanel As Integer
    ''' <summary>
    ''' SubjectHeight is the subject box height for one line; BodyHeight is the body height when the
    ''' subject has no extra row.
    ''' </summary>
    Private SubjectHeight As Integer
    Private TopPanelLeft As Integer
    Private TopRecurrence As Integer
    Private TopAttribute As Integer
    Private TopLblAttribute As Integer
    Private TopBody As Integer
    Private BodyHeight As Integer

    ''' <summary>
    ''' The form registers itself as Instance and stays disabled until Load. Resize and
    ''' LocationChanged check Enabled, so they don't write size or position to VALUES.CFG while the
    ''' designer builds the form.
    ''' </summary>
    Public Sub New(ByVal pID As Integer)

        Instance = Me
        Me.Enabled = False
        _ID = pID

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            ' SetStartEnd rejects dates beyond this upper bound of the pickers.
            dtStartDate.MaxDate = New Date(4999, 12, 31, 0, 0, 0, 0)
            dtEndDate.MaxDate = New Date(4999, 12, 31, 0, 0, 0, 0)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub FrmEvent_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested

        ' Help opens only while the form is enabled, so not while one of its dialogs has disabled
        ' it; a new Form carrying the help icon serves as the owner.
        If sender.Enabled Then
            Dim lForm As New Form
            lForm.Icon = gHelpIcon
            Help.ShowHelp(lForm, gHelpFile, "event.htm")
        End If

    End Sub

    Private Sub FrmEvent_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            With FrmMain.Instance
                ' IsNewEvent chooses the array. tbrSave_Click moves a saved new event into the
                ' edit array and updates _ID, so the correct slot is freed.
                If IsNewEvent Then
                    .FrmNewEvent(_ID) = Nothing
                Else
                    .FrmEditEvent(_ID) = Nothing
                End If
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub mnuSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSearch.Click
        tbrFindText.Focus()
    End Sub

    ''' <summary>
    ''' Runs inside MyBase.OnLoad, before the rest of OnLoad. The form stays hidden while the labels
    ''' are translated and the saved geometry is applied; the Finally makes it visible again even
    ''' after an error.
    ''' </summary>
    Private Sub FrmEvent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            Try

                Me.Visible = False

                LblSubject.Text = TranslateText(232, "&Předmět", Nothing) & Colon()
                LblLocation.Text = TranslateText(233, "&Místo konání", Nothing) & Colon()
                LblStartDate.Text = TranslateText(234, "&Začátek", Nothing) & Colon()
                LblEndDate.Text = TranslateText(235, "&Konec", Nothing) & Colon()
                ChbAllDayEvent.Text = TranslateText(236, "&Celý den", Nothing)
                ChbReminder.Text = TranslateText(237, "Připom&enutí", Nothing)
                LblTypeEvent.Text = TranslateText(238, "&Druh", Nothing) & Colon()
                LblAttributeEvent.Text = TranslateText(239, "&Vlastnost", Nothing) & Colon()
                CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
                CmdRecurrence.Text = TranslateText(240, "Op&akování události", Nothing)
                CmdOK.Text = TranslateText(103, "&Uložit a zavřít", Nothing)
                CmdCopyToCalendars.Text = TranslateText(241, "Kopí&rovat do kalendářů", Nothing)
                tbrSave.Text = TranslateText(167, "&Uložit", Nothing).Replace("&", "")
                tbrDelete.Text = TranslateText(7, "Smazat", Nothing)
                tbrCopyEvent.Text = TranslateText(4, "Kopírovat", Nothing)
                tbrPriviewEvent.Text = TranslateText(5, "Náhled tisku", Nothing)
                tbrPrintEvent.Text = TranslateText(6, "Tisk", Nothing)
                tbrFind.Text = TranslateText(265, "&Hledat", Nothing).Replace("&", "") & Colon()
                tbrFindNext.Text = TranslateText(374, "Další", Nothing)
                tbrFindPrevious.Text = TranslateText(375, "Předchozí", Nothing)
                With FrmMain
                    TxtSubject.ContextMenuStrip = .ContextMenuText
                    TxtBody.ContextMenuStrip = .ContextMenuText
                End With

                ' Enabling the form arms the Enabled checks in Resize and LocationChanged. Both
                ' handlers are detached first, so applying the stored size and position does not
                ' save it straight back.
                Me.Enabled = True
                RemoveHandler Me.Resize, AddressOf FrmEvent_Resize
                RemoveHandler Me.LocationChanged, AddressOf FrmEvent_LocationChanged
                ' When both size keys read -999 nothing has been stored yet, so the designer size
                ' and position become the first saved values; otherwise the stored values are
                ' applied.
                If LoadConfig(26, False, "VALUES.CFG") = -999 AndAlso LoadConfig(27, False, "VALUES.CFG") = -999 Then
                    SaveConfig(26, Me.Width, "VALUES.CFG")
                    SaveConfig(27, Me.Height, "VALUES.CFG")
                    SaveConfig(28, Me.Location.X, "VALUES.CFG")
                    SaveConfig(29, Me.Location.Y, "VALUES.CFG")
                Else
                    Me.Width = LoadConfig(26, False, "VALUES.CFG")
                    Me.Height = LoadConfig(27, False, "VALUES.CFG")
                    Me.Location = New Point(LoadConfig(28, False, "VALUES.CFG"), LoadConfig(29, False, "VALUES.CFG"))
                End If
                ' A stored minimized state is replaced by normal, so the editor never opens
                ' minimized.
                If LoadConfig(30, False, "VALUES.CFG") = FormWindowState.Minimized Then
                    Me.WindowState = FormWindowState.Normal
                Else
                    Me.WindowState = LoadConfig(30, False, "VALUES.CFG")
                End If
                AddHandler Me.LocationChanged, AddressOf FrmEvent_LocationChanged
                Me.Visible = True
                AddHandler Me.Resize, AddressOf FrmEvent_Resize

            Catch ex As Exception
                AlertError(ex, Nothing)
            End Try

        Finally
            Me.Visible = True
        End Try

    End Sub

    ''' <summary>
    ''' The base call comes first so FrmEvent_Load runs. Then the reminder list is filled with the
    ''' event's minutes selected, the time panel is laid out, the baseline is stored, and only after
    ''' that is change tracking switched on.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        Try
            MyBase.OnLoad(e)

            LoadReminder(CmbReminderPeriod, TabPeriod, True, EditingEvent.ReminderMinutesBeforeStart, Nothing)
            SetRecurringEventPanel(True)
            SaveChangedEvent()
            InitChangedEvent = True
            ' Adding and then removing a space raises TextChanged now that the handle exists.
            ' TxtSubject_TextChanged then measures a subject that wraps and moves the rows below
            ' it.
            If TxtSubject.Text.Length > 0 Then
                TxtSubject.Text &= " "
                TxtSubject.Text = Mid(TxtSubject.Text, 1, TxtSubject.Text.Length - 1)
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub FrmEvent_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Try
            If Me.Enabled Then
                ' The window state is saved unless it is minimized, and the size is saved only in
                ' the normal state, each only when it differs from VALUES.CFG.
                If Me.WindowState <> FormWindowState.Minimized AndAlso LoadConfig(30, False, "VALUES.CFG") <> Me.WindowState Then SaveConfig(30, Me.WindowState, "VALUES.CFG")
                If Me.WindowState = FormWindowState.Normal Then
                    If LoadConfig(26, False, "VALUES.CFG") <> Me.Width OrElse LoadConfig(27, False, "VALUES.CFG") <> Me.Height Then
                        SaveConfig(26, Me.Width, "VALUES.CFG")
                        SaveConfig(27, Me.Height, "VALUES.CFG")
                    End If
                End If
                ' Turns the current body height into its base height: the body gets back the
                ' subject's old extra height and loses the new one. Example: the subject grows
                ' from one line (extra 0) to two (extra 21), so the body shrinks by 21 px;
                ' ChangeSubjectHeight(True) then applies BodyHeight as it is.
                BodyHeight = TxtBody.Height + TxtSubject.Height - SubjectHeight - ActualSubjectHeight(False)
                ChangeSubjectHeight(True)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub FrmEvent_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged

        Try
            ' The position is stored only in the normal window state, and only when it differs
            ' from the saved position.
            If Me.Enabled And Me.WindowState = FormWindowState.Normal AndAlso (LoadConfig(28, False, "VALUES.CFG") <> Me.Location.X OrElse LoadConfig(29, False, "VALUES.CFG") <> Me.Location.Y) Then
                SaveConfig(28, Me.Location.X, "VALUES.CFG")
                SaveConfig(29, Me.Location.Y, "VALUES.CFG")
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows pnlTimes for every event except a recurrence master and hides it for a master. The
    ''' Visible checks make the shift of pnlLeft, the recurrence button, the attribute row and the
    ''' body happen once per change; the body gives up or gets back the panel's height.
    ''' </summary>
    Private Sub SetRecurringEventPanel(Optional ByVal pInit As Boolean = True)

        If EditingEvent.RecurrenceState <> XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then

            If Not pnlTimes.Visible Then
                pnlLeft.Top += pnlTimes.Height
                CmdRecurrence.Top += +pnlTimes.Height
                LblAttributeEvent.Top += pnlTimes.Height
                MyComboAttribute.Top += pnlTimes.Height
                TxtBody.Top += pnlTimes.Height
                TxtBody.Height -= pnlTimes.Height
            End If
            pnlTimes.Visible = True
        Else
            If pnlTimes.Visible Then
                pnlLeft.Top -= pnlTimes.Height
                CmdRecurrence.Top -= +pnlTimes.Height
                LblAttributeEvent.Top -= pnlTimes.Height
                MyComboAttribute.Top -= pnlTimes.Height
                TxtBody.Top -= pnlTimes.Height
                TxtBody.Height += pnlTimes.Height
            End If
            pnlTimes.Visible = False
        End If
        ' The tops just moved become the new base layout.
        SetMainHeightTop(pInit)

    End Sub

    Private Sub SetMainHeightTop(ByVal pInit As Boolean)

        ' With pInit True the subject counts as one line, which is how OnLoad calls it; later
        ' calls subtract the real extra row, so the stored bases never include it.
        Dim SubjectHeight As Integer = ActualSubjectHeight(pInit)

        TopLocation = CmbLocation.Top - SubjectHeight
        TopPanel = pnlTimes.Top - SubjectHeight
        TopLblLocation = LblLocation.Top - SubjectHeight
        ' This is the field SubjectHeight, not the local variable of the same name, which holds
        ' the extra row height.
        Me.SubjectHeight = TxtSubject.Height - SubjectHeight
        TopPanelLeft = pnlLeft.Top - SubjectHeight
        TopRecurrence = CmdRecurrence.Top - SubjectHeight
        TopLblAttribute = LblAttributeEvent.Top - SubjectHeight
        TopAttribute = MyComboAttribute.Top - SubjectHeight
        TopBody = TxtBody.Top - SubjectHeight
        ' The body base is taller by the extra row; ChangeSubjectHeight(False) takes it off again.
        BodyHeight = TxtBody.Height + SubjectHeight
        ChangeSubjectHeight(False)

    End Sub

    ''' <summary>
    ''' Extra height the subject needs: 21 px when its last character is on line index 1 or later,
    ''' otherwise 0. It is capped at one row however many lines wrap, and pInit returns 0.
    ''' </summary>
    Private Function ActualSubjectHeight(Optional ByVal pInit As Boolean = False) As Integer

        If pInit Then Return 0
        TxtSubject.Refresh()
        Return 21 * Math.Min(TxtSubject.GetLineFromCharIndex(Len(TxtSubject.Text)), 1)

    End Function

    ''' <summary>
    ''' Places the rows below the subject at base plus extra. The body height subtracts the extra
    ''' only when pInitBody is False; callers that have already folded the change into BodyHeight
    ''' pass True.
    ''' </summary>
    Private Sub ChangeSubjectHeight(Optional ByVal pInitBody As Boolean = False)

        Dim ActualSubjectHeight As Integer = Me.ActualSubjectHeight(False)
        Dim ForInitBody As Integer = Me.ActualSubjectHeight(pInitBody)

        TxtSubject.Height = SubjectHeight + ActualSubjectHeight
        LblLocation.Top = TopLblLocation + ActualSubjectHeight
        With CmbLocation
            .Top = TopLocation + ActualSubjectHeight
            ' After it moves, the location combo is widened to the subject width and its selection
            ' is cleared.
            .Width = TxtSubject.Width
            .SelectionStart = 0
            .SelectionLength = 0
        End With
        pnlTimes.Top = TopPanel + ActualSubjectHeight
        pnlLeft.Top = TopPanelLeft + ActualSubjectHeight
        CmdRecurrence.Top = TopRecurrence + ActualSubjectHeight
        LblAttributeEvent.Top = TopLblAttribute + ActualSubjectHeight
        MyComboAttribute.Top = TopAttribute + ActualSubjectHeight
        TxtBody.Top = TopBody + ActualSubjectHeight
        TxtBody.Height = BodyHeight - ForInitBody

    End Sub

    Private Sub TxtSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSubject.TextChanged
        Try
            ' A RichTextBox on Windows raises TextChanged only once its handle exists; Mono raises
            ' it for text set before Load too (ModifyEvent), before SetMainHeightTop has stored the
            ' row positions, which would move the rows to the top.
            If Not TxtSubject.IsHandleCreated Then Exit Sub
            ' Same layout update as in Resize. Then the title marker is checked and the find
            ' positions are reset, because they no longer fit the changed text.
            BodyHeight = TxtBody.Height + TxtSubject.Height - SubjectHeight - ActualSubjectHeight(False)
            ChangeSubjectHeight(True)
            ControlChangedEvent()
            tbrFindText_TextChanged(Me, New System.EventArgs)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the location, type and attribute combos to LoadObjects to fill; CreateNewEvent and
    ''' ModifyEvent call this before they set selections on those combos.
    ''' </summary>
    Private Sub InitEvent()

        With LoadObjects
            .Locations = CmbLocation
            .MyComboType = MyComboType
            .MyComboAttribute = MyComboAttribute
            .Load()
        End With

        SaveAndClose = True

    End Sub

    ''' <summary>
    ''' Prepares the form for a new event. Start and end come from the main form's context event
    ''' when an event is selected, otherwise from the view selection. pCopyEvent supplies the
    ''' content and, with pPeriodFromCopy, the duration; the result is the range check from
    ''' SetStartEnd.
    ''' </summary>
    Public Function CreateNewEvent(ByVal pCopyEvent As CopyEventType, ByVal pPeriodFromCopy As Boolean) As Boolean

        Try
            Dim IsNextDay As Boolean = False

            InitEvent()
            EditingEvent = FrmMain.Instance.CalendarControl.DataProvider.CreateEvent()
            IsNewEvent = True
            ' Tag gets a string derived from the current time; ModifyEvent puts the event Id there
            ' instead.
            Me.Tag = Str(Now.ToOADate + Fix(Now.ToOADate))
            Me.Text = TranslateText(1, "Nová událost", Nothing)
            ChbAllDayEvent.Checked = False
            tbrDelete.Enabled = False
            ChbReminder.Checked = CBool(Load2Config(20, False, "VALUES2.CFG"))

            With FrmMain.Instance
                Dim StartDate As Date
                Dim EndDate As Date
                ' The right-clicked event counts only while the view still has selected events,
                ' and only its start and all-day flag are taken.
                If Not IsNothing(.ContextEvent) AndAlso .CalendarControl.ActiveView.GetSelectedEvents.Count > 0 Then
                    StartDate = .ContextEvent.StartTime
                    ChbAllDayEvent.Checked = .ContextEvent.AllDayEvent
                Else
                    With .CalendarControl
                        .ActiveView.GetSelection(StartDate, EndDate, ChbAllDayEvent.Checked)
                        ' IsNextDay marks a selection longer than one default unit. In week or
                        ' month view that is more than one day; in other views it is more than one
                        ' day for all-day, or more than key 21 × 5 minutes for timed events.
                        ' Example: key 21 = 6 and a day-view selection 9:00–10:00 is 60 > 30
                        ' minutes, so IsNextDay.
                        If (.ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarWeekView OrElse .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarMonthView) Then

                            If StartDate.AddDays(1) < EndDate Then IsNextDay = True

                        ElseIf (ChbAllDayEvent.Checked AndAlso StartDate.AddDays(1) < EndDate) OrElse (Not ChbAllDayEvent.Checked AndAlso StartDate.AddMinutes(LoadConfig(21, False, "VALUES.CFG") * 5) < EndDate) Then

                            IsNextDay = True

                        End If
                    End With
                End If

                If IsNextDay Then
                    If ChbAllDayEvent.Checked Then
                        ' An all-day end at midnight is exclusive, so it moves back a day to show
                        ' the last included day, unless that would fall before the start. Example:
                        ' Mon 00:00–Wed 00:00 gives an end of Tue 00:00, and then the key 22
                        ' minutes are added so the time combos get a length.
                        EndDate = IIf(EndDate.Date = EndDate AndAlso EndDate.AddDays(-1) >= StartDate, EndDate.AddDays(-1), EndDate)
                        If EndDate.Date = EndDate Then EndDate = EndDate.AddMinutes(LoadConfig(22, False, "VALUES.CFG"))
                    End If
                Else
                    ' The copy's duration is used unless an all-day event is copied into a timed
                    ' slot. OA dates count days, so × 60 × 24 gives minutes: 10:00–11:30 is 0.0625
                    ' days, which is 90 minutes.
                    If Not IsNothing(pCopyEvent) AndAlso (Not pCopyEvent.AllDayEvent OrElse ChbAllDayEvent.Checked) AndAlso pPeriodFromCopy Then
                        EndDate = StartDate.AddMinutes((pCopyEvent.EndTime.ToOADate - pCopyEvent.StartTime.ToOADate) * 60 * 24)
                        EndDate = IIf(EndDate.Date = EndDate AndAlso EndDate.AddDays(-1) >= StartDate, EndDate.AddDays(-1), EndDate)
                        If ChbAllDayEvent.Checked AndAlso EndDate.Date = EndDate Then EndDate = EndDate.AddMinutes(LoadConfig(22, False, "VALUES.CFG"))
                    Else
                        ' Otherwise the end is the start plus the default length from key 22, in
                        ' minutes.
                        EndDate = StartDate.AddMinutes(LoadConfig(22, False, "VALUES.CFG"))
                    End If
                End If
                CreateNewEvent = SetStartEnd(StartDate, EndDate)

                ' Without a copy source the reminder, attribute and type come from config
                ' defaults. With one they are copied, and its reminder flag replaces the config
                ' default set earlier.
                If IsNothing(pCopyEvent) Then
                    EditingEvent.ReminderMinutesBeforeStart = LoadConfig(64, False, "VALUES.CFG")
                    MyComboAttribute.MySelectedIndex = LoadConfig(66, False, "VALUES.CFG")
                    MyComboType.MySelectedIndex = LoadConfig(65, False, "VALUES.CFG")
                Else
                    With pCopyEvent
                        TxtSubject.Text = .Subject
                        CmbLocation.Text = .Location
                        TxtBody.Text = .Body
                        ChbReminder.Checked = .Reminder
                        EditingEvent.ReminderMinutesBeforeStart = .ReminderMinutesBeforeStart
                        MyComboAttribute.MySelectedIndex = .Label
                        MyComboType.MySelectedIndex = .BusyStatus
                    End With
                End If

            End With

            ' Config key 101 decides whether the copy-to-calendars button is offered for new
            ' events.
            If CBool(LoadConfig(101, False, "VALUES.CFG")) Then CmdCopyToCalendars.Visible = True

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Loads an existing event. pEventId goes into Tag, and pActualStartDate, the date of the
    ''' chosen occurrence, is kept for the recurrence dialog and for reselecting the event after
    ''' saving.
    ''' </summary>
    Public Sub ModifyEvent(ByVal pModEvent As XtremeCalendarControl.CalendarEvent, ByVal pEventId As Double, ByVal pActualStartDate As Date)

        Try
            Dim StartDate As Date
            Dim EndDate As Date

            InitEvent()

            ActualStartDate = pActualStartDate
            SelectedDate = pActualStartDate.Date.ToOADate
            EditingEvent = pModEvent
            IsNewEvent = False
            Me.Tag = pEventId
            Me.Text = TranslateText(102, "Oprava události", Nothing)

            With EditingEvent
                TxtSubject.Text = .Subject
                CmbLocation.Text = .Location
                TxtBody.Text = .Body
                ChbAllDayEvent.Checked = .AllDayEvent
                ChbReminder.Checked = .Reminder
                MyComboAttribute.MySelectedIndex = .Label
                MyComboType.MySelectedIndex = .BusyStatus

                If .RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring OrElse .RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceException Then

                    StartDate = .StartTime
                    ' An exclusive midnight end is shown as the previous day when that stays on or
                    ' after the start; SetEventObject adds the day back.
                    EndDate = IIf(.EndTime.Date = .EndTime AndAlso .EndTime.AddDays(-1) >= StartDate, .EndTime.AddDays(-1), .EndTime)
                    SetStartEnd(StartDate, EndDate)
                    ' Exceptions can't change their recurrence, so only plain events enable the
                    ' button.
                    CmdRecurrence.Enabled = .RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring
                Else
                    ' Occurrences and masters take their times from the recurrence pattern.
                    SetStartEndRecurrence()
                End If

            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the coarsest slot, in 5-minute units, that hits pMinute exactly: 0 gives 12 (one
    ''' hour), multiples of 30 give 6, multiples of 15 give 3, anything else gives 1.
    ''' </summary>
    Private Function GetTimePeriod(ByVal pMinute As Integer)

        If pMinute > 0 Then
            If pMinute Mod 30 = 0 Then
                Return 6
            ElseIf pMinute Mod 15 = 0 Then
                Return 3
            Else
                Return 1
            End If
        Else
            Return 12
        End If

    End Function

    ''' <summary>
    ''' Both pickers get the event's start date, the times come from the pattern start plus its
    ''' duration, and DayPeriod 0 keeps both pickers on one date.
    ''' </summary>
    Private Sub SetStartEndRecurrence()

        Dim DateStart As Date

        With EditingEvent
            dtStartDate.Value = .StartTime.Date
            dtEndDate.Value = .StartTime.Date

            Dim RecurrenceStartTime As Date = .RecurrencePattern.StartTime
            Dim RecurrenceEndTime As Date = RecurrenceStartTime.AddMinutes(.RecurrencePattern.DurationMinutes)
            ' The slot is fine enough for both pattern times. Example: 8:45 to 9:30 with key 21 =
            ' 6 gives min(6, 3, 6) = 3, so slots are 15 minutes.
            TimePeriod = Math.Min(Math.Min(LoadConfig(21, False, "VALUES.CFG"), GetTimePeriod(RecurrenceStartTime.Minute)), GetTimePeriod(RecurrenceEndTime.Minute))
            DateStart = New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 0, 0, 0)

            ' There are 288 five-minute units per day, so 288/TimePeriod items, each formatted
            ' from today's midnight plus its slot offset.
            For j As Integer = 0 To (288 / TimePeriod) - 1
                CmbStartTime.Items.Add(DateStart.ToShortTimeString)
                DateStart = DateStart.AddMinutes(TimePeriod * 5)
            Next
            DayPeriod = 0
            UpdateStartEndTimeCombo(RecurrenceStartTime, RecurrenceEndTime, CmbStartTime, CmbEndTime)
        End With

    End Sub

    ''' <summary>
    ''' Builds the start combo and records DayPeriod. The pickers and time combos are filled only
    ''' when both dates fit the pickers' range, and that check is the return value; clock times live
    ''' in the combos, dates in the pickers.
    ''' </summary>
    Public Function SetStartEnd(ByVal pStartSelection As Date, ByVal pEndSelection As Date) As Boolean

        Try
            Dim StartDate As Date
            Dim StartDateTime As Date = pStartSelection.Date
            Dim EndDateTime As Date = pStartSelection
            Dim EndDate As Date = pEndSelection.Date
            Dim EndDateTime1 As Date = pEndSelection

            ' Example: 9:15 to 10:00 with key 21 = 6 gives min(6, 3, 12) = 3, so 96 slots of 15
            ' minutes.
            TimePeriod = Math.Min(Math.Min(LoadConfig(21, False, "VALUES.CFG"), GetTimePeriod(EndDateTime.Minute)), GetTimePeriod(EndDateTime1.Minute))
            StartDate = New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 0, 0, 0)

            For j As Integer = 0 To (288 / TimePeriod) - 1
                CmbStartTime.Items.Add(StartDate.ToShortTimeString)
                StartDate = StartDate.AddMinutes(TimePeriod * 5)
            Next
            ' Whole days from the start date to the end date; OA dates differ by 1 for each day.
            DayPeriod = EndDate.ToOADate - StartDateTime.ToOADate
            SetStartEnd = StartDateTime >= dtStartDate.MinDate AndAlso EndDate <= dtEndDate.MaxDate
            If SetStartEnd Then
                dtStartDate.Value = StartDateTime
                UpdateStartEndTimeCombo(EndDateTime, EndDateTime1, CmbStartTime, CmbEndTime)
                dtEndDate.Value = EndDate
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Selects the start slot and rebuilds the end combo. Within one day the end items are
    ''' durations from the start: item j is start plus j slots, labelled with hours and minutes. A
    ''' span of a day or more lists clock times instead.
    ''' </summary>
    Public Sub UpdateStartEndTimeCombo(ByVal pStartTime As Date, ByVal pEndTime As Date, ByRef pCmbStartTime As ComboBox, ByRef pCmbEndTime As ComboBox)

        Try
            Dim DateStart As Date
            Dim TimePeriodLabel As String
            Dim MinutesLabel As String

            If pEndTime.ToOADate - pStartTime.ToOADate >= 1 Then
                MoreOneDay = True
            Else
                MoreOneDay = False
            End If

            If pStartTime.Hour = 0 And pStartTime.Minute = 0 Then
                pCmbStartTime.SelectedIndex = 0
            Else
                ' Slot index = Hour × 12/TimePeriod + Minute/(5 × TimePeriod). Example: 9:15 with
                ' TimePeriod 3 gives 36 + 1 = 37.
                pCmbStartTime.SelectedIndex = ((pStartTime.Hour * 12) / TimePeriod + pStartTime.Minute / (TimePeriod * 5))
            End If

            pCmbEndTime.Items.Clear()
            If MoreOneDay Then
                For j As Integer = 0 To (288 / TimePeriod) - 1
                    pCmbEndTime.Items.Add(pCmbStartTime.Items(j))
                Next
            Else

                ' Date ticks are 100 ns, so 3,000,000,000 ticks make 5 minutes and the first item
                ' shows the start time. Example: index 37 with TimePeriod 3 gives 37 × 15 min =
                ' 9:15.
                DateStart = New Date(pCmbStartTime.SelectedIndex * 3000000000 * TimePeriod)
                pCmbEndTime.Items.Add(DateStart.ToShortTimeString & " (" & NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", 0) & ")")

                For j As Integer = 1 To (288 / TimePeriod) - 1
                    ' The hour wording depends on the whole hours: under one, exactly one, two to
                    ' four, and five or more each use a different translated phrase, with its #
                    ' removed.
                    If j < 12 / TimePeriod Then
                        TimePeriodLabel = ""
                    ElseIf j < (12 / TimePeriod) * 2 Then
                        TimePeriodLabel = " " & TranslateText(64, "hodina", Nothing)
                    ElseIf j < (12 / TimePeriod) * 5 Then
                        TimePeriodLabel = " " & NumberToCross(TranslateText(65, "3 hodiny", Nothing)).Replace("#", "").Trim
                    Else
                        TimePeriodLabel = " " & NumberToCross(TranslateText(63, "5 hodin", Nothing)).Replace("#", "").Trim
                    End If
                    ' Minutes left over after the whole hours. Example: TimePeriod 3 and j = 5
                    ' give 5 Mod 4 = 1, so 15 minutes, and floor(5/4) = 1 hour; the two parts are
                    ' joined by translated text 34.
                    If j Mod (12 / TimePeriod) > 0 Then
                        MinutesLabel = NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", (j Mod (12 / TimePeriod)) * TimePeriod * 5)
                    Else
                        MinutesLabel = ""
                    End If
                    DateStart = DateStart.AddMinutes(TimePeriod * 5)
                    pCmbEndTime.Items.Add(DateStart.ToShortTimeString & " (" & IIf(Math.Floor(j / (12 / TimePeriod)) > 0, Math.Floor(j / (12 / TimePeriod)) & TimePeriodLabel & IIf(MinutesLabel = "", "", " " & TranslateText(34, "a", Nothing) & " "), "") & MinutesLabel & ")")

                Next
            End If
            If MoreOneDay Then
                ' In clock mode the end index is the end time's own slot.
                pCmbEndTime.SelectedIndex = pEndTime.Hour * (12 / TimePeriod) + pEndTime.Minute / (TimePeriod * 5)
            Else
                ' In duration mode the index is the end slot minus the start slot. When the end's
                ' HH:mm sorts before the start's, it is the slots left until midnight plus the end
                ' slot. Example: 22:00 to 01:00 with hourly slots gives 24 − 22 + 1 = 3.
                pCmbEndTime.SelectedIndex = pEndTime.Hour * (12 / TimePeriod) + pEndTime.Minute / (TimePeriod * 5) + IIf(Format(pEndTime, "HH:mm") >= Format(pStartTime, "HH:mm"), -(pStartTime.Hour * (12 / TimePeriod) + pStartTime.Minute / (TimePeriod * 5)), 288 / TimePeriod - pStartTime.Hour * (12 / TimePeriod) - pStartTime.Minute / (TimePeriod * 5))
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When the start changes, the end is rebuilt and the duration index is kept. The end is start
    ''' index plus duration index slots, wrapped by one day, on the end picker's date. Example:
    ''' hourly slots, start 23 and duration 2 give 25 − 24 = 1, so 01:00. In clock mode the combos
    ''' are rebuilt only when the span has dropped under a day.
    ''' </summary>
    Private Sub CmbStartTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbStartTime.SelectedIndexChanged

        Try
            Dim dtStart As Date
            Dim dtEnd As Date

            ' These handlers do nothing while the form is hidden, so filling the controls before
            ' the form is shown and during Load does not trigger them.
            If Me.Visible Then

                dtStart = dtStartDate.Value.AddHours(CmbStartTime.SelectedIndex / (12 / TimePeriod))
                If MoreOneDay Then
                    dtEnd = dtEndDate.Value.AddHours(CmbEndTime.SelectedIndex / (12 / TimePeriod))
                Else
                    dtEnd = dtEndDate.Value.AddHours((CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex + IIf(CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex >= 288 / TimePeriod, -(288 / TimePeriod), 0)) / (12 / TimePeriod))
                End If
                If Not MoreOneDay Or (dtEnd.ToOADate - dtStart.ToOADate < 1) Then
                    UpdateStartEndTimeCombo(dtStart, dtEnd, CmbStartTime, CmbEndTime)
                End If

                ControlChangedEvent()
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the end date in step with a duration that crosses midnight. When the dates are equal
    ''' and start plus duration runs past the last slot, the end date moves forward a day; a one-day
    ''' gap whose duration fits inside the day moves it back. Those picker changes run
    ''' dtEndDate_ValueChanged, which rebuilds the combos. Otherwise the combos are rebuilt only
    ''' when the span crosses one day in either direction.
    ''' </summary>
    Private Sub CmbEndTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbEndTime.SelectedIndexChanged

        Try
            Dim dtStart As Date
            Dim dtEnd As Date

            If Me.Visible Then

                If DayPeriod = 0 AndAlso (CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex) > ((288 / TimePeriod) - 1) Then
                    dtEndDate.Value = dtEndDate.Value.AddDays(1)
                ElseIf Not MoreOneDay And DayPeriod = 1 AndAlso (CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex) <= ((288 / TimePeriod) - 1) Then
                    dtEndDate.Value = dtEndDate.Value.AddDays(-1)
                Else
                    dtStart = dtStartDate.Value.AddHours(CmbStartTime.SelectedIndex / (12 / TimePeriod))
                    If MoreOneDay Then
                        dtEnd = dtEndDate.Value.AddHours(CmbEndTime.SelectedIndex / (12 / TimePeriod))
                    Else
                        dtEnd = dtEndDate.Value.AddHours((CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex + IIf(CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex >= 288 / TimePeriod, -(288 / TimePeriod), 0)) / (12 / TimePeriod))
                    End If
                    If (dtEnd.ToOADate - dtStart.ToOADate >= 1 And Not MoreOneDay) Or (dtEnd.ToOADate - dtStart.ToOADate < 1 And MoreOneDay) Then
                        UpdateStartEndTimeCombo(dtStart, dtEnd, CmbStartTime, CmbEndTime)
                    End If
                End If

                ControlChangedEvent()
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub dtStartDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtStartDate.ValueChanged
        Try
            If Me.Visible Then
                ' Moving the start date moves the end date by DayPeriod, so the span stays the
                ' same.
                dtEndDate.Value = dtStartDate.Value.AddDays(DayPeriod)
                ControlChangedEvent()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub dtEndDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtEndDate.ValueChanged

        Try
            If Me.Visible Then
                ' An end before the start pulls the start along. DayPeriod is set to 0 first, so
                ' the start handler this triggers puts the end on the start date instead of
                ' shifting it again.
                If dtStartDate.Value > dtEndDate.Value Then
                    dtStartDate.Value = dtEndDate.Value
                    DayPeriod = 0
                End If
                ' Then the span and the time combos are recomputed through the start-time handler.
                DayPeriod = dtEndDate.Value.ToOADate - dtStartDate.Value.ToOADate
                CmbStartTime_SelectedIndexChanged(Me, New System.EventArgs)
                ControlChangedEvent()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub ChbAllDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbAllDayEvent.CheckedChanged

        ' The time combos apply only to timed events; SetEventObject ignores them for all-day
        ' events.
        CmbStartTime.Visible = Not ChbAllDayEvent.Checked
        CmbEndTime.Visible = Not ChbAllDayEvent.Checked
        ControlChangedEvent()

    End Sub

    Private Sub ChbReminder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChbReminder.CheckedChanged

        CmbReminderPeriod.Enabled = ChbReminder.Checked
        CmdReminders.Enabled = ChbReminder.Checked
        ControlChangedEvent()

    End Sub

    Private Sub CmdReminders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdReminders.Click

        ' The form is disabled while the reminder list dialog is open. On OK the list is reloaded
        ' and the currently selected minutes stay selected.
        Me.Enabled = False

        Try

            Dim FrmRem As New FrmRemindersList
            If FrmRem.ShowDialog = Windows.Forms.DialogResult.OK Then LoadReminder(CmbReminderPeriod, TabPeriod, True, TabPeriod(0, CmbReminderPeriod.SelectedIndex), Nothing)

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
        Me.Enabled = True

    End Sub

    Private Sub TxtSubject_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TxtBody.LinkClicked, TxtSubject.LinkClicked

        Try
            ' Links in the subject or body open through the shell; if that fails, a message
            ' suggests opening them in a browser.
            System.Diagnostics.Process.Start(e.LinkText)
        Catch ex As Exception
            MsgBox(TranslateText(427, "Nelze otevřít webové stránky ""#""!", Nothing).Replace("#", e.LinkText) & vbNewLine & TranslateText(428, "Zkuste je otevřít přes Váš internetový prohlížeč.", Nothing), MsgBoxStyle.Information, gInformation)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the recurrence dialog on a clone of the event or its master, so Cancel leaves
    ''' EditingEvent as it was. Spans of a day or more are refused.
    ''' </summary>
    Private Sub CmdRecurrence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRecurrence.Click

        Try
            If IsActiveCalendar(True, True) Then
                If MoreOneDay Then
                    MsgBox(TranslateText(242, "Opakování události nelze zvolit za časové období delší než jeden den!", Nothing), MsgBoxStyle.Information, gInformation)
                Else
                    Dim myFrmRecurrence As New FrmRecurrence

                    ' Occurrences and exceptions are edited through their pattern's master.
                    If EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence OrElse EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceException Then EditingEvent = EditingEvent.RecurrencePattern.MasterEvent
                    If EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then

                        Dim myODBCconn As OdbcConnection
                        Dim myODBCrd As OdbcDataReader

                        ' Reads the pattern's custom-properties text from the calendar database.
                        ' When it contains the marker searched for below, the dialog's two group
                        ' boxes and its start date are disabled.
                        OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), myODBCconn)
                        SelectODBC("SELECT CustomPropertiesXMLData FROM recurrencepattern WHERE RecurrencePatternID=" & EditingEvent.RecurrencePattern.Id, myODBCconn, myODBCrd, False)
                        If myODBCrd.Read AndAlso Not IsDBNull(myODBCrd(0)) AndAlso InStrRev(myODBCrd(0), "occrmd_start[") > 0 Then
                            With myFrmRecurrence
                                .GroupBox1.Enabled = False
                                .GroupBox2.Enabled = False
                                .dtStartDate.Enabled = False
                            End With
                        End If
                        If Not IsNothing(myODBCconn) AndAlso myODBCconn.State = ConnectionState.Open Then myODBCconn.Close()
                    End If

                    With myFrmRecurrence
                        .MyEvent = EditingEvent.CloneEvent
                        .lCmbStartTime = CmbStartTime
                        .lCmbEndTime = CmbEndTime
                        .ChbAllDayEvent.Checked = ChbAllDayEvent.Checked
                        ' Plain events start the dialog on the picker date; recurring ones start
                        ' on the master's start date.
                        If .MyEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring Then
                            .dtStartDate.Value = dtStartDate.Value
                        Else
                            .dtStartDate.Value = .MyEvent.StartTime.Date
                        End If
                        .lActualStartDate = ActualStartDate
                        .lActualOccurences = ActualOccurences
                        .lTimePeriod = TimePeriod
                        Me.Enabled = False
                        ' On OK the dialog's times and dates are copied back, EditingEvent becomes
                        ' the dialog's event, and the panel is laid out for the new state while
                        ' keeping the current subject extra. The title is marked changed because
                        ' ControlChangedEvent does not compare recurrence.
                        If .ShowDialog = DialogResult.OK Then
                            Me.Update()
                            ActualOccurences = Val(.TxtOccurences.Text)
                            ActualStartDate = .dtEndDate.Value
                            .SetPeriod(.CmbStartTime, CmbStartTime)
                            .SetPeriod(.CmbEndTime, CmbEndTime)
                            ChbAllDayEvent.Checked = .ChbAllDayEvent.Checked
                            dtStartDate.Value = .dtStartDate.Value
                            EditingEvent = .MyEvent
                            SetRecurringEventPanel(False)
                            SetChangedEvent()
                        End If
                    End With
                    Me.Enabled = True
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
            Me.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Copies the form into EditingEvent. With pSetTimes, only plain events and exceptions take
    ''' times from the pickers and combos; masters and occurrences keep their pattern times. The
    ''' all-day flag is written whenever pSetTimes is True.
    ''' </summary>
    Private Sub SetEventObject(Optional ByVal pSetTimes As Boolean = True)

        Dim MoreHour As Double
        With EditingEvent
            If pSetTimes Then
                If .RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring OrElse .RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceException Then
                    If ChbAllDayEvent.Checked Then
                        .StartTime = dtStartDate.Value
                        .EndTime = dtEndDate.Value
                    Else
                        .StartTime = dtStartDate.Value.AddHours(CmbStartTime.SelectedIndex / (12 / TimePeriod))
                        If MoreOneDay Then
                            .EndTime = dtEndDate.Value.AddHours(CmbEndTime.SelectedIndex / (12 / TimePeriod))
                        Else
                            ' Same duration arithmetic as in CmbStartTime_SelectedIndexChanged:
                            ' hours = (start slots + duration slots, wrapped by one day) / slots
                            ' per hour.
                            MoreHour = (CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex + IIf(CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex >= 288 / TimePeriod, -(288 / TimePeriod), 0)) / (12 / TimePeriod)
                            .EndTime = dtEndDate.Value.AddHours(MoreHour)
                        End If
                    End If
                    ' A midnight end on a later day was shown inclusive, so one day is added back.
                    ' Example: all-day Mon–Tue in the pickers becomes Mon 00:00 to Wed 00:00.
                    If .StartTime.Date < .EndTime.Date AndAlso .EndTime.Date = .EndTime Then .EndTime = .EndTime.AddDays(1)
                End If
                .AllDayEvent = ChbAllDayEvent.Checked
            End If

            .Subject = TxtSubject.Text
            .Location = CmbLocation.Text.TrimEnd()
            .Body = TxtBody.Text
            .Label = MyComboAttribute.MySelectedIndex()
            .BusyStatus = MyComboType.MySelectedIndex()
            .Reminder = ChbReminder.Checked
            ' The minutes come from row 0 of TabPeriod at the selected index; without a reminder
            ' the stored minutes are left as they were.
            If ChbReminder.Checked Then .ReminderMinutesBeforeStart = TabPeriod(0, CmbReminderPeriod.SelectedIndex)
        End With

    End Sub

    ''' <summary>
    ''' Applies the form to EditingEvent and saves through SaveEventForm. On success the event is
    ''' selected in the main calendar view; on failure the snapshot restores the event's earlier
    ''' values.
    ''' </summary>
    Public Sub SaveEvent(Optional ByVal pSetTimes As Boolean = True, Optional ByVal pSaveAndClose As Boolean = True)

        Try
            If IsActiveCalendar(True, True) Then
                Dim EditingEventOriginal As New OriginalValues(EditingEvent)

                SetEventObject(pSetTimes)
                If LoadConfig(85, False, "VALUES.CFG") = 0 Then SaveLocation(EditingEvent.Location)
                ' The form closes before the save, and FormClosed frees its slot, while the save
                ' goes on using EditingEvent.
                If pSaveAndClose Then Me.Close()

                Dim mySaveEventForm As New SaveEventForm(EditingEvent, IsNewEvent)
                With FrmMain.Instance

                    If mySaveEventForm.Saved Then
                        With .CalendarControl
                            ' New events, plain events, exceptions and a missing date are selected
                            ' on the event's start date; recurring edits keep the occurrence date
                            ' set in ModifyEvent.
                            If IsNewEvent OrElse SelectedDate = 0 OrElse EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring OrElse EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceException Then SelectedDate = EditingEvent.StartTime.Date.ToOADate

                            If SelectedDate > 0 Then
                                Dim _selected As Boolean = False

                                For j As Integer = 0 To .ActiveView.DaysCount - 1
                                    If .ActiveView.Days(j).Date = Date.FromOADate(SelectedDate) Then
                                        For k As Integer = 0 To .ActiveView.Days(j).ViewEventsCount - 1
                                            Dim ViewEvent As XtremeCalendarControl.CalendarEvent = .ActiveView.Days(j).ViewEvents(k).Event
                                            ' A view event matches in three cases: both are plain
                                            ' or exceptions with the same Id, both are a master or
                                            ' an occurrence of the same master, or both are
                                            ' exceptions of the same master.
                                            If ((EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring OrElse EditingEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException) AndAlso (ViewEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring OrElse ViewEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException) AndAlso ViewEvent.Id = EditingEvent.Id) OrElse ((EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster OrElse EditingEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence) AndAlso (ViewEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster OrElse ViewEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence) AndAlso ViewEvent.RecurrencePattern.MasterEventId = EditingEvent.RecurrencePattern.MasterEventId) OrElse ((EditingEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceException AndAlso ViewEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceException) AndAlso ViewEvent.RecurrencePattern.MasterEventId = EditingEvent.RecurrencePattern.MasterEventId) Then
                                                .ActiveView.ResetSelection()
                                                .ActiveView.UnselectAllEvents()
                                                .ActiveView.SelectViewEvent(.ActiveView.Days(j).ViewEvents(k), True)
                                                _selected = True
                                                ' Exit For leaves only the inner loop; _selected
                                                ' then stops the outer one.
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If _selected Then Exit For
                                Next
                            End If
                        End With
                        ' Copying to other calendars happens only for a new event, after it has
                        ' been saved and has an Id.
                        If IsNewEvent Then CopyNewEventToCalendars()
                        If RefreshCalendar Then
                            .RefreshActualCalendar(True, True)
                            If Not IsNothing(.FrmFindEvents) AndAlso .FrmFindEvents.Visible AndAlso Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen Then .ControlFindEvents(EditingEvent)
                        End If
                    Else
                        ' A failed save puts the event's earlier values back, so the calendar
                        ' keeps the unsaved object unchanged.
                        EditingEventOriginal.ReturnOriginalValue()
                    End If
                    EditingEventOriginal = Nothing
                    If pSaveAndClose Then EditingEvent = Nothing
                End With

            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the saved event, and its pattern when it recurs, from the current database to every
    ''' checked calendar other than the current file. One source connection serves all targets, and
    ''' each target is opened and closed in turn. Missing files are collected and listed in one
    ''' message at the end.
    ''' </summary>
    Private Sub CopyNewEventToCalendars()

        If Not IsNothing(TabCalendars) Then
            Dim path As String = DecodePath(Nothing)
            Dim file As String = DecodeFile(Nothing)
            Dim copyRecord As New CopyRecordsEvent
            Dim CopyFromCode As Integer
            Dim CopyFromRecCode As Integer
            Dim myODBCconn As OdbcConnection
            Dim myODBCconnTo As OdbcConnection
            Dim lCalendars As String

            With EditingEvent
                CopyFromCode = .Id
                If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring Then
                    CopyFromRecCode = 0
                Else
                    CopyFromRecCode = .RecurrencePattern.Id
                End If
            End With

            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & path & file, myODBCconn)
            For j As Integer = 0 To UBound(TabCalendars, 2)

                ' Row 2 is the checked flag; row 1 followed by row 0 gives the file path.
                If TabCalendars(2, j) AndAlso TabCalendars(0, j) <> file Then

                    If System.IO.File.Exists(TabCalendars(1, j) & TabCalendars(0, j)) Then

                        OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & TabCalendars(1, j) & TabCalendars(0, j), myODBCconnTo)
                        Try
                            copyRecord.CopyEvent(myODBCconn, myODBCconnTo, CopyFromCode, CopyFromRecCode, EditingEvent.Label + 1)
                        Catch ex As Exception
                            ' An error text containing the ODBC driver's general error prefix is
                            ' shown as a write-permission message that names the target file; any
                            ' other error goes to AlertError. In both cases the loop goes on with
                            ' the next calendar.
                            If InStr(ex.Message, "ERROR [HY000] [Microsoft]") > 0 Then
                                MsgBox(TranslateText(360, "Nemáte povolen zápis do složky, kde máte založeny plánovací kalendáře (databázové soubory MDB), do kterých se kopíruje nově uložená událost. Pro tuto složku nastavte sdílení a zabezpečení pro čtení a zápis.", Nothing) & vbNewLine & vbNewLine & TranslateText(35, "PŮVOD CHYBY", Nothing) & Colon() & vbNewLine & TabCalendars(1, j) & TabCalendars(0, j), MsgBoxStyle.Critical, gError)
                            Else
                                AlertError(ex, Nothing)
                            End If
                        End Try

                        If Not IsNothing(myODBCconnTo) AndAlso myODBCconnTo.State = ConnectionState.Open Then
                            myODBCconnTo.Close()
                        End If
                    Else
                        lCalendars &= vbNewLine & " - " & TabCalendars(0, j).Replace(".MDB", "")
                    End If
                End If
            Next
            If Not IsNothing(myODBCconn) AndAlso myODBCconn.State = ConnectionState.Open Then myODBCconn.Close()
            If Not IsNothing(lCalendars) Then MsgBox(TranslateText(243, "Při kopírování nové události do vybraných kalendářů nebyly nalezeny následující kalendáře:", Nothing) & lCalendars, MsgBoxStyle.Exclamation, gExclamation)
        End If

    End Sub

    ''' <summary>
    ''' Lets the user tick target calendars. The ticks are stored in row 2 of TabCalendars, and the
    ''' button turns bold when more than one is ticked.
    ''' </summary>
    Private Sub CmdCopyToCalendars_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCopyToCalendars.Click

        Me.Enabled = False

        Try

            Dim myFrmCopyToCalendars As New FrmCopyToCalendars
            With myFrmCopyToCalendars
                Dim CalendarsCount As Integer
                If Not IsNothing(TabCalendars) Then
                    ' The name in column 0 is blanked while BubbleSort runs and is then set to the
                    ' main calendar's file name.
                    TabCalendars(0, 0) = Nothing
                    BubbleSort(TabCalendars)
                    TabCalendars(0, 0) = gMainCalendar & ".MDB"
                End If
                .TabCalendars = TabCalendars
                If .ShowDialog = DialogResult.OK Then
                    TabCalendars = .TabCalendars
                    CalendarsCount = 0
                    For j As Integer = 0 To UBound(TabCalendars, 2)
                        TabCalendars(2, j) = .ChlbCalendars.GetItemChecked(j)
                        If .ChlbCalendars.GetItemChecked(j) Then CalendarsCount += 1
                    Next
                    If CalendarsCount > 1 Then
                        CmdCopyToCalendars.Font = New System.Drawing.Font(CmdCopyToCalendars.Font, FontStyle.Bold)
                    Else
                        CmdCopyToCalendars.Font = New System.Drawing.Font(CmdCopyToCalendars.Font, FontStyle.Regular)
                    End If
                End If
            End With

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
        Me.Enabled = True

    End Sub

    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click

        SaveEvent(True, True)

    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Saves without closing and takes a new baseline, so the title marker clears; a new event
    ''' becomes an edited one.
    ''' </summary>
    Private Sub tbrSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrSave.Click, mnuSave.Click

        Try
            If Not IsNewEvent Then SaveAndClose = False
            SaveEvent(True, False)
            SaveChangedEvent()
            Me.Text = TranslateText(102, "Oprava události", Nothing)
            If IsNewEvent Then
                ' Copying runs only for new events, so the selection is dropped and the button
                ' hidden.
                TabCalendars = Nothing
                Me.Tag = EditingEvent.Id
                With FrmMain.Instance
                    Dim Index As Integer = 0
                    ' Reuses the first empty or hidden edit slot. When every slot up to
                    ' CountEditEvents is taken, the For loop leaves Index at CountEditEvents + 1
                    ' and the array grows. Example: slots 0–2 all visible give Index 3, and the
                    ' array is resized to 0–3.
                    For Index = 0 To .CountEditEvents
                        If IsNothing(.FrmEditEvent(Index)) OrElse Not .FrmEditEvent(Index).Visible Then
                            Exit For
                        End If
                    Next
                    If Index > .CountEditEvents Then
                        .CountEditEvents = Index
                        ReDim Preserve .FrmEditEvent(Index)
                    End If
                    .FrmEditEvent(Index) = Me
                    .FrmNewEvent(_ID) = Nothing
                    ' _ID now refers to the edit array, so FormClosed clears the correct slot.
                    _ID = Index
                    ActualStartDate = EditingEvent.StartTime
                End With
            End If
            IsNewEvent = False
            tbrDelete.Enabled = True
            CmdCopyToCalendars.Visible = False
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub tbrCopyEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrCopyEvent.Click

        Try
            ' The current form values are pushed into EditingEvent before it is handed to
            ' RefreshCopyEvent.
            SetEventObject(True)
            RefreshCopyEvent(EditingEvent, True)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Preview and print share this handler, and the last argument is True only for the print
    ''' button. Times are computed as in SetEventObject; the first argument is True only for
    ''' non-recurring events.
    ''' </summary>
    Private Sub tbrPriviewPrintEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrPriviewEvent.Click, tbrPrintEvent.Click

        Try
            Dim dStart As Date
            Dim dEnd As Date
            dStart = dtStartDate.Value.AddHours(CmbStartTime.SelectedIndex / (12 / TimePeriod))
            If MoreOneDay Then
                dEnd = dtEndDate.Value.AddHours(CmbEndTime.SelectedIndex / (12 / TimePeriod))
            Else
                Dim MoreHour As Double = (CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex + IIf(CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex >= 288 / TimePeriod, -(288 / TimePeriod), 0)) / (12 / TimePeriod)
                dEnd = dtEndDate.Value.AddHours(MoreHour)
            End If

            FrmMain.PrintEvent(EditingEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring, _
                               dStart, dEnd, ChbAllDayEvent.Checked, _
                               TxtSubject.Text, CmbLocation.Text, TxtBody.Text, _
                               sender.Name = tbrPrintEvent.Name)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub tbrDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrDelete.Click

        Try
            ' Delete goes through the main form's menu handler for this event; a new event has not
            ' been saved, so there is nothing to delete.
            If Not IsNewEvent Then
                With FrmMain.Instance
                    .ContextEvent = EditingEvent
                    .mnuDeleteEvent_Click(FrmMain.Instance, New System.EventArgs)
                End With
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub ChangedValue(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLocation.TextChanged, CmbReminderPeriod.SelectedIndexChanged, MyComboAttribute.SelectedIndexChanged, MyComboType.SelectedIndexChanged, TxtBody.TextChanged

        Try
            ' While the form is visible, any change rechecks the title marker; edits to the
            ' location or body also reset the search positions.
            If Me.Visible Then
                ControlChangedEvent()
                If sender.Name = "CmbLocation" OrElse sender.Name = "TxtBody" Then tbrFindText_TextChanged(Me, New System.EventArgs)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Marks an existing event as changed when the change is not among the compared controls, such
    ''' as a new recurrence.
    ''' </summary>
    Private Sub SetChangedEvent()

        If Not IsNewEvent AndAlso InStr(Me.Text, "*") = 0 Then Me.Text &= "*"

    End Sub

    ''' <summary>
    ''' Baseline for change tracking: each control's Tag holds its value at load or at the last
    ''' save.
    ''' </summary>
    Private Sub SaveChangedEvent()

        Try
            TxtSubject.Tag = TxtSubject.Text
            CmbLocation.Tag = CmbLocation.Text
            dtStartDate.Tag = dtStartDate.Value.ToOADate
            dtEndDate.Tag = dtEndDate.Value.ToOADate
            CmbStartTime.Tag = CmbStartTime.Text
            CmbEndTime.Tag = CmbEndTime.Text
            ChbAllDayEvent.Tag = ChbAllDayEvent.CheckState
            ChbReminder.Tag = ChbReminder.CheckState
            CmbReminderPeriod.Tag = TabPeriod(0, CmbReminderPeriod.SelectedIndex)
            MyComboType.Tag = MyComboType.MySelectedIndex
            MyComboAttribute.Tag = MyComboAttribute.MySelectedIndex
            TxtBody.Tag = TxtBody.Text

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Compares each control with its Tag baseline and adds or removes the title's asterisk, so
    ''' undoing an edit clears the mark; new events are never marked.
    ''' </summary>
    Private Sub ControlChangedEvent()

        Try
            Dim _changed As Boolean
            If InitChangedEvent AndAlso Not IsNewEvent Then
                _changed = False
                ControlChangedItem(TxtSubject, _changed)
                ControlChangedItem(CmbLocation, _changed)
                ControlChangedDateItem(dtStartDate, _changed)
                ControlChangedDateItem(dtEndDate, _changed)
                ControlChangedItem(CmbStartTime, _changed)
                ControlChangedItem(CmbEndTime, _changed)
                ControlChangedChbItem(ChbAllDayEvent, _changed)
                ControlChangedChbItem(ChbReminder, _changed)
                ' The reminder compares minutes rather than the index, so reloading the list with
                ' the same minutes does not count as a change.
                If TabPeriod(0, CmbReminderPeriod.SelectedIndex) <> CmbReminderPeriod.Tag Then _changed = True
                ControlChangedComboItem(MyComboType, _changed)
                ControlChangedComboItem(MyComboAttribute, _changed)
                ControlChangedItem(TxtBody, _changed)
                If _changed AndAlso InStr(Text, "*") = 0 Then
                    Text &= "*"
                ElseIf Not _changed AndAlso InStr(Text, "*") > 0 Then
                    Text = Text.Replace("*", "")
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Searches forward through the subject, location and body in that order, each from its saved
    ''' position. When none has a further match, the state is reset and a finished message is shown,
    ''' so the next click starts again at the top.
    ''' </summary>
    Private Sub tbrFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrFindNext.Click, mnuNext.Click

        Try
            If tbrFindText.TextLength > 0 Then
                ' After a backward hit, the fields before the current one are pushed past their
                ' end (length + 1, so InStr finds nothing), and the fields after it restart from
                ' the beginning.
                Select Case FindDirection
                    Case 2
                        Select Case FindObjectName
                            Case "TxtSubject"
                                FindPozLocation = -1
                                FindPozBody = -1
                            Case "CmbLocation"
                                FindPozSubject = TxtSubject.TextLength + 1
                                FindPozBody = -1
                            Case "TxtBody"
                                FindPozSubject = TxtSubject.TextLength + 1
                                FindPozLocation = CmbLocation.Text.Length + 1
                        End Select
                End Select
                If Not FindNextText(TxtSubject, FindPozSubject) AndAlso _
                   Not FindNextText(CmbLocation, FindPozLocation) AndAlso _
                   Not FindNextText(TxtBody, FindPozBody) Then
                    tbrFindText_TextChanged(Me, New System.EventArgs)
                    MsgBox(TranslateText(385, "Hledání bylo dokončeno!", Nothing), MsgBoxStyle.Information, gInformation)
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Backward counterpart, searching the body, location and subject. After a forward hit, the
    ''' fields that come after the current one in forward order get 0, which skips them, and the
    ''' fields before it get -1 so they are searched from the end.
    ''' </summary>
    Private Sub tbrFindPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrFindPrevious.Click, mnuPrevious.Click

        Try
            If tbrFindText.TextLength > 0 Then
                Select Case FindDirection
                    Case 1
                        Select Case FindObjectName
                            Case "TxtSubject"
                                FindPozLocation = 0
                                FindPozBody = 0
                            Case "CmbLocation"
                                FindPozSubject = -1
                                FindPozBody = 0
                            Case "TxtBody"
                                FindPozSubject = -1
                                FindPozLocation = -1
                        End Select
                End Select
                If Not FindPreviousText(TxtBody, FindPozBody) AndAlso _
                   Not FindPreviousText(CmbLocation, FindPozLocation) AndAlso _
                   Not FindPreviousText(TxtSubject, FindPozSubject) Then
                    tbrFindText_TextChanged(Me, New System.EventArgs)
                    MsgBox(TranslateText(385, "Hledání bylo dokončeno!", Nothing), MsgBoxStyle.Information, gInformation)
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub tbrFindText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbrFindText.TextChanged

        ' Any change to the search text ends the current search; every position goes back to -1,
        ' not started.
        FindDirection = Nothing
        FindObjectName = Nothing
        FindPozSubject = -1
        FindPozLocation = -1
        FindPozBody = -1

    End Sub

    ''' <summary>
    ''' Finds the next case-insensitive match in pTextControl starting at pPoz and selects it. A
    ''' pPoz of 0 means this field is finished, unless the last hit was backward in this same field.
    ''' </summary>
    Private Function FindNextText(ByVal pTextControl As Object, ByRef pPoz As Integer) As Boolean

        pTextControl.Focus()
        If pPoz <> 0 OrElse (FindDirection = 2 AndAlso FindObjectName = pTextControl.Name) Then
            If pPoz = -1 Then
                pPoz = 1
            ElseIf FindDirection = 2 AndAlso FindObjectName = pTextControl.Name Then
                ' Backward hits store the 0-based start, so adding length + 1 moves past that
                ' match. Example: "ab" found at 5 is stored as 4, and 4 + 3 = 7.
                pPoz += tbrFindText.Text.Length + 1
            End If
            Dim myPoz As Integer = InStr(pPoz, pTextControl.Text.ToLower, tbrFindText.Text.ToLower)
            If myPoz > 0 Then
                pTextControl.Select(myPoz - 1, tbrFindText.Text.Length)
                ' The next forward search starts just after this match.
                pPoz = myPoz + tbrFindText.Text.Length
                FindDirection = 1
                FindObjectName = pTextControl.Name
                Return True
            ElseIf FindObjectName = pTextControl.Name Then
                FindDirection = Nothing
                FindObjectName = Nothing
                Return False
            End If
        Else
            If FindObjectName = pTextControl.Name Then
                FindDirection = Nothing
                FindObjectName = Nothing
            End If
            Return False
        End If

    End Function

    ''' <summary>
    ''' Finds the previous case-insensitive match that ends at or before pPoz. -1 is kept because
    ''' InStrRev reads a start of -1 as the end of the text.
    ''' </summary>
    Private Function FindPreviousText(ByVal pTextControl As Object, ByRef pPoz As Integer) As Boolean

        pTextControl.Focus()
        If pPoz <> 0 Then
            If pPoz = -1 Then
                pPoz = -1
            ElseIf FindDirection = 1 AndAlso FindObjectName = pTextControl.Name Then
                ' After a forward hit, pPoz points just past the match, so subtracting length + 1
                ' gives the last position before it. Example: a match at 5 with length 2 gives 7 −
                ' 3 = 4.
                pPoz -= tbrFindText.Text.Length + 1
            End If
            If pPoz <> 0 Then
                Dim myPoz As Integer = InStrRev(pTextControl.Text.ToLower, tbrFindText.Text.ToLower, pPoz)
                If pPoz = 0 Then
                    Return False
                ElseIf myPoz > 0 Then
                    pTextControl.Select(myPoz - 1, tbrFindText.Text.Length)
                    ' Storing the 0-based start limits the next search to the text before this
                    ' match; a match at position 1 leaves 0, which finishes the field.
                    pPoz = myPoz - 1
                    FindDirection = 2
                    FindObjectName = pTextControl.Name
                    Return True
                ElseIf FindObjectName = pTextControl.Name Then
                    FindDirection = Nothing
                    FindObjectName = Nothing
                End If
            Else
                FindDirection = Nothing
                FindObjectName = Nothing
            End If
        Else
            If FindObjectName = pTextControl.Name Then
                FindDirection = Nothing
                FindObjectName = Nothing
            End If
            Return False
        End If

    End Function

End Class
