' Code-behind for the main calendar window: it picks and loads the active calendar file,
' configures the diary control from stored settings, keeps the view menus in step with the view
' type, refreshes the open calendar, and opens the print dialogs. Settings come from numbered rows
' of VALUES.CFG through LoadConfig/SaveConfig, and per-user values come through RegisterUserValue.
' The stored view type (user value 11) is shared by InitDiare, LastSettingCalendar, ViewChanged,
' CheckViewItems and ViewType. RefreshActualCalendar closes the open data, calls InitCalendar, and
' then re-runs InitDiare and LastSettingCalendar as needed.
Option Explicit On

Imports System.Drawing.Printing
Imports XtremeCalendarControl
Imports AxXtremeCalendarControl
Imports Gma.UserActivityMonitor
Imports FormLibrary



Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Sub LoadListCalendars()
        ' LoadAddition fills the combo with list code 1. On success, the label and combo show only
        ' while the menu toggle is checked. On failure, both stay hidden whatever that toggle
        ' says.
        If LoadAddition(CmbActualCalendar, 1, Nothing) Then
            LblActualCalendar.Visible = mnuCalendarSelectShow.Checked
            CmbActualCalendar.Visible = mnuCalendarSelectShow.Checked
        Else
            LblActualCalendar.Visible = False
            CmbActualCalendar.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' CalendarChoiceByMouse records whether the next selection came from the mouse or the
    ''' keyboard. SelectedIndexChanged reads it to decide where focus goes.
    ''' </summary>
    Private Sub CmbActualCalendar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmbActualCalendar.MouseClick
        CalendarChoiceByMouse = True
    End Sub
    Private Sub CmbActualCalendar_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles CmbActualCalendar.PreviewKeyDown
        CalendarChoiceByMouse = False
    End Sub

    ' --- změna kalendáře ---
    Public Sub CmbActualCalendar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbActualCalendar.SelectedIndexChanged

        Try
            ' While the form is disabled, selection changes are ignored, so filling the combo
            ' programmatically does not switch calendars.
            If Me.Enabled Then
                PanelRight.Update()

                ' Row 0 of gTabPathCalendars holds file names and row 1 holds paths, both indexed
                ' like the combo items. A switch happens only when the selected file differs from
                ' the one open now.
                If DecodeFile(Nothing) <> gTabPathCalendars(0, sender.SelectedIndex) Then
                    If Not ChooseActualCalendar(sender.Text, gTabPathCalendars(1, sender.SelectedIndex)) Then
                        ' If the switch fails, the text is reset to the file still open, minus
                        ' ".MDB". The handler is detached around that reset so the reset cannot
                        ' re-enter this method.
                        RemoveHandler CmbActualCalendar.SelectedIndexChanged, AddressOf CmbActualCalendar_SelectedIndexChanged
                        sender.Text = DecodeFile(Nothing).Replace(".MDB", "")
                        AddHandler CmbActualCalendar.SelectedIndexChanged, AddressOf CmbActualCalendar_SelectedIndexChanged

                    End If

                    ' Focus moves to the calendar only after a mouse pick. After a keyboard pick,
                    ' focus stays in the combo so arrow keys can keep stepping through calendars.
                    If CalendarChoiceByMouse Then
                        CalendarControl.Focus()
                    End If
                End If

            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.Visible Then
                ' StartWinState 1 means the window started minimized (FormWindowState 1). On the
                ' first resize out of that state, it becomes 9 so this branch never runs again.
                ' The window state saved in row 1 is then restored.
                If StartWinState = 1 Then
                    If CInt(Me.WindowState) <> StartWinState Then
                        StartWinState = 9
                        Me.WindowState = CType(LoadConfig(1, False, "VALUES.CFG"), FormWindowState)
                    End If
                Else
                    ' The minimized state is never saved, so the next start restores normal or
                    ' maximized.
                    If Me.WindowState <> FormWindowState.Minimized AndAlso LoadConfig(1, False, "VALUES.CFG") <> Me.WindowState Then SaveConfig(1, Me.WindowState, "VALUES.CFG")
                End If

                ' Size is saved only in the Normal state, so a maximized size never overwrites
                ' rows 14/15. Rows are written only when a value actually changed.
                If Me.WindowState = FormWindowState.Normal AndAlso (LoadConfig(14, False, "VALUES.CFG") <> Me.Width OrElse LoadConfig(15, False, "VALUES.CFG") <> Me.Height) Then
                    SaveConfig(14, Me.Width, "VALUES.CFG")
                    SaveConfig(15, Me.Height, "VALUES.CFG")
                End If

                ' When user value 61 equals 1, minimizing hands the window over to SettingTrayBar.
                If Me.WindowState = FormWindowState.Minimized AndAlso RegisterUserValue(CStr(61), Nothing, False, True) = 1 Then
                    SettingTrayBar(False, True, True)
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmMain_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Position goes to rows 16/17 only in the Normal state and only when it changed. This
            ' keeps the saved location from becoming the minimized or maximized position.
            If Me.Visible AndAlso Me.WindowState = FormWindowState.Normal AndAlso _
                  (LoadConfig(16, False, "VALUES.CFG") <> Me.Location.X OrElse LoadConfig(17, False, "VALUES.CFG") <> Me.Location.Y) Then
                SaveConfig(16, Me.Location.X, "VALUES.CFG")
                SaveConfig(17, Me.Location.Y, "VALUES.CFG")
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ' --- načtení diáře ---
    Public Sub InitDiare(Optional ByVal pIniView As Boolean = False, Optional ByVal pEnabled As Boolean = False)
        Dim vWorkDayEnd As Date
        Dim vWorkDayStart As Date

        'Prirazeni barev zobrazeni urcitych udalosti
        SetEventAttributeColor()

        With CalendarControl
            ' Rows 123/124 count 5-minute steps: each unit is 3,000,000,000 ticks, which is 300
            ' seconds. For example, a stored 96 gives 96 × 5 min = 480 min, so the work day starts
            ' at 8:00.
            vWorkDayStart = New Date(CLng(LoadConfig(123, False, "VALUES.CFG") * 3000000000.0))
            vWorkDayEnd = New Date(CLng(LoadConfig(124, False, "VALUES.CFG") * 3000000000.0))

            With .Options
                .WorkDayStartTime = vWorkDayStart
                .WorkDayEndTime = vWorkDayEnd

                .MonthViewCompressWeekendDays = False   ' --- pokud je True, tak nefunguje zobrazení víkendů v měsicním pohledu ---

                .FirstDayOfTheWeek = CInt(LoadConfig(20, False, "VALUES.CFG"))

                ' Row 117 selects week numbering. Value 1 shows week numbers and sets
                ' FirstWeekOfYearDays to 4, value 2 shows them and sets it to 1, and any other
                ' value hides them.
                Select Case LoadConfig(117, False, "VALUES.CFG")
                    Case 1
                        DatePicker.ShowWeekNumbers = True
                        DatePicker.FirstWeekOfYearDays = 4
                    Case 2
                        DatePicker.ShowWeekNumbers = True
                        DatePicker.FirstWeekOfYearDays = 1
                    Case Else
                        DatePicker.ShowWeekNumbers = False
                End Select

                .EnableAddNewTooltip = False    ' Enable/disable "New Event" tooltip on "prev/next" buttons tooltip.
                .EnablePrevNextEventButtons = False
                .EnableInPlaceCreateEvent = False      ' --- Create in-place new event on double click over the empty timescale. ---
                .EnableInPlaceEditEventSubject_AfterEventResize = False ' --- disabled in-place editing after event resize ---
                .EnableInPlaceEditEventSubject_ByMouseClick = False
                .EnableInPlaceEditEventSubject_ByTab = False
                .EnableInPlaceEditEventSubject_ByF2 = True
            End With

            SetNavigationPaneObjects(0, True)
            ' Row 21 stores the time slot in 5-minute units, so 3 gives a 15-minute scale and 12
            ' gives 60. This matches the menu values in CheckTimePeriod.
            .DayView.TimeScale = CInt(LoadConfig(21, False, "VALUES.CFG") * 5)

            ' The view type is re-read from user value 11 only when asked, so a plain
            ' reconfiguration keeps whatever view is on screen.
            If pIniView Then
                .ViewType = CType(CInt(RegisterUserValue(CStr(11), Nothing, False, True)), CalendarViewType)
            End If
        End With
        ChangeMenuToolbar(pEnabled, True)

    End Sub

    ' --- nastavení naposledy zobrazeného kalendáře ---
    Public Sub LastSettingCalendar(Optional ByVal pFirst As Boolean = False, Optional ByVal pMessage As Boolean = True, Optional ByVal pSetting As Boolean = False, Optional ByVal pSetRefresh As Boolean = False)
        Dim vCalendarTheme As CalendarThemeOffice2007 = Nothing

        Try
            ' Timer handlers are attached only on the pFirst call. Calling with pFirst again would
            ' attach them a second time. The intervals set here are 100 ms, 30 s and 10 s, while
            ' gTimerRefresh gets no interval here.
            If pFirst Then
                AddHandler gTimerCallDefinition.Tick, AddressOf CallFindEventDefinition
                gTimerCallDefinition.Interval = 100

                AddHandler gTimerRefresh.Tick, AddressOf AutomatRefresh

                AddHandler gTimerControlTrialPeriod.Tick, AddressOf ControlTrialPeriod
                gTimerControlTrialPeriod.Interval = 30000

                AddHandler gTimerReConnect.Tick, AddressOf ReConnect
                gTimerReConnect.Interval = 10000
            End If

            If pFirst OrElse pSetRefresh Then
                SetRefreshCalendar()
            End If

            'Pokud je zvolen kalendář, nastav ho
            If IsActiveCalendar(Not pFirst AndAlso pMessage, True) Then
                Instance.mnuLocations.Enabled = (LoadConfig(85, False, "VALUES.CFG") = 0)

                ' A custom Office 2007 theme is built only when row 99 is 1. Its base colour (row
                ' 128) is applied to the time scale and month headers, with the week view's
                ' selected-day background reused as their backdrop. Otherwise vCalendarTheme stays
                ' Nothing when passed to SetTheme.
                If LoadConfig(99, False, "VALUES.CFG") = 1 Then
                    vCalendarTheme = New CalendarThemeOffice2007Class

                    With vCalendarTheme

                        .BaseColor = CUInt(LoadConfig(128, False, "VALUES.CFG"))
                        .DayView.TimeScale.BackgroundColor = .WeekView.Day.BackgroundSelectedColor
                        .DayView.TimeScale.LineColor = .BaseColor
                        .DayView.TimeScale.TimeTextBigBase.Color = .BaseColor
                        .DayView.TimeScale.TimeTextSmall.Color = .BaseColor
                        .DayView.TimeScale.AmPmText.Color = .BaseColor

                        .MonthView.WeekDayHeader.BaseColor = .WeekView.Day.BackgroundSelectedColor
                        .MonthView.WeekDayHeader.TextCenter.Normal.Color = .BaseColor

                        .MonthView.WeekHeader.FreeSpaceBackgroundColor = .WeekView.Day.BackgroundSelectedColor
                        .MonthView.WeekHeader.TextCenter.Normal.Color = .BaseColor

                    End With
                End If

                With CalendarControl
                    .SetTheme(vCalendarTheme)
                    .ViewType = CType(CInt(RegisterUserValue(CStr(11), Nothing, False, True)), CalendarViewType)
                End With

            End If

            ' Scrolling to the work-day start happens only on the first call or when pSetting is
            ' set, so an ordinary refresh keeps the user's scroll position.
            If pFirst OrElse pSetting Then
                CalendarControl.DayView.ScrollToWorkDayBegin()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Public Sub CheckTimePeriod()
        ' Only values 1, 3, 6 and 12 in row 21 check a menu item. Any other value leaves all four
        ' unchecked.
        mnu5min.Checked = (LoadConfig(21, False, "VALUES.CFG") = 1)
        mnu15min.Checked = (LoadConfig(21, False, "VALUES.CFG") = 3)
        mnu30min.Checked = (LoadConfig(21, False, "VALUES.CFG") = 6)
        mnu1hour.Checked = (LoadConfig(21, False, "VALUES.CFG") = 12)
    End Sub

    Private Function InitCalendar(Optional ByVal pDefaultCalendar As Boolean = True, Optional ByVal pManual As Boolean = True) As Boolean
        Dim vInitOk As Boolean
        Dim vFilePath As String
        Dim vFileName As String
        Dim mError As String
        Dim vNotifyIcon As NotifyIcon

        ' On the default-calendar path, rows 18 and 19 are decoded with ShowWord and copied into
        ' user values. Row 19 is decoded in two 100-character halves that are joined and
        ' right-trimmed.
        If pDefaultCalendar Then
            ' The row count of VALUES.CFG decides where the main calendar name comes from. More
            ' than 62 rows but fewer than 119 gives a fixed name. With 119 or more, user value 119
            ' is used, seeded from row 119. With 62 or fewer, translated text 101 is used.
            If CountFileConfigRows("VALUES.CFG") > 62 Then
                RegisterUserValue(CStr(18), ShowWord(CStr(LoadConfig(18, False, "VALUES.CFG")), 6), False, True)
                RegisterUserValue(CStr(19), RTrim(ShowWord(Mid(CStr(LoadConfig(19, False, "VALUES.CFG")), 1, 100), 6) & _
                                                  ShowWord(Mid(CStr(LoadConfig(19, False, "VALUES.CFG")), 101, 100), 6)), False, True)
            Else
                LoadConfig(18, HideWord("", 6), "VALUES.CFG")
                LoadConfig(19, HideWord(Space(50), 6) & HideWord(Space(50), 6), "VALUES.CFG")
            End If

            ChooseDefaultCalendar()
            If CountFileConfigRows("VALUES.CFG") > 62 Then
                If CountFileConfigRows("VALUES.CFG") < 119 Then
                    gMainCalendar = "OBECNY"
                Else
                    gMainCalendar = RegisterUserValue(CStr(119), CStr(LoadConfig(119, False, "VALUES.CFG")), False, False)
                End If
            Else
                gMainCalendar = TranslateText(101, "OBECNY", GetDefaultLanguage())
            End If
        End If

        ' Without pDefaultCalendar, gMainCalendar keeps its current value. This is how a refresh
        ' reopens the same calendar.
        vFileName = DecodeFile(gMainCalendar & ".MDB")
        vFilePath = DecodePath(GetCalendarPath())
        mError = Nothing

        If System.IO.Directory.Exists(vFilePath) Then
            ' IsCalendarFile gets an interactive flag: it is True for a default or manual load, or
            ' when the tray icon is hidden.
            If IsCalendarFile(vFilePath, vFileName, pDefaultCalendar OrElse pManual OrElse Not Instance.TrayBar.Visible, pDefaultCalendar, pManual) Then vInitOk = InitCalendarFile(vFileName, vFilePath, mError, False)
        Else
            gCurrentVersion = vInitOk
            mError = TranslateText(82, "Aktuální soubor kalendáře ""#1""<br>v cestě ""#2""<br>nebyl nalezen!", Nothing).Replace("#1", vFileName).Replace("#2", vFilePath)
        End If

        ' An error is reported only when one was produced. For an automatic reload (both flags
        ' False), the report is silent if the tray icon is hidden and a 10-second balloon if it is
        ' visible. Default and manual loads get a message box.
        If Not vInitOk AndAlso Not IsNothing(mError) Then
            vNotifyIcon = Instance.TrayBar
            If Not pDefaultCalendar AndAlso Not pManual AndAlso Not vNotifyIcon.Visible Then
                'nedělat nic
            Else
                If pDefaultCalendar OrElse pManual OrElse Not vNotifyIcon.Visible Then
                    MsgBox(mError, MsgBoxStyle.Exclamation, gExclamation)
                Else
                    vNotifyIcon.ShowBalloonTip(10000, gExclamation, mError, ToolTipIcon.Warning)
                End If
            End If
            vNotifyIcon = Nothing
        End If

        ' Menus and toolbar are enabled or disabled to match the load result, whether it succeeded
        ' or not.
        ChangeMenuToolbar(vInitOk, False)

        InitCalendar = vInitOk
    End Function

#Region " View "

    Private Sub CalendarControl_ViewChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarControl.ViewChanged
        Try
            ' Work is done only when the form is enabled and the current calendar file exists on
            ' disk.
            If Me.Enabled AndAlso IO.File.Exists(DecodePath(Nothing) & DecodeFile(Nothing)) Then
                With CalendarControl
                    ' If the stored view type is above 1 but the control has switched to a single
                    ' day, the stored view is restored around the date selected in DatePicker.
                    ' This undoes that one-day switch so the user's chosen view stays in place.
                    If RegisterUserValue(CStr(11), Nothing, False, True) > 1 AndAlso _
                             .ActiveView.DaysCount = 1 AndAlso Not IsDBNull(DatePicker.Selection.Blocks(0).DateBegin) Then
                        Dim vDate As Date = DatePicker.Selection.Blocks(0).DateBegin

                        .ViewType = CType(CInt(RegisterUserValue(CStr(11), Nothing, False, True)), CalendarViewType)
                        .ActiveView.ShowDay(vDate, True)
                    End If
                    UpdateDateLabel()
                    CheckViewItems()
                End With
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub UpdateDateLabel()
        Dim vRec As Date

        Try
            ' With one day the label shows that date. With several it shows "first - last", so a
            ' 7-day week shows Days(0) and Days(6). Any failure while reading the days blanks the
            ' label.
            If CalendarControl.ActiveView.DaysCount = 1 Then
                With CalendarControl
                    vRec = .ActiveView.Days(0).Date

                    lblDate.Text = vRec.ToShortDateString
                End With
            ElseIf CalendarControl.ActiveView.DaysCount > 1 Then
                lblDate.Text = CalendarControl.ActiveView.Days(0).Date.ToShortDateString & " - " & CalendarControl.ActiveView.Days(CalendarControl.ActiveView.DaysCount - 1).Date.ToShortDateString
            End If
        Catch ex As Exception
            lblDate.Text = ""

        End Try

        lblCalendar.Text = Replace(DecodeFile(gMainCalendar & ".MDB"), ".MDB", "")

    End Sub

    Private Sub CheckViewItems()
        ' The transient single-day view (stored type 2 or more with one day shown) leaves the
        ' checks alone, so the menu keeps marking the chosen view.
        If RegisterUserValue(CStr(11), Nothing, False, True) < 2 _
               OrElse CalendarControl.ActiveView.DaysCount > 1 Then
            mnuDay.Checked = (CalendarControl.ViewType = CalendarViewType.xtpCalendarDayView)
            ' Work Week is checked for both the work-week and the full-week types. Multi-column
            ' week mode follows that check.
            mnuWorkWeek.Checked = CalendarControl.ViewType = CalendarViewType.xtpCalendarWorkWeekView Or _
                                   CalendarControl.ViewType = CalendarViewType.xtpCalendarFullWeekView
            mnuWeek.Checked = (CalendarControl.ViewType = CalendarViewType.xtpCalendarWeekView)
            mnuMonth.Checked = (CalendarControl.ViewType = CalendarViewType.xtpCalendarMonthView)

            tbrDay.Checked = mnuDay.Checked
            tbrWorkWeek.Checked = mnuWorkWeek.Checked
            tbrWeek.Checked = mnuWeek.Checked
            tbrMonth.Checked = mnuMonth.Checked
            CalendarControl.UseMultiColumnWeekMode = mnuWorkWeek.Checked

        End If
    End Sub

#End Region

#Region " Menu View "

    Private Sub ViewType(ByVal pType As Integer)
        Try
            ' The new type is saved to user value 11 before switching. CalendarControl_ViewChanged
            ' and CheckViewItems then treat it as the chosen view. SetWeekMask runs before the
            ' type is set.
            RegisterUserValue(CStr(11), CStr(pType), True, True)
            SetWeekMask()

            With CalendarControl
                .ViewType = CType(pType, CalendarViewType)
                .DayView.ScrollToWorkDayBegin()
            End With

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub mnuDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrDay.Click, mnuDay.Click
        ViewType(CInt(CalendarViewType.xtpCalendarDayView))
    End Sub

    Private Sub mnuWorkWeek_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrWorkWeek.Click, mnuWorkWeek.Click
        'pracovní týden
        CalendarControl.UseMultiColumnWeekMode = True
        ViewType(CInt(CalendarViewType.xtpCalendarWorkWeekView))

    End Sub

    Private Sub mnuWeek_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrWeek.Click, mnuWeek.Click
        CalendarControl.UseMultiColumnWeekMode = False
        ViewType(CInt(CalendarViewType.xtpCalendarWeekView))

    End Sub

    Private Sub mnuMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrMonth.Click, mnuMonth.Click
        ViewType(CInt(CalendarViewType.xtpCalendarMonthView))

    End Sub

    Private Sub mnuCalendarSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrCalendarSelect.Click, mnuCalendarSelect.Click
        Dim vCalendarSelect As New FrmCalendarSelect

        vCalendarSelect.ShowDialog()
    End Sub

    Public Sub mnuRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrRefresh.Click, mnuRefresh.Click
        ' A manual refresh bypasses the gEventInProcess guard and lets IsActiveCalendar show its
        ' message. AutomatRefresh, run by gTimerRefresh, does neither.
        RefreshActualCalendar(True, True)
    End Sub

    Public Sub AutomatRefresh(ByVal sender As Object, ByVal e As System.EventArgs)
        RefreshActualCalendar(False, True)
    End Sub

    Public Function RefreshActualCalendar(Optional ByVal pManualRefresh As Boolean = False, Optional ByVal pInitAll As Boolean = True) As Boolean
        Dim i As Integer
        Dim vInitOk As Boolean
        Dim vActualSelection As CurrentSelection = Nothing
        Dim vCloseCalendar As Boolean


        Try
            vInitOk = False
            ' While an event is being processed, an automatic refresh is not run. Instead,
            ' gRefreshNoFinished is set to record the skipped refresh.
            If Not gEventInProcess OrElse pManualRefresh Then

                ' EventMoving(0) non-zero means an event move is under way. The refresh is then
                ' skipped and EventMoving(1) is set to 1 instead.
                If EventMoving(0) = 0 Then
                    ' Both loops run from 0 to the count inclusive. They flag every visible edit
                    ' window, and every visible new-event window still creating an event, so each
                    ' knows the data was reloaded.
                    For i = 0 To CountEditEvents
                        If Not IsNothing(FrmEditEvent(i)) AndAlso FrmEditEvent(i).Visible Then FrmEditEvent(i).RefreshCalendar = True
                    Next i

                    For i = 0 To CountNewEvents
                        If Not IsNothing(FrmNewEvent(i)) AndAlso FrmNewEvent(i).Visible AndAlso FrmNewEvent(i).IsNewEvent Then FrmNewEvent(i).RefreshCalendar = True
                    Next i

                    ' Closing the open data first lets InitCalendar reopen the same file. The
                    ' current selection is captured beforehand so it can be restored after the
                    ' reload.
                    vCloseCalendar = Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen
                    If vCloseCalendar Then
                        vActualSelection = New CurrentSelection(1)
                        gCalendarData.Close()
                        SetStatusBar(0)

                    End If
                    vInitOk = InitCalendar(False, pManualRefresh)
                    SetStatusBar(-1)

                    ' When no data was open before but the load now succeeds, the window needs
                    ' full setup: menus, diary options, reminders and last-used settings.
                    ' pManualRefresh decides whether a missing-calendar message may appear.
                    If Not vCloseCalendar AndAlso vInitOk Then
                        With TrayBar
                            If .Visible Then
                                .Visible = False
                                .Visible = True
                            End If
                        End With

                        ChangeMenuToolbar(True, False)
                        Instance.InitDiare(False, False)
                        ActualReminder()
                        Instance.LastSettingCalendar(False, pManualRefresh, False, False)
                    End If

                    If vInitOk Then
                        ' For data that was already open, pInitAll re-runs InitDiare with the
                        ' stored view type. Otherwise only the event colours are reapplied.
                        If pInitAll Then
                            If vCloseCalendar Then
                                InitDiare(True, False)

                                ActualReminder()
                            End If
                            If Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible Then ShowRemindersAll(False, False)
                        Else
                            If vCloseCalendar Then
                                SetEventAttributeColor()
                            End If
                        End If

                    End If

                    ' The selection is restored only when the data reopened and a selection was
                    ' captured before closing.
                    If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen AndAlso Not IsNothing(vActualSelection) Then
                        vActualSelection.SetCurrentSelection()
                    End If

                Else
                    EventMoving(1) = 1
                End If

            Else
                gRefreshNoFinished = True
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

        ' The result is False when the refresh was skipped or the load failed.
        RefreshActualCalendar = vInitOk
    End Function

#End Region

#Region " Menu Print "

    ' --- tisk diáře ---
    Private Sub HookManager_KeyDown_HelpPrintOptions(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' On F1, the print-options topic of gHelpFile opens. A new form carrying gHelpIcon is
        ' passed as the help owner.
        If e.KeyCode = Keys.F1 Then
            Dim frm As New System.Windows.Forms.Form
            frm.Icon = gHelpIcon
            Help.ShowHelp(frm, gHelpFile, "calendar_option.htm")
        End If
    End Sub
    Private Sub mnuCalendarPrintOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrCalendarPrintOptions.Click, mnuCalendarPrintOptions.Click
        ' The global key hook handler is live only while PrintActualCalendar(0) runs, so F1 maps
        ' to this topic during that call and to nothing afterwards.
        AddHandler HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpPrintOptions
        PrintActualCalendar(0)
        RemoveHandler HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpPrintOptions
    End Sub
    Private Sub HookManager_KeyDown_HelpPrintPriview(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F1 Then
            Dim frm As New System.Windows.Forms.Form
            frm.Icon = gHelpIcon
            Help.ShowHelp(frm, gHelpFile, "calendar_preview.htm")
        End If
    End Sub
    Private Sub mnuCalendarPrintPriview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbrCalendarPrintPriview.Click, mnuCalendarPrintPriview.Click
        ' Same pattern for the preview: the F1 handler for the preview topic exists only for the
        ' duration of PrintActualCalendar(1).
        AddHandler HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpPrintPriview
        PrintActualCalendar(1)
        RemoveHandler HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpPrintPriview
    End Sub
    Private Sub HookManager_KeyDown_HelpPrint(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' On F1, the calendar print topic of gHelpFile opens, with a new form carrying gHelpIcon
        ' as the help owner.
        If e.KeyCode = Keys.F1 Then
            Dim frm As New System.Windows.Forms.Form
            frm.Icon = gHelpIcon
            Help.ShowHelp(frm, gHelpFile, "calendar_print.htm")
        End If
    End Sub

#End Region

End Class
