' Edits the recurrence of a calendar event in a dialog: a Daily, Weekly, Monthly or Yearly panel
' holds the pattern, and a range group chooses no end, an end after a count, or an end by a date.
' OnLoad first raises Load, which translates captions and fills the lookup tables, then shows the
' panel matching MyEvent's pattern and copies its values in. Nearly every control change funnels
' into SetEndDate, which walks the pattern forward to derive whichever of occurrence count and end
' date the user did not enter. The AllowLoop flag and paired RemoveHandler/AddHandler calls keep
' those programmatic updates from re-entering SetEndDate. CmdOK_Click validates through
' TestRecurrence and writes the dialog back into the event's pattern.
Option Strict Off
Option Explicit On 

Imports System.Windows.Forms.DialogResult
Imports XtremeCalendarControl.CalendarEventRecurrenceState
Imports XtremeCalendarControl.CalendarWeekDay
Imports XtremeCalendarControl.CalendarRecurrenceType
Imports XtremeCalendarControl.CalendarPatternEnd

''' <summary>
''' Callers must assign MyEvent, lCmbStartTime, lCmbEndTime and lTimePeriod before the form loads.
''' Load copies the two combos' items and selection, OnLoad reads MyEvent.RecurrenceState with no
''' null check, and the time arithmetic scales combo indexes by lTimePeriod.
''' </summary>
Public Class FrmRecurrence
    Public MyEvent As XtremeCalendarControl.CalendarEvent
    ''' <summary>
    ''' Untyped source combos; SetPeriod reads only their Items and SelectedIndex, during Load.
    ''' </summary>
    Public lCmbStartTime
    Public lCmbEndTime
    ''' <summary>
    ''' End date used by SetPattern for a pattern with no end date when lActualOccurences is not
    ''' positive; SetEndDate then counts occurrences up to it.
    ''' </summary>
    Public lActualStartDate As Date
    ''' <summary>
    ''' Occurrence count shown for a no-end-date pattern when it is greater than zero.
    ''' </summary>
    Public lActualOccurences As Integer
    ''' <summary>
    ''' Time slot granularity: combo index i means i / (12 / lTimePeriod) hours, so a day holds 288
    ''' / lTimePeriod slots. With lTimePeriod 6, each slot is 30 minutes and a day has 48 slots.
    ''' </summary>
    Public lTimePeriod As Integer
    ''' <summary>
    ''' Day numbers 1 to 31 at indexes 0 to 30, filled in Load and used as the item list of both
    ''' day-of-month combos.
    ''' </summary>
    Dim TabDayMonth(30) As Integer
    ''' <summary>
    ''' Day-type list for the Nth-day combos: index 0 is any day, 1 the working-day text, 2 weekend,
    ''' and 3 to 9 Sunday through Saturday. So a weekday's index is DayOfWeek + 3, the same indexes
    ''' SetDayMask and GetDayMaskIndex translate to weekday bits.
    ''' </summary>
    Dim TabDayWeek(9) As String
    ''' <summary>
    ''' Ordinals for the which-week combos; index 4 is the last-in-month choice, which SetEndDate
    ''' finds by searching backward from the next month.
    ''' </summary>
    Dim TabWeek(4) As String
    ''' <summary>
    ''' Re-entry gate: SetEndDate and the change handlers act only while it is True, and SetEndDate
    ''' clears it while it writes to controls. It starts False so the control setup done during
    ''' loading does not recompute until OnLoad enables it.
    ''' </summary>
    Dim AllowLoop As Boolean = False

    ''' <summary>
    ''' Raises both pickers' MaxDate, which SetEndDate also uses as the hard stop of its counting
    ''' loop; if setting it fails, the error is ignored and the defaults stay.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Try
            dtStartDate.MaxDate = New Date(4999, 12, 31, 0, 0, 0, 0)
            dtEndDate.MaxDate = New Date(4999, 12, 31, 0, 0, 0, 0)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the recurrence help topic, owned by a throwaway form that only carries the shared help
    ''' icon; sender is late bound, so Enabled is read at run time.
    ''' </summary>
    Private Sub FrmRecurrence_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        If sender.Enabled Then
            Dim mForm As New Form
            mForm.Icon = gHelpIcon
            Help.ShowHelp(mForm, gHelpFile, "recurrence.htm")
        End If
    End Sub

    ''' <summary>
    ''' Runs from MyBase.OnLoad inside the OnLoad override, so captions, the copied time lists, the
    ''' lookup tables and each panel's defaults exist before OnLoad picks a panel. TranslateText
    ''' takes a text key and fallback text; Replace strips the mnemonic ampersand where a caption is
    ''' combined or used as the title.
    ''' </summary>
    Private Sub FrmRecurrence_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            GroupBox1.Text = TranslateText(281, "Čas události", Nothing)
            LblStartDate.Text = TranslateText(234, "&Začátek", Nothing) & Colon()
            LblEndDate.Text = TranslateText(235, "&Konec", Nothing) & Colon()
            ChbAllDayEvent.Text = TranslateText(236, "&Celý den", Nothing)
            GroupBox2.Text = TranslateText(282, "Způsob opakování", Nothing)
            lblYearlyOf.Text = TranslateText(283, "měsíce", Nothing)
            RbtYearlyThe.Text = TranslateText(301, "&Vždy", Nothing)
            RbtYearlyDay.Text = TranslateText(10, "&Den", Nothing)
            lblWeeklyWeekOn.Text = ". " & TranslateText(285, "týden v", Nothing) & Colon()
            lblWeeklyRecurEvery.Text = TranslateText(284, "Kaž&dý", Nothing)
            RbtDailyEveryWorkDay.Text = TranslateText(286, "Kaž&dý", Nothing).Replace("&", "") & " " & TranslateText(287, "praco&vní den", Nothing)
            optDailyDays.Text = ". " & TranslateText(66, "den", Nothing)
            RbtDailyEvery.Text = TranslateText(286, "Kaž&dý", Nothing)
            lblMonthlyOfEveryMonth.Text = TranslateText(288, "v každém", Nothing)
            lblmonthlyMonthsMonths.Text = ". " & TranslateText(289, "měsíci", Nothing)
            RbtMonthlyThe.Text = TranslateText(301, "&Vždy", Nothing)
            lblMonthlyMonths.Text = ". " & TranslateText(289, "měsíci", Nothing)
            lblMonthlyOfEvery.Text = ". " & TranslateText(66, "den", Nothing) & " " & TranslateText(288, "v každém", Nothing)
            RbtMonthlyDay.Text = TranslateText(286, "Kaž&dý", Nothing)
            RbtYearly.Text = TranslateText(290, "&Ročně", Nothing)
            RbtMonthly.Text = TranslateText(291, "&Měsíčně", Nothing)
            RbtWeekly.Text = TranslateText(292, "&Týdně", Nothing)
            RbtDaily.Text = TranslateText(293, "&Denně", Nothing)
            GroupBox3.Text = TranslateText(294, "Rozsah opakování", Nothing)
            RbtEndBy.Text = TranslateText(295, "Konec dn&e", Nothing) & Colon()
            RbtEndAfter.Text = TranslateText(296, "K&onec po", Nothing) & Colon()
            lblOccurences.Text = TranslateText(297, "výskytech", Nothing)
            RbtNoEndDate.Text = TranslateText(298, "&Neomezeně", Nothing)
            lblRangeStart.Text = TranslateText(234, "&Začátek", Nothing).Replace("&", "") & Colon()
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            CmdOK.Text = TranslateText(299, "&Potvrdit", Nothing)
            CmdRemoveRecurrence.Text = TranslateText(300, "Odebrat op&akování", Nothing)
            Text = TranslateText(240, "Opaková&ní události", Nothing).Replace("&", "")
            ' The time combos become copies of the caller's combos, so CmbStartTime and CmbEndTime
            ' indexes mean the same slots as there.
            SetPeriod(lCmbStartTime, CmbStartTime)
            SetPeriod(lCmbEndTime, CmbEndTime)
            For j As Integer = 0 To 30
                TabDayMonth(j) = j + 1
            Next
            ' The tables must be filled before the panel initializers, which use them as combo
            ' item lists.
            WeekOfMonth()
            DaysOfWeek()
            DailyInitialization()
            WeeklyInitialization()
            MonthlyInitialization()
            YearlyInitialization()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For a non-recurring event, AllowLoop is set before Weekly, so SetPanel loads the stored
    ''' range defaults and SetEndDate computes at once. For a recurring event, AllowLoop stays False
    ''' while the matching panel method copies the pattern in, and is enabled only afterward.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Try
            MyBase.OnLoad(e)
            If MyEvent.RecurrenceState = xtpCalendarRecurrenceNotRecurring Then
                AllowLoop = True
                Call Weekly()
            Else
                If MyEvent.RecurrencePattern.Options.RecurrenceType = xtpCalendarRecurrenceDaily Then
                    Call Daily()
                ElseIf MyEvent.RecurrencePattern.Options.RecurrenceType = xtpCalendarRecurrenceMonthly Then
                    Call Monthly()
                ElseIf MyEvent.RecurrencePattern.Options.RecurrenceType = xtpCalendarRecurrenceMonthNth Then
                    Call MonthlyNth()
                ElseIf MyEvent.RecurrencePattern.Options.RecurrenceType = xtpCalendarRecurrenceWeekly Then
                    Call Weekly()
                ElseIf MyEvent.RecurrencePattern.Options.RecurrenceType = xtpCalendarRecurrenceYearly Then
                    Call Yearly()
                ElseIf MyEvent.RecurrencePattern.Options.RecurrenceType = xtpCalendarRecurrenceYearNth Then
                    Call YearlyNth()
                End If
                AllowLoop = True
            End If
            ' Removing is offered only when the event already recurs.
            CmdRemoveRecurrence.Enabled = MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring
            ' Once every panel shares pnlDaily.Top, the pnlYearly.Top > pnlDaily.Top tests in
            ' SetPanel and the panel methods are false, so their loading branches can only run in
            ' the calls made above.
            pnlYearly.Top = pnlDaily.Top
            pnlWeekly.Top = pnlDaily.Top
            pnlMonthly.Top = pnlDaily.Top
            ' Shrinks GroupBox2 to end half a radio-button height below RbtYearly, and shrinks the
            ' form by the same amount: if the group's bottom moves from 300 to 240, Height drops
            ' by 60.
            Dim H As Integer = GroupBox2.Bottom
            Dim Y As Integer = RbtYearly.Height / 2
            GroupBox2.Height = RbtYearly.Bottom + Y
            Height = Height - H + GroupBox2.Bottom
            CenterToParent()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' CmdOK_Click stores these indexes plus one, so first to fourth become 1 to 4 and the last
    ''' entry becomes 5.
    ''' </summary>
    Private Sub WeekOfMonth()
        TabWeek(0) = TranslateText(302, "první", Nothing)
        TabWeek(1) = TranslateText(303, "druhý", Nothing)
        TabWeek(2) = TranslateText(304, "třetí", Nothing)
        TabWeek(3) = TranslateText(305, "čtvrtý", Nothing)
        TabWeek(4) = TranslateText(306, "poslední", Nothing)
    End Sub

    ''' <summary>
    ''' With a Monday-first week, WeekdayName returns Sunday for 7 and Monday for 1, so entries 3 to
    ''' 9 run Sunday to Saturday, matching DayOfWeek values 0 to 6 plus 3.
    ''' </summary>
    Private Sub DaysOfWeek()
        TabDayWeek(0) = TranslateText(66, "den", Nothing)
        TabDayWeek(1) = TranslateText(287, "praco&vní den", Nothing).Replace("&", "")
        TabDayWeek(2) = TranslateText(307, "víkend", Nothing)
        TabDayWeek(3) = WeekdayName(7, False, FirstDayOfWeek.Monday)
        TabDayWeek(4) = WeekdayName(1, False, FirstDayOfWeek.Monday)
        TabDayWeek(5) = WeekdayName(2, False, FirstDayOfWeek.Monday)
        TabDayWeek(6) = WeekdayName(3, False, FirstDayOfWeek.Monday)
        TabDayWeek(7) = WeekdayName(4, False, FirstDayOfWeek.Monday)
        TabDayWeek(8) = WeekdayName(5, False, FirstDayOfWeek.Monday)
        TabDayWeek(9) = WeekdayName(6, False, FirstDayOfWeek.Monday)
    End Sub

    ''' <summary>
    ''' Fills the twelve month names in calendar order, so SelectedIndex is the month minus one;
    ''' unlike AddTabItems it does not check for existing items.
    ''' </summary>
    Private Sub AddMonthItems(ByRef pFormItem As ComboBox, Optional ByVal pSelIndex As Integer = 0)
        For i As Integer = 0 To 11
            pFormItem.Items.Insert(i, MonthName(i + 1))
        Next
        pFormItem.SelectedIndex = pSelIndex
    End Sub

    ''' <summary>
    ''' Fills a combo from an array only when the combo is empty, so repeated initialization cannot
    ''' duplicate items; the String loop variable converts integer arrays such as TabDayMonth.
    ''' </summary>
    Private Sub AddTabItems(ByVal pTab As Object, ByRef pFormItem As ComboBox, Optional ByVal pSelIndex As Integer = 0)
        Dim l As Integer = 0
        If pFormItem.Items.Count = 0 Then
            For Each S As String In pTab
                pFormItem.Items.Insert(l, S)
                l += 1
            Next
            pFormItem.SelectedIndex = pSelIndex
        End If
    End Sub

    ''' <summary>
    ''' Replaces the target's items with the source's and copies the selected index; both parameters
    ''' are late bound, so any objects exposing Items and SelectedIndex work.
    ''' </summary>
    Public Sub SetPeriod(ByVal pSourceItem, ByRef pTargetItem)
        pTargetItem.Items.Clear()
        For Each item As Object In pSourceItem.Items
            pTargetItem.Items.Add(item)
        Next
        pTargetItem.SelectedIndex = pSourceItem.SelectedIndex
    End Sub

    ''' <summary>
    ''' While an all-day event is chosen, hides every control in GroupBox1 except the check box
    ''' itself; CmdOK_Click then truncates the start time to midnight.
    ''' </summary>
    Private Sub ChbAllDayEvent_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChbAllDayEvent.CheckedChanged
        Try
            For Each item As Object In GroupBox1.Controls
                If item.Name <> "ChbAllDayEvent" Then item.Visible = Not ChbAllDayEvent.Checked
            Next
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the weekly boxes from the weekday bit mask: Sunday is 1, Monday 2, doubling up to
    ''' Saturday 64, the same bits CmdOK_Click adds back. A mask of 42 checks Monday, Wednesday and
    ''' Friday. Each real change raises ChbWeeklyMonday_CheckedChanged, which keeps the T tag prefix
    ''' in step.
    ''' </summary>
    Private Sub CheckDayOfWeek(ByVal pOpt As XtremeCalendarControl.CalendarRecurrencePatternOptions)
        Dim vDayOfWeek As XtremeCalendarControl.CalendarWeekDay = pOpt.WeeklyDayOfWeekMask
        ChbWeeklyMonday.Checked = (vDayOfWeek And 2) = 2
        ChbWeeklyTuesday.Checked = (vDayOfWeek And 4) = 4
        ChbWeeklyWednesday.Checked = (vDayOfWeek And 8) = 8
        ChbWeeklyThursday.Checked = (vDayOfWeek And 16) = 16
        ChbWeeklyFriday.Checked = (vDayOfWeek And 32) = 32
        ChbWeeklySaturday.Checked = (vDayOfWeek And 64) = 64
        ChbWeeklySunday.Checked = (vDayOfWeek And 1) = 1
    End Sub

    ''' <summary>
    ''' Defaults the daily interval to 1 and picks the every-N-days option when neither daily option
    ''' is selected.
    ''' </summary>
    Private Sub DailyInitialization()
        If TxtDailyEveryDay.Text = "" Then TxtDailyEveryDay.Text = "1"
        If Not RbtDailyEveryWorkDay.Checked And Not RbtDailyEvery.Checked Then RbtDailyEvery.Checked = True
    End Sub

    ''' <summary>
    ''' Labels the boxes Monday to Sunday and checks only the start date's weekday; that check fires
    ''' the box's handler, which adds the T tag prefix that SetEndDate and TestRecurrence look for.
    ''' </summary>
    Private Sub WeeklyInitialization()
        ChbWeeklyMonday.Text = WeekdayName(1, False, FirstDayOfWeek.Monday)
        ChbWeeklyTuesday.Text = WeekdayName(2, False, FirstDayOfWeek.Monday)
        ChbWeeklyWednesday.Text = WeekdayName(3, False, FirstDayOfWeek.Monday)
        ChbWeeklyThursday.Text = WeekdayName(4, False, FirstDayOfWeek.Monday)
        ChbWeeklyFriday.Text = WeekdayName(5, False, FirstDayOfWeek.Monday)
        ChbWeeklySaturday.Text = WeekdayName(6, False, FirstDayOfWeek.Monday)
        ChbWeeklySunday.Text = WeekdayName(7, False, FirstDayOfWeek.Monday)
        ChbWeeklyMonday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Monday
        ChbWeeklyTuesday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Tuesday
        ChbWeeklyWednesday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Wednesday
        ChbWeeklyThursday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Thursday
        ChbWeeklyFriday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Friday
        ChbWeeklySaturday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Saturday
        ChbWeeklySunday.Checked = dtStartDate.Value.DayOfWeek = DayOfWeek.Sunday
        If TxtWeeklyRecurEveryWeek.Text = "" Then TxtWeeklyRecurEveryWeek.Text = "1"
    End Sub

    ''' <summary>
    ''' Preselects the start date's day and weekday: a start on the 15th selects index 14, and a
    ''' Wednesday (DayOfWeek 3) selects index 6 of TabDayWeek.
    ''' </summary>
    Private Sub MonthlyInitialization()
        AddTabItems(TabDayMonth, CmbMonthlyDayOfMonth, dtStartDate.Value.Day - 1)
        AddTabItems(TabDayWeek, CmbMonthlyDayOfWeek, dtStartDate.Value.DayOfWeek + 3)
        AddTabItems(TabWeek, CmbMonthlyDay)
        If TxtMonthlyEveryMonth.Text = "" Then TxtMonthlyEveryMonth.Text = "1"
        If TxtMonthlyOfEveryTheMonths.Text = "" Then TxtMonthlyOfEveryTheMonths.Text = "1"
    End Sub

    ''' <summary>
    ''' Same preselection for the yearly combos, plus the start month in both month lists; month 7
    ''' selects index 6.
    ''' </summary>
    Private Sub YearlyInitialization()
        AddTabItems(TabDayMonth, CmbYearlyDate, dtStartDate.Value.Day - 1)
        AddTabItems(TabDayWeek, CmbYearlyTheDay, dtStartDate.Value.DayOfWeek + 3)
        AddTabItems(TabWeek, CmbYearlyThePartOfWeek)
        AddMonthItems(CmbYearlyEveryDate, dtStartDate.Value.Month - 1)
        AddMonthItems(CmbYearlyTheMonth, dtStartDate.Value.Month - 1)
    End Sub

    ''' <summary>
    ''' Only the newly checked radio acts; the one being unchecked raises the same event with
    ''' Checked False and is ignored.
    ''' </summary>
    Private Sub RbtDaily_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtDaily.CheckedChanged
        Try
            If RbtDaily.Checked Then Daily()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub RbtWeekly_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtWeekly.CheckedChanged
        Try
            If RbtWeekly.Checked Then Weekly()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub RbtMonthly_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtMonthly.CheckedChanged
        Try
            If RbtMonthly.Checked Then Monthly()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub RbtYearly_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtYearly.CheckedChanged
        Try
            If RbtYearly.Checked Then Yearly()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the range group either from the stored defaults (pNewRecurrence True) or from the
    ''' event's end method. Stored item 23 is the occurrence count and item 24 the end mode (1 no
    ''' end, 2 after a count, 3 by a date), as CmdOK_Click saves them. Each SetEndDate call here is
    ''' wrapped in AllowLoop True and then False: SetEndDate only runs while it is True, and the
    ''' False keeps the later radio changes in this method from recomputing.
    ''' </summary>
    Private Sub SetPattern(ByVal pPattern As XtremeCalendarControl.CalendarPatternEnd, ByVal pNewRecurrence As Boolean)
        ' Detached so that assigning TxtOccurences.Text below does not trigger a recalculation;
        ' the removal must stay paired with the AddHandler at the end.
        RemoveHandler TxtOccurences.TextChanged, AddressOf TxtDailyEveryDay_TextChanged
        If pNewRecurrence Then
            TxtOccurences.Text = LoadConfig(23, False, "VALUES.CFG")
            Select Case LoadConfig(24, False, "VALUES.CFG")
                Case 1 : RbtNoEndDate.Checked = True
                Case 2 : RbtEndAfter.Checked = True
                Case 3 : RbtEndBy.Checked = True
            End Select
        Else
            ' No-end pattern: a known count is shown directly. Otherwise the code counts
            ' occurrences up to lActualStartDate in end-by mode, then switches to no end. If that
            ' count reached the 999 cap, it recomputes in no-end mode so the end date becomes the
            ' 999th occurrence.
            If pPattern = xtpCalendarPatternEndNoDate Then
                dtEndDate.Value = lActualStartDate
                If lActualOccurences > 0 Then
                    RbtNoEndDate.Checked = True
                    TxtOccurences.Text = lActualOccurences
                Else
                    RbtEndBy.Checked = True
                    AllowLoop = True
                    SetEndDate()
                    AllowLoop = False
                    RbtNoEndDate.Checked = True
                    If Val(TxtOccurences.Text) = 999 Then
                        AllowLoop = True
                        SetEndDate()
                        AllowLoop = False
                    End If
                End If
            Else
                ' End-after-count and end-by-date patterns: load the event's stored count or
                ' EndTime, then derive the other value.
                Select Case pPattern
                    Case xtpCalendarPatternEndAfterOccurrences
                        RbtEndAfter.Checked = True
                        TxtOccurences.Text = MyEvent.RecurrencePattern.EndAfterOccurrences
                    Case xtpCalendarPatternEndDate
                        RbtEndBy.Checked = True
                        dtEndDate.Value = MyEvent.EndTime
                End Select
                AllowLoop = True
                SetEndDate()
                AllowLoop = False
            End If
        End If
        AddHandler TxtOccurences.TextChanged, AddressOf TxtDailyEveryDay_TextChanged
    End Sub

    ''' <summary>
    ''' Shows only panel 1 (daily), 2 (weekly), 3 (monthly) or 4 (yearly). While the panels still
    ''' sit at separate positions and AllowLoop is True, which is the first display of a
    ''' non-recurring event, the range group is loaded from the stored defaults.
    ''' </summary>
    Private Sub SetPanel(ByVal pPanel As Integer)
        pnlDaily.Visible = pPanel = 1
        pnlWeekly.Visible = pPanel = 2
        pnlMonthly.Visible = pPanel = 3
        pnlYearly.Visible = pPanel = 4
        If AllowLoop AndAlso pnlYearly.Top > pnlDaily.Top Then SetPattern(xtpCalendarPatternEndNoDate, True)
    End Sub

    ''' <summary>
    ''' Derives the dependent range value. In end-by mode it counts occurrences from the start to
    ''' dtEndDate into TxtOccurences; otherwise it walks forward TxtOccurences occurrences and puts
    ''' the last one in dtEndDate. While writing, it clears AllowLoop and detaches the two range
    ''' handlers, so its own updates, combo corrections included, do not call it again. The first
    ''' phase finds the first candidate day vDay; the loop then steps through candidates.
    ''' </summary>
    Private Sub SetEndDate()
        If AllowLoop AndAlso TestRecurrence() Then
            AllowLoop = False
            RemoveHandler TxtOccurences.TextChanged, AddressOf TxtDailyEveryDay_TextChanged
            RemoveHandler dtEndDate.ValueChanged, AddressOf dtEndDate_ValueChanged
            Dim vDay As Date
            Dim vObject As Control
            Dim vOccur As Integer = 1
            ' The weekly week counter starts equal to the interval, so the start date's own week
            ' counts as a matching week.
            Dim vInterval As Integer = Val(TxtWeeklyRecurEveryWeek.Text)
            Dim vIntervalMonth As Integer
            Dim vDate As Date
            Dim vWDay As Integer
            Dim vPartWeek As Date
            ' A monthly day number, or an Nth pattern with day type 0 (any day), reduces to a
            ' fixed day of the month in vWDay. The Nth ordinals first to fourth give 1 to 4, and
            ' last gives 31.
            If RbtMonthly.Checked Then
                If RbtMonthlyDay.Checked OrElse CmbMonthlyDayOfWeek.SelectedIndex = 0 Then
                    If RbtMonthlyDay.Checked Then
                        vIntervalMonth = Val(TxtMonthlyEveryMonth.Text)
                        vWDay = Val(CmbMonthlyDayOfMonth.Text)
                    Else
                        vIntervalMonth = Val(TxtMonthlyOfEveryTheMonths.Text)
                        vWDay = Val(IIf(CmbMonthlyDay.SelectedIndex = 4, 31, CmbMonthlyDay.SelectedIndex + 1))
                    End If
                    ' Moves to day vWDay of the start month and, on overflow, steps back to the
                    ' month's last day. For a start on day 10, vWDay 31 and a 30-day month: adding
                    ' 31 - 10 = 21 days reaches day 1 of the next month, and subtracting 1 day
                    ' gives day 30.
                    vDay = dtStartDate.Value.AddDays(0 - dtStartDate.Value.Day + vWDay)
                    If dtStartDate.Value.Month <> vDay.Month Then vDay = vDay.AddDays(0 - vDay.Day)
                Else
                    ' Nth working day, weekend or weekday: start from the 1st of the start month
                    ' with the match counter vWDay at zero. For last, vPartWeek steps back from
                    ' the next month's 1st until it is inside the month and matches. Here the
                    ' day-type index minus 1 gives 0 for working day, 1 for weekend, and otherwise
                    ' a weekday whose DayOfWeek is the index minus 3.
                    vIntervalMonth = Val(TxtMonthlyOfEveryTheMonths.Text)
                    vDay = dtStartDate.Value.AddDays(0 - dtStartDate.Value.Day + 1)
                    vWDay = 0
                    If CmbMonthlyDay.SelectedIndex = 4 Then
                        vPartWeek = vDay.AddMonths(1)
                        Select Case CmbMonthlyDayOfWeek.SelectedIndex - 1
                            Case 0 : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Saturday AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Sunday : vPartWeek = vPartWeek.AddDays(-1) : Loop
                            Case 1 : Do Until vPartWeek.Month = vDay.Month AndAlso (vPartWeek.DayOfWeek = DayOfWeek.Saturday OrElse vPartWeek.DayOfWeek = DayOfWeek.Sunday) : vPartWeek = vPartWeek.AddDays(-1) : Loop
                            Case Else : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek = CmbMonthlyDayOfWeek.SelectedIndex - 3 : vPartWeek = vPartWeek.AddDays(-1) : Loop
                        End Select
                    End If
                End If
            Else
                If RbtYearly.Checked Then
                    ' Yearly on a date: move the start date into the chosen month (start month 3
                    ' with index 5 adds 5 - 3 + 1 = 3 months), then to the chosen day. An overflow
                    ' such as day 31 in a 30-day month lands in the next month, so the code steps
                    ' back to the last day and corrects CmbYearlyDate. AllowLoop is already False,
                    ' so that correction does not recurse.
                    If RbtYearlyDay.Checked Then
                        vDay = dtStartDate.Value.AddMonths(CmbYearlyEveryDate.SelectedIndex - dtStartDate.Value.Month + 1)
                        vDay = vDay.AddDays(CmbYearlyDate.SelectedIndex - vDay.Day + 1)
                        If CmbYearlyDate.SelectedIndex + 1 <> vDay.Day Then
                            vDay = vDay.AddDays(0 - vDay.Day)
                            CmbYearlyDate.SelectedIndex = vDay.Day - 1
                        End If
                    Else
                        ' Yearly Nth: start from the 1st of the chosen month and find a last
                        ' matching day as in the monthly case. CmbYearlyTheDay is used without the
                        ' minus one, so index 0 (any day) is simply the month's last day.
                        vDay = dtStartDate.Value.AddMonths(CmbYearlyTheMonth.SelectedIndex - dtStartDate.Value.Month + 1)
                        vDay = vDay.AddDays(0 - vDay.Day + 1)
                        If CmbYearlyThePartOfWeek.SelectedIndex = 4 Then
                            vPartWeek = vDay.AddMonths(1)
                            Select Case CmbYearlyTheDay.SelectedIndex
                                Case 0 : vPartWeek = vPartWeek.AddDays(-1)
                                Case 1 : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Saturday AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Sunday : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                Case 2 : Do Until vPartWeek.Month = vDay.Month AndAlso (vPartWeek.DayOfWeek = DayOfWeek.Saturday OrElse vPartWeek.DayOfWeek = DayOfWeek.Sunday) : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                Case Else : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek = CmbYearlyTheDay.SelectedIndex - 3 : vPartWeek = vPartWeek.AddDays(-1) : Loop
                            End Select
                        End If
                    End If
                Else
                    ' Daily and weekly patterns start at the start date.
                    vDay = dtStartDate.Value
                End If
            End If
            ' In end-by mode, the end date is never earlier than the first candidate day.
            If RbtEndBy.Checked Then dtEndDate.Value = Date.FromOADate(Math.Max(vDay.ToOADate, dtEndDate.Value.ToOADate))
            ' Weekly with no checked day (no Tag starting with T) keeps vOccur at 1 and skips
            ' counting; every other case starts at zero.
            If RbtWeekly.Checked Then
                For Each vObject In pnlWeekly.Controls
                    If Mid(vObject.Tag, 1, 1) = "T" Then
                        vOccur = 0
                        Exit For
                    End If
                Next
            Else
                vOccur = 0
            End If
            If vOccur = 0 Then
                ' The loop is bounded by the date in end-by mode and by the requested count
                ' otherwise, and is always capped at 999 occurrences and dtEndDate.MaxDate. vDate
                ' holds the day examined in the current pass, so after a count-bounded loop it is
                ' the last counted occurrence.
                Do While ((RbtEndBy.Checked AndAlso vDay <= dtEndDate.Value) OrElse (Not RbtEndBy.Checked AndAlso vOccur < Val(TxtOccurences.Text))) AndAlso vOccur < 999 AndAlso vDay <= dtEndDate.MaxDate
                    vDate = vDay
                    ' Daily: every day counts in every-N-days mode, and only Monday to Friday
                    ' otherwise; the step is N days or one day. With N 3 and a count of 4,
                    ' occurrences fall on days 0, 3, 6 and 9 after the start, and day 9 becomes
                    ' the end date.
                    If RbtDaily.Checked Then
                        If RbtDailyEvery.Checked OrElse (vDay.DayOfWeek <> DayOfWeek.Saturday AndAlso vDay.DayOfWeek <> DayOfWeek.Sunday) Then vOccur += 1 'pokud mám rozsah každý povšední den, nepočítám víkend!
                        vDay = vDay.AddDays(IIf(RbtDailyEvery.Checked, TxtDailyEveryDay.Text, 1))
                    ElseIf RbtWeekly.Checked Then
                        If dtStartDate.Value < vDay AndAlso vDay.DayOfWeek = DayOfWeek.Monday Then vInterval += 1
                        If vInterval = Val(TxtWeeklyRecurEveryWeek.Text) Then
                            For Each vObject In pnlWeekly.Controls
                                If vObject.Tag = "T" & CStr(vDay.DayOfWeek) Then
                                    vOccur += 1
                                    Exit For
                                End If
                            Next
                            If vDay.DayOfWeek = DayOfWeek.Sunday Then vInterval = 0
                        End If
                        vDay = vDay.AddDays(1)
                    ElseIf RbtMonthly.Checked Then
                        ' Monthly on a fixed day: count each candidate on or after the start, then
                        ' jump by the month interval. AddMonths keeps the day when it exists in
                        ' the target month and otherwise uses that month's last day.
                        If RbtMonthlyDay.Checked OrElse (CmbMonthlyDayOfWeek.SelectedIndex = 0) Then
                            If dtStartDate.Value <= vDay Then
                                vOccur += 1
                            End If
                            vDay = vDay.AddMonths(vIntervalMonth)
                        Else
                            If dtStartDate.Value < vDay AndAlso vDay.Day = 1 Then
                                vDay = vDay.AddMonths(vIntervalMonth - 1)
                                vWDay = 0
                                If CmbMonthlyDay.SelectedIndex = 4 Then
                                    vPartWeek = vDay.AddMonths(1)
                                    Select Case CmbMonthlyDayOfWeek.SelectedIndex - 1
                                        Case 0 : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Saturday AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Sunday : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                        Case 1 : Do Until vPartWeek.Month = vDay.Month AndAlso (vPartWeek.DayOfWeek = DayOfWeek.Saturday OrElse vPartWeek.DayOfWeek = DayOfWeek.Sunday) : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                        Case Else : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek = CmbMonthlyDayOfWeek.SelectedIndex - 3 : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                    End Select
                                End If
                            End If
                            ' Counts the days of the chosen type seen so far this month. A day is
                            ' an occurrence when it equals vPartWeek for last, or is the (ordinal
                            ' + 1)th match otherwise; the walk then jumps to the next month's 1st.
                            ' For the second Tuesday every 2 months, the second Tuesday counts,
                            ' then the walk moves to the next 1st and one more month.
                            Select Case CmbMonthlyDayOfWeek.SelectedIndex - 1
                                Case 0
                                    If vDay.DayOfWeek <> DayOfWeek.Saturday AndAlso vDay.DayOfWeek <> DayOfWeek.Sunday Then vWDay += 1
                                Case 1
                                    If vDay.DayOfWeek = DayOfWeek.Saturday OrElse vDay.DayOfWeek = DayOfWeek.Sunday Then vWDay += 1
                                Case Else
                                    If CInt(vDay.DayOfWeek) = (CmbMonthlyDayOfWeek.SelectedIndex - 3) Then vWDay += 1
                            End Select
                            If (dtStartDate.Value <= vDay AndAlso ((CmbMonthlyDay.SelectedIndex = 4 AndAlso vPartWeek = vDay) OrElse (CmbMonthlyDay.SelectedIndex < 4 AndAlso CmbMonthlyDay.SelectedIndex + 1 = vWDay))) Then
                                vOccur += 1
                                vDay = vDay.AddMonths(1)
                                vDay = vDay.AddDays(0 - vDay.Day + 1)
                            Else
                                vDay = vDay.AddDays(1)
                            End If
                        End If
                    Else
                        ' Yearly on a date: count each candidate on or after the start, then add
                        ' one year.
                        If RbtYearlyDay.Checked Then
                            If dtStartDate.Value <= vDay Then vOccur += 1
                            vDay = vDay.AddYears(1)
                        Else
                            ' Yearly Nth, walked like the monthly Nth case, with three
                            ' differences. The counter resets only on the 1st of the chosen month,
                            ' index 0 counts every day, and a match jumps to the 1st of that month
                            ' a year later.
                            If (dtStartDate.Value < vDay AndAlso vDay.Day = 1) And vDay.Month = CmbYearlyTheMonth.SelectedIndex + 1 Then
                                vWDay = 0
                                If CmbYearlyThePartOfWeek.SelectedIndex = 4 Then
                                    vPartWeek = vDay.AddMonths(1)
                                    Select Case CmbYearlyTheDay.SelectedIndex
                                        Case 0 : vPartWeek = vPartWeek.AddDays(-1)
                                        Case 1 : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Saturday AndAlso vPartWeek.DayOfWeek <> DayOfWeek.Sunday : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                        Case 2 : Do Until vPartWeek.Month = vDay.Month AndAlso (vPartWeek.DayOfWeek = DayOfWeek.Saturday OrElse vPartWeek.DayOfWeek = DayOfWeek.Sunday) : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                        Case Else : Do Until vPartWeek.Month = vDay.Month AndAlso vPartWeek.DayOfWeek = CmbYearlyTheDay.SelectedIndex - 3 : vPartWeek = vPartWeek.AddDays(-1) : Loop
                                    End Select
                                End If
                            End If
                            Select Case CmbYearlyTheDay.SelectedIndex
                                Case 0
                                    vWDay += 1
                                Case 1
                                    If vDay.DayOfWeek <> DayOfWeek.Saturday AndAlso vDay.DayOfWeek <> DayOfWeek.Sunday Then vWDay += 1
                                Case 2
                                    If vDay.DayOfWeek = DayOfWeek.Saturday OrElse vDay.DayOfWeek = DayOfWeek.Sunday Then vWDay += 1
                                Case Else
                                    If CInt(vDay.DayOfWeek) = (CmbYearlyTheDay.SelectedIndex - 3) Then vWDay += 1
                            End Select
                            If (dtStartDate.Value <= vDay AndAlso ((CmbYearlyThePartOfWeek.SelectedIndex = 4 AndAlso vPartWeek = vDay) OrElse (CmbYearlyThePartOfWeek.SelectedIndex < 4 AndAlso CmbYearlyThePartOfWeek.SelectedIndex + 1 = vWDay))) Then
                                vOccur += 1
                                vDay = vDay.AddYears(1)
                                vDay = vDay.AddDays(0 - vDay.Day + 1)
                            Else
                                vDay = vDay.AddDays(1)
                            End If
                        End If
                    End If
                Loop
                ' End-by mode shows the count. Otherwise the last occurrence becomes the end date.
                ' When AddMonths lowered a fixed day in a shorter month (31 became 30), that date
                ' is moved back up toward vWDay, capped at the month's last day.
                If RbtEndBy.Checked Then
                    TxtOccurences.Text = vOccur.ToString
                Else
                    If RbtMonthly.Checked AndAlso (RbtMonthlyDay.Checked OrElse CmbMonthlyDayOfWeek.SelectedIndex = 0) AndAlso vDate.Day < vWDay Then
                        dtEndDate.Value = vDate.AddDays(0 - vDate.Day + vWDay)
                        If dtEndDate.Value.Month <> vDate.Month Then dtEndDate.Value = dtEndDate.Value.AddDays(0 - dtEndDate.Value.Day)
                    Else
                        dtEndDate.Value = vDate
                    End If
                    TxtOccurences.Text = vOccur.ToString
                End If
            End If
            ' Re-attached and re-enabled only on this path, matching the detach at the top.
            AddHandler TxtOccurences.TextChanged, AddressOf TxtDailyEveryDay_TextChanged
            AddHandler dtEndDate.ValueChanged, AddressOf dtEndDate_ValueChanged
            AllowLoop = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the daily panel and checks its radio with the radio's handler detached, so the handler
    ''' does not call Daily again. Only on the first display of a recurring event are the event's
    ''' daily options and end method copied in; an every-weekday pattern fixes the interval text at
    ''' 1.
    ''' </summary>
    Private Sub Daily()
        SetPanel(1)
        RemoveHandler RbtDaily.CheckedChanged, AddressOf RbtDaily_CheckedChanged
        RbtDaily.Checked = True
        AddHandler RbtDaily.CheckedChanged, AddressOf RbtDaily_CheckedChanged
        If pnlYearly.Top > pnlDaily.Top AndAlso Not MyEvent Is Nothing AndAlso MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring Then
            If MyEvent.RecurrencePattern.Options.DailyEveryWeekDayOnly Then
                RbtDailyEveryWorkDay.Checked = True
                TxtDailyEveryDay.Text = "1"
            Else
                RbtDailyEvery.Checked = True
                TxtDailyEveryDay.Text = MyEvent.RecurrencePattern.Options.DailyIntervalDays
            End If
            SetPattern(MyEvent.RecurrencePattern.EndMethod, False)
        End If
        SetEndDate()
    End Sub

    ''' <summary>
    ''' Same sequence for the weekly panel: on first display, copy the day mask and week interval
    ''' from a recurring event, then recompute.
    ''' </summary>
    Private Sub Weekly()
        SetPanel(2)
        RemoveHandler RbtWeekly.CheckedChanged, AddressOf RbtWeekly_CheckedChanged
        RbtWeekly.Checked = True
        AddHandler RbtWeekly.CheckedChanged, AddressOf RbtWeekly_CheckedChanged
        If pnlYearly.Top > pnlDaily.Top AndAlso Not MyEvent Is Nothing AndAlso MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring Then
            CheckDayOfWeek(MyEvent.RecurrencePattern.Options)
            TxtWeeklyRecurEveryWeek.Text = MyEvent.RecurrencePattern.Options.WeeklyIntervalWeeks
            SetPattern(MyEvent.RecurrencePattern.EndMethod, False)
        End If
        SetEndDate()
    End Sub

    ''' <summary>
    ''' Selects the day-number form of the monthly panel; the pattern's day 1 to 31 maps to combo
    ''' index 0 to 30.
    ''' </summary>
    Private Sub Monthly()
        SetPanel(3)
        RemoveHandler RbtMonthly.CheckedChanged, AddressOf RbtMonthly_CheckedChanged
        RemoveHandler RbtMonthlyDay.CheckedChanged, AddressOf RbtMonthlyDay_CheckedChanged
        RbtMonthly.Checked = True
        RbtMonthlyDay.Checked = True
        AddHandler RbtMonthly.CheckedChanged, AddressOf RbtMonthly_CheckedChanged
        AddHandler RbtMonthlyDay.CheckedChanged, AddressOf RbtMonthlyDay_CheckedChanged
        If pnlYearly.Top > pnlDaily.Top AndAlso Not MyEvent Is Nothing AndAlso MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring Then
            TxtMonthlyEveryMonth.Text = MyEvent.RecurrencePattern.Options.MonthlyIntervalMonths
            CmbMonthlyDayOfMonth.SelectedIndex = MyEvent.RecurrencePattern.Options.MonthlyDayOfMonth - 1
            SetPattern(MyEvent.RecurrencePattern.EndMethod, False)
        End If
        SetEndDate()
    End Sub

    ''' <summary>
    ''' Selects the Nth form: MonthNthWhichDay 1 to 5 maps to CmbMonthlyDay index 0 to 4, and
    ''' GetDayMaskIndex turns the day mask into a TabDayWeek index.
    ''' </summary>
    Private Sub MonthlyNth()
        SetPanel(3)
        RemoveHandler RbtMonthly.CheckedChanged, AddressOf RbtMonthly_CheckedChanged
        RemoveHandler RbtMonthlyThe.CheckedChanged, AddressOf RbtMonthlyThe_CheckedChanged
        RbtMonthly.Checked = True
        RbtMonthlyThe.Checked = True
        AddHandler RbtMonthly.CheckedChanged, AddressOf RbtMonthly_CheckedChanged
        AddHandler RbtMonthlyThe.CheckedChanged, AddressOf RbtMonthlyThe_CheckedChanged
        If pnlYearly.Top > pnlDaily.Top AndAlso Not MyEvent Is Nothing AndAlso MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring Then
            TxtMonthlyOfEveryTheMonths.Text = MyEvent.RecurrencePattern.Options.MonthNthIntervalMonths
            CmbMonthlyDay.SelectedIndex = MyEvent.RecurrencePattern.Options.MonthNthWhichDay - 1
            CmbMonthlyDayOfWeek.SelectedIndex = GetDayMaskIndex(MyEvent.RecurrencePattern.Options, "Month")
            SetPattern(MyEvent.RecurrencePattern.EndMethod, False)
        End If
        SetEndDate()
    End Sub

    ''' <summary>
    ''' Selects the yearly date form: the day is written as text into CmbYearlyDate, and the month 1
    ''' to 12 becomes index 0 to 11.
    ''' </summary>
    Private Sub Yearly()
        SetPanel(4)
        RemoveHandler RbtYearly.CheckedChanged, AddressOf RbtYearly_CheckedChanged
        RemoveHandler RbtYearlyDay.CheckedChanged, AddressOf RbtYearlyDay_CheckedChanged
        RbtYearly.Checked = True
        RbtYearlyDay.Checked = True
        AddHandler RbtYearly.CheckedChanged, AddressOf RbtYearly_CheckedChanged
        AddHandler RbtYearlyDay.CheckedChanged, AddressOf RbtYearlyDay_CheckedChanged
        If pnlYearly.Top > pnlDaily.Top AndAlso Not MyEvent Is Nothing AndAlso MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring Then
            CmbYearlyDate.Text = MyEvent.RecurrencePattern.Options.YearlyDayOfMonth
            CmbYearlyEveryDate.SelectedIndex = MyEvent.RecurrencePattern.Options.YearlyMonthOfYear - 1
            SetPattern(MyEvent.RecurrencePattern.EndMethod, False)
        End If
        SetEndDate()
    End Sub

    ''' <summary>
    ''' Selects the yearly Nth form, mapping ordinal, day mask and month to combo indexes as
    ''' MonthlyNth does.
    ''' </summary>
    Private Sub YearlyNth()
        SetPanel(4)
        RemoveHandler RbtYearly.CheckedChanged, AddressOf RbtYearly_CheckedChanged
        RemoveHandler RbtYearlyThe.CheckedChanged, AddressOf RbtYearlyThe_CheckedChanged
        RbtYearly.Checked = True
        RbtYearlyThe.Checked = True
        AddHandler RbtYearly.CheckedChanged, AddressOf RbtYearly_CheckedChanged
        AddHandler RbtYearlyThe.CheckedChanged, AddressOf RbtYearlyThe_CheckedChanged
        If pnlYearly.Top > pnlDaily.Top AndAlso Not MyEvent Is Nothing AndAlso MyEvent.RecurrenceState <> xtpCalendarRecurrenceNotRecurring Then
            CmbYearlyThePartOfWeek.SelectedIndex = MyEvent.RecurrencePattern.Options.YearNthWhichDay - 1
            CmbYearlyTheDay.SelectedIndex = GetDayMaskIndex(MyEvent.RecurrencePattern.Options, "Year")
            CmbYearlyTheMonth.SelectedIndex = MyEvent.RecurrencePattern.Options.YearNthMonthOfYear - 1
            SetPattern(MyEvent.RecurrencePattern.EndMethod, False)
        End If
        SetEndDate()
    End Sub

    ''' <summary>
    ''' Inverse of SetDayMask: turns a weekday bit mask into a TabDayWeek index. The order matters:
    ''' 127 is tested before 62 and 65, and those before single bits, because a wider mask contains
    ''' the narrower ones. Mask 65 fails the 127 and 62 tests and returns 2; mask 4 returns 5
    ''' (Tuesday); several single bits return the lowest one; no bits returns -1, which clears the
    ''' combo selection.
    ''' </summary>
    Private Function GetDayMaskIndex(ByVal pOpt As XtremeCalendarControl.CalendarRecurrencePatternOptions, ByVal pMaskType As String) As Integer
        Dim vDayMask As XtremeCalendarControl.CalendarWeekDay = 0
        If pMaskType = "Month" Then
            vDayMask = pOpt.MonthNthWhichDayMask
        Else
            vDayMask = CType(pOpt.YearNthWhichDayMask, XtremeCalendarControl.CalendarWeekDay)
        End If
        GetDayMaskIndex = -1
        If (vDayMask And 127) = 127 Then
            GetDayMaskIndex = 0
        Else
            GetDayMaskIndex = -1
        End If 'day, weekend, weekday, monday, tuesday, wednesday, thursday, friday, saturday, sunday
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 62) = 62 Then
            GetDayMaskIndex = 1
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 65) = 65 Then
            GetDayMaskIndex = 2
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 1) = 1 Then
            GetDayMaskIndex = 3
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 2) = 2 Then
            GetDayMaskIndex = 4
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 4) = 4 Then
            GetDayMaskIndex = 5
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 8) = 8 Then
            GetDayMaskIndex = 6
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 16) = 16 Then
            GetDayMaskIndex = 7
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 32) = 32 Then
            GetDayMaskIndex = 8
        Else
            GetDayMaskIndex = -1
        End If
        If GetDayMaskIndex <> -1 Then Return GetDayMaskIndex
        If (vDayMask And 64) = 64 Then
            GetDayMaskIndex = 9
        Else
            GetDayMaskIndex = -1
        End If
        Return GetDayMaskIndex
    End Function

    ''' <summary>
    ''' Shared recompute handler. Radio buttons, whose names start with Rbt, act only when they
    ''' become checked, so switching between two options recomputes once; combo selections always
    ''' recompute.
    ''' </summary>
    Private Sub RbtDailyEvery_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtDailyEveryWorkDay.CheckedChanged, RbtDailyEvery.CheckedChanged, CmbYearlyTheMonth.SelectedIndexChanged, CmbYearlyDate.SelectedIndexChanged, CmbYearlyTheDay.SelectedIndexChanged, CmbYearlyThePartOfWeek.SelectedIndexChanged, CmbYearlyEveryDate.SelectedIndexChanged, CmbMonthlyDayOfWeek.SelectedIndexChanged, CmbMonthlyDay.SelectedIndexChanged
        Try
            If Not (Mid(eventSender.Name, 1, 3) = "Rbt" AndAlso Not eventSender.Checked) Then SetEndDate()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each end-mode radio recomputes and then enables only the value the user supplies in that
    ''' mode: nothing for no end, since both values are derived.
    ''' </summary>
    Private Sub RbtNoEndDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtNoEndDate.CheckedChanged
        Try
            If eventSender.Checked Then
                SetEndDate()
                TxtOccurences.Enabled = False
                dtEndDate.Enabled = False
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The count is typed in this mode, and the end date is derived.
    ''' </summary>
    Private Sub RbtEndAfter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtEndAfter.CheckedChanged
        Try
            If eventSender.Checked Then
                SetEndDate()
                TxtOccurences.Enabled = True
                dtEndDate.Enabled = False
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The end date is picked in this mode, and the count is derived.
    ''' </summary>
    Private Sub RbtEndBy_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtEndBy.CheckedChanged
        Try
            If eventSender.Checked Then
                SetEndDate()
                TxtOccurences.Enabled = False
                dtEndDate.Enabled = True
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switching between the day-number and Nth forms reruns the matching panel method, which also
    ''' recomputes.
    ''' </summary>
    Private Sub RbtMonthlyDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtMonthlyDay.CheckedChanged
        Try
            If RbtMonthlyDay.Checked Then Monthly()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub RbtMonthlyThe_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtMonthlyThe.CheckedChanged
        Try
            If RbtMonthlyThe.Checked Then MonthlyNth()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub RbtYearlyDay_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtYearlyDay.CheckedChanged
        Try
            If RbtYearlyDay.Checked Then Yearly()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub RbtYearlyThe_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RbtYearlyThe.CheckedChanged
        Try
            If RbtYearlyThe.Checked Then YearlyNth()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates with a message, then writes the dialog into the event's pattern. A non-recurring
    ''' event gets a new pattern from CreateRecurrence; a recurring one reuses its pattern with the
    ''' exceptions cleared. Only for a new recurrence are the end mode, and in end-after mode the
    ''' count, saved as the defaults SetPattern reads.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOK.Click
        Try
            If TestRecurrence(True) Then
                Dim vOptions As XtremeCalendarControl.CalendarRecurrencePattern
                If MyEvent.RecurrenceState = xtpCalendarRecurrenceNotRecurring Then
                    Select Case True
                        Case RbtNoEndDate.Checked : SaveConfig(24, 1, "VALUES.CFG")
                        Case RbtEndAfter.Checked : SaveConfig(23, Val(TxtOccurences.Text), "VALUES.CFG") : SaveConfig(24, 2, "VALUES.CFG")
                        Case RbtEndBy.Checked : SaveConfig(24, 3, "VALUES.CFG")
                    End Select
                End If
                If MyEvent.RecurrenceState = xtpCalendarRecurrenceNotRecurring Then
                    vOptions = MyEvent.CreateRecurrence()
                Else
                    vOptions = MyEvent.RecurrencePattern
                End If
                If vOptions.Exceptions.Count > 0 Then vOptions.RemoveAllExceptions()
                Try
                    ' An unparsable start time falls back to the current time; all-day keeps only
                    ' the date part.
                    vOptions.StartTime = Convert.ToDateTime(CmbStartTime.Text)
                Catch
                    vOptions.StartTime = Date.Now
                End Try
                If GroupBox1.Enabled AndAlso ChbAllDayEvent.Checked Then vOptions.StartTime = vOptions.StartTime.Date
                Try
                    ' The end combo index is a duration in slots: with lTimePeriod 6, index 3
                    ' gives 3 / 2 * 60 = 90 minutes.
                    vOptions.DurationMinutes = CmbEndTime.SelectedIndex / (12 / lTimePeriod) * 60
                Catch
                    vOptions.DurationMinutes = 0
                End Try
                vOptions.StartDate = dtStartDate.Value
                ' Every mode stores both the count and the end date as shown. No-end also sets
                ' EndMethod explicitly, while the other two branches set the two values in
                ' opposite order, with the value their mode is based on set last.
                If RbtNoEndDate.Checked Then
                    vOptions.EndAfterOccurrences = Convert.ToInt32(TxtOccurences.Text)
                    vOptions.EndDate = dtEndDate.Value
                    vOptions.EndMethod = xtpCalendarPatternEndNoDate
                ElseIf RbtEndAfter.Checked Then
                    vOptions.EndDate = dtEndDate.Value
                    vOptions.EndAfterOccurrences = Convert.ToInt32(TxtOccurences.Text)
                Else
                    vOptions.EndAfterOccurrences = Convert.ToInt32(TxtOccurences.Text)
                    vOptions.EndDate = dtEndDate.Value
                End If
                If RbtDaily.Checked Then
                    vOptions.Options.RecurrenceType = xtpCalendarRecurrenceDaily
                    If RbtDailyEveryWorkDay.Checked Then
                        vOptions.Options.DailyEveryWeekDayOnly = True
                        vOptions.Options.DailyIntervalDays = 1
                    Else
                        vOptions.Options.DailyEveryWeekDayOnly = False
                        vOptions.Options.DailyIntervalDays = Convert.ToInt32(TxtDailyEveryDay.Text)
                    End If
                ElseIf RbtWeekly.Checked Then
                    vOptions.Options.RecurrenceType = xtpCalendarRecurrenceWeekly
                    vOptions.Options.WeeklyIntervalWeeks = Convert.ToInt32(TxtWeeklyRecurEveryWeek.Text)
                    vOptions.Options.WeeklyDayOfWeekMask = 0
                    ' Rebuilds the mask with the bits CheckDayOfWeek reads: Monday plus Friday
                    ' gives 2 + 32 = 34.
                    Dim vDayOfWeek As XtremeCalendarControl.CalendarWeekDay = 0
                    If ChbWeeklySunday.Checked Then vDayOfWeek = vDayOfWeek + 1
                    If ChbWeeklyMonday.Checked Then vDayOfWeek = vDayOfWeek + 2
                    If ChbWeeklyTuesday.Checked Then vDayOfWeek = vDayOfWeek + 4
                    If ChbWeeklyWednesday.Checked Then vDayOfWeek = vDayOfWeek + 8
                    If ChbWeeklyThursday.Checked Then vDayOfWeek = vDayOfWeek + 16
                    If ChbWeeklyFriday.Checked Then vDayOfWeek = vDayOfWeek + 32
                    If ChbWeeklySaturday.Checked Then vDayOfWeek = vDayOfWeek + 64
                    vOptions.Options.WeeklyDayOfWeekMask = vDayOfWeek
                ElseIf RbtMonthly.Checked Then
                    ' Nth forms store the ordinal 1 to 5 and the day mask from SetDayMask.
                    If RbtMonthlyDay.Checked Then
                        vOptions.Options.RecurrenceType = xtpCalendarRecurrenceMonthly
                        vOptions.Options.MonthlyIntervalMonths = Convert.ToInt32(TxtMonthlyEveryMonth.Text)
                        vOptions.Options.MonthlyDayOfMonth = CmbMonthlyDayOfMonth.SelectedIndex + 1
                    Else
                        vOptions.Options.RecurrenceType = xtpCalendarRecurrenceMonthNth
                        vOptions.Options.MonthNthIntervalMonths = Convert.ToInt32(TxtMonthlyOfEveryTheMonths.Text)
                        vOptions.Options.MonthNthWhichDay = CmbMonthlyDay.SelectedIndex + 1
                        vOptions.Options.MonthNthWhichDayMask = SetDayMask(CmbMonthlyDayOfWeek.SelectedIndex)
                    End If
                ElseIf RbtYearlyDay.Checked Then
                    vOptions.Options.RecurrenceType = xtpCalendarRecurrenceYearly
                    vOptions.Options.YearlyDayOfMonth = Convert.ToInt32(CmbYearlyDate.Text)
                    vOptions.Options.YearlyMonthOfYear = CmbYearlyEveryDate.SelectedIndex + 1
                Else
                    vOptions.Options.RecurrenceType = xtpCalendarRecurrenceYearNth
                    vOptions.Options.YearNthMonthOfYear = CmbYearlyTheMonth.SelectedIndex + 1
                    vOptions.Options.YearNthWhichDay = CmbYearlyThePartOfWeek.SelectedIndex + 1
                    vOptions.Options.YearNthWhichDayMask = SetDayMask(CmbYearlyTheDay.SelectedIndex)
                End If
                MyEvent.UpdateRecurrence(vOptions)
                ' Setting DialogResult closes the form when it is shown modally.
                DialogResult = vbOK
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a TabDayWeek index to weekday bits. 0 gives all seven (127), 1 Monday to Friday (62), 2
    ''' Saturday and Sunday (65), and 3 to 9 one bit each from Sunday 1 to Saturday 64. Any other
    ''' index, including -1 for no selection, gives -1.
    ''' </summary>
    Private Function SetDayMask(ByVal nIndex As Integer) As Integer 'day, weekend, weekday, monday, tuesday, wednesday, thursday, friday, saturday, sunday {day, de, pd, po, ut, st, ct, pa, sb, ne}
        Select Case nIndex
            Case 0 : Return 127 'den
            Case 1 : Return 62
            Case 2 : Return 65
            Case 3 : Return 1
            Case 4 : Return 2
            Case 5 : Return 4
            Case 6 : Return 8
            Case 7 : Return 16
            Case 8 : Return 32
            Case 9 : Return 64
            Case Else : Return -1
        End Select
    End Function

    ''' <summary>
    ''' For an occurrence or exception of a series, only that instance is marked deleted; otherwise
    ''' the event's whole recurrence is removed. Both paths close with OK.
    ''' </summary>
    Private Sub CmdRemoveRecurrence_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRemoveRecurrence.Click
        Try
            If MyEvent.RecurrenceState = xtpCalendarRecurrenceException OrElse MyEvent.RecurrenceState = xtpCalendarRecurrenceOccurrence Then
                MyEvent.SetRExceptionDeleted(True)
            Else
                MyEvent.RemoveRecurrence()
            End If
            DialogResult = vbOK
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the start index to a time and adds the end combo's duration index, subtracting a
    ''' day of slots when the sum passes midnight. The results go to
    ''' FrmEvent.Instance.UpdateStartEndTimeCombo with both combos. With lTimePeriod 6 (48 slots),
    ''' start 44 plus duration 6 is 50, less 48 is 2, so vDateTo is dtStartDate plus 1 hour.
    ''' </summary>
    Private Sub CmbStartTime_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbStartTime.SelectedIndexChanged
        Try
            If AllowLoop Then
                Dim vDateFrom As Date
                Dim vDateTo As Date
                Dim NewDuration As Double
                vDateFrom = dtStartDate.Value.AddHours(CmbStartTime.SelectedIndex / (12 / lTimePeriod))
                NewDuration = (CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex + IIf(CmbStartTime.SelectedIndex + CmbEndTime.SelectedIndex >= (288 / lTimePeriod), -(288 / lTimePeriod), 0)) / (12 / lTimePeriod)
                vDateTo = dtStartDate.Value.AddHours(NewDuration)
                FrmEvent.Instance.UpdateStartEndTimeCombo(vDateFrom, vDateTo, CmbStartTime, CmbEndTime)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for the numeric boxes and CmbMonthlyDayOfMonth. A positive numeric prefix is
    ''' written back as its plain number (Val of 07 is 7) and triggers a recompute; zero, negative
    ''' or non-numeric text is left as typed and ignored.
    ''' </summary>
    Private Sub TxtDailyEveryDay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDailyEveryDay.TextChanged, TxtMonthlyEveryMonth.TextChanged, TxtMonthlyOfEveryTheMonths.TextChanged, TxtOccurences.TextChanged, TxtWeeklyRecurEveryWeek.TextChanged, CmbMonthlyDayOfMonth.SelectedIndexChanged
        Try
            If AllowLoop AndAlso Val(eventSender.Text) > 0 Then
                eventSender.Text = Val(eventSender.Text)
                SetEndDate()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the end date from preceding the start date before the count is recomputed.
    ''' </summary>
    Private Sub dtEndDate_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtEndDate.ValueChanged
        Try
            If AllowLoop Then
                If dtStartDate.Value > dtEndDate.Value Then dtEndDate.Value = dtStartDate.Value
                SetEndDate()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Maintains the Tag convention SetEndDate and TestRecurrence rely on: a checked box's Tag is T
    ''' followed by its DayOfWeek number, and an unchecked box's Tag is the bare number.
    ''' CheckedChanged fires only on a real change, so the prefix is added or stripped once per
    ''' toggle.
    ''' </summary>
    Private Sub ChbWeeklyMonday_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChbWeeklyFriday.CheckedChanged, ChbWeeklyMonday.CheckedChanged, ChbWeeklySaturday.CheckedChanged, ChbWeeklySunday.CheckedChanged, ChbWeeklyThursday.CheckedChanged, ChbWeeklyTuesday.CheckedChanged, ChbWeeklyWednesday.CheckedChanged
        Try
            If eventSender.checked Then
                eventSender.tag = "T" & eventSender.tag
            Else
                eventSender.tag = Mid(eventSender.tag, 2)
            End If
            SetEndDate()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the start date moves, the box for its new weekday is checked as well. Only a box whose
    ''' Tag equals the bare number, that is an unchecked one, matches, and checking it adds the T
    ''' prefix; days already checked stay checked.
    ''' </summary>
    Private Sub dtStartDate_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dtStartDate.ValueChanged
        Try
            If AllowLoop Then
                Dim vBox As CheckBox
                Dim vControl As Control
                For Each vControl In pnlWeekly.Controls
                    If Not IsNothing(vControl.Tag) AndAlso vControl.Tag = Str(dtStartDate.Value.DayOfWeek).Trim Then
                        vBox = vControl
                        vBox.Checked = True
                        Exit For
                    End If
                Next
                SetEndDate()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when weekly has no checked day, an interval in the active pattern is below 1,
    ''' or the count is below 1. The count is tested only when pMsg is set or end-by is not chosen,
    ''' since end-by derives it. Each test calls Focus on its field inside the condition, and OrElse
    ''' stops at the first failing test, so only that field gets focus. An exception is reported,
    ''' and the default False is returned.
    ''' </summary>
    Private Function TestRecurrence(Optional ByVal pMsg As Boolean = False) As Boolean
        Try
            Dim vOk As Boolean
            vOk = RbtWeekly.Checked
            If vOk Then
                Dim vChb As Control
                For Each vChb In pnlWeekly.Controls
                    If Mid(vChb.Tag, 1, 1) = "T" Then
                        vOk = False
                        Exit For
                    End If
                Next
            End If
            If (vOk AndAlso ChbWeeklyMonday.Focus) OrElse (RbtDaily.Checked AndAlso RbtDailyEvery.Checked AndAlso Val(TxtDailyEveryDay.Text) < 1 AndAlso TxtDailyEveryDay.Focus) OrElse (RbtWeekly.Checked AndAlso Val(TxtWeeklyRecurEveryWeek.Text) < 1 AndAlso TxtWeeklyRecurEveryWeek.Focus) OrElse (RbtMonthly.Checked AndAlso ((RbtMonthlyDay.Checked AndAlso Val(TxtMonthlyEveryMonth.Text) < 1 AndAlso TxtMonthlyEveryMonth.Focus) OrElse (RbtMonthlyThe.Checked AndAlso Val(TxtMonthlyOfEveryTheMonths.Text) < 1 AndAlso TxtMonthlyOfEveryTheMonths.Focus))) OrElse ((pMsg OrElse Not RbtEndBy.Checked) AndAlso Val(TxtOccurences.Text) < 1 AndAlso TxtOccurences.Focus) Then
                TestRecurrence = False
                If pMsg Then MsgBox(TranslateText(308, "Způsob opakování je neplatný!", Nothing), MsgBoxStyle.Exclamation, gExclamation)
            Else
                TestRecurrence = True
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Function

End Class
