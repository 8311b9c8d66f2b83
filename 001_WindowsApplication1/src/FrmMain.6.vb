' Handles the main form's menu, toolbar, tray and calendar-control commands: restoring the current
' calendar database from a backup, switching language and navigation-pane side, checking for a
' newer version over HTTP, printing one event through a report database, deleting events, and
' opening the find, reminder and window commands. Event commands are wrapped in EventStartProcess
' and EventEndProcess, and EventEndProcess sits in a Finally block so it runs after errors and
' early exits too. The calendar's key and double-click handlers set the shared ContextEvent field
' and then call the delete, new or edit menu handlers, which act on whatever ContextEvent holds.
' Caught exceptions are reported through AlertError instead of being rethrown.
Imports System.Globalization
Imports Gma.UserActivityMonitor
Imports System.Xml.Serialization
Imports System.Security
Imports Microsoft.Win32
Imports System.Data.Odbc
Imports System.IO
Imports WindowsApplication1.CalendarEventEx
Imports System.Web
Imports XtremeCalendarControl

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Menu - Soubor"

    ''' <summary>
    ''' Restore sequence: confirm, let the user pick a backup in FrmCalendarFile, refuse if the
    ''' current calendar still has events, close the open calendar data, copy the current file aside
    ''' under a random name, delete the original, copy the chosen backup in its place, and copy the
    ''' aside file back if the backup did not arrive.
    ''' </summary>
    Private Sub mnuRestoreCalendar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRestoreCalendar.Click
        ' Folder and file name are later joined by plain concatenation, so the folder string must
        ' already end with a path separator.
        Dim vShowHelpAccessConnPath As String = DecodePath(Nothing)
        Dim strHelpAccessActCalendar As String = DecodeFile(Nothing)
        ' The keyboard hook is attached before any dialog appears and detached after the whole If
        ' block, so its handler is live only while this restore runs.
        AddHandler HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpRestore
        Dim vNewFileName As String
        If MsgBox(Translation.TranslateText(452, "Obnova aktuálního plánovacího kalendáře je úspěšná pouze ve výhradním režimu.", Nothing) + vbNewLine + _
                  Translation.TranslateText(453, "Přejete si obnovit plánovací kalendář?", Nothing), vbCritical + vbQuestion + vbYesNo + vbDefaultButton2, _
                  Translation.TranslateText(454, "Obnova aktuálního plánovacího kalendáře #", Nothing).Replace("#", strHelpAccessActCalendar)) = vbYes Then
            Try
                Dim vFrmCalendarFile As New FrmCalendarFile
                With vFrmCalendarFile
                    ' Tag passes the current calendar file name into the picker; the chosen backup
                    ' path is read back afterwards from its TxtFile box.
                    .Tag = strHelpAccessActCalendar
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim vBackupFile As String = vShowHelpAccessConnPath & strHelpAccessActCalendar
                        Dim strErrorAccess As String
                        ' A True result stops the restore with a message that the current calendar
                        ' contains events, so a calendar that is in use is never replaced.
                        If CalendarFillingControl(vBackupFile, strErrorAccess) Then
                            MsgBox(Translation.TranslateText(497, "Aktuální plánovací kalendář ""#"" obsahuje události a proto ho nelze obnovit ze zálohy!", Nothing).Replace("#", strHelpAccessActCalendar), vbInformation, Translation.gInformation)
                        Else
                            If File.Exists(vShowHelpAccessConnPath & strHelpAccessActCalendar) Then
                                ' Repaints the form before the file work that follows.
                                Update()
                                '--- UZAVŘE SE CALENDARFKP
                                Dim vCurSelection As CurrentSelection
                                ' The selection is captured before Close so it can be reapplied
                                ' once the calendar is refreshed; if no calendar was open,
                                ' vCurSelection stays Nothing and nothing is reapplied.
                                If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen Then
                                    vCurSelection = New CurrentSelection(1)
                                    gCalendarData.Close()
                                End If
                                Randomize()
                                ' Builds a name of up to seven digits plus ".MDB" and retries
                                ' until no such file exists, e.g. Rnd giving 0.0123456 yields
                                ' Int(123456), formatted as "123456.MDB".
                                Do : vNewFileName = Format(Int(Rnd(1) * 10000000), "#######") + ".MDB" : Loop While File.Exists(vShowHelpAccessConnPath & vNewFileName)
                                ' The safety copy is made before anything is deleted, so the
                                ' original can be put back if installing the backup fails.
                                File.Copy(vShowHelpAccessConnPath & strHelpAccessActCalendar, vShowHelpAccessConnPath & vNewFileName)
                                ' An .LDB file beside an Access .MDB is its lock file and exists
                                ' while the database is open, so the restore is abandoned while it
                                ' is present.
                                If File.Exists(vShowHelpAccessConnPath & strHelpAccessActCalendar.Replace(".MDB", ".LDB")) Then
                                    MsgBox(Translation.TranslateText(459, "Obnova aktuálního plánovacího kalendáře se nezdařila, protože se právě používá!", Nothing) + vbNewLine + _
                                           Translation.TranslateText(452, "Obnova aktuálního plánovacího kalendáře je úspěšná pouze ve výhradním režimu.", Nothing), vbExclamation, Translation.gExclamation)
                                Else
                                    ' Delete errors are swallowed on purpose; success is judged by
                                    ' the File.Exists check that follows.
                                    Try : File.Delete(vShowHelpAccessConnPath & strHelpAccessActCalendar) : Catch ex As Exception : End Try
                                    If File.Exists(vShowHelpAccessConnPath & strHelpAccessActCalendar) Then
                                        MsgBox(Translation.TranslateText(460, "Obnova aktuálního plánovacího kalendáře se nezdařila!", Nothing) + vbNewLine + _
                                               Translation.TranslateText(452, "Obnova aktuálního plánovacího kalendáře je úspěšná pouze ve výhradním režimu.", Nothing), vbExclamation, Translation.gExclamation)
                                    Else
                                        ' The selected backup is copied under the current
                                        ' calendar's name, which is free now that the original is
                                        ' gone.
                                        File.Copy(.TxtFile.Text, vShowHelpAccessConnPath & strHelpAccessActCalendar)
                                        If File.Exists(vShowHelpAccessConnPath & strHelpAccessActCalendar) Then
                                            MsgBox(Translation.TranslateText(461, "Obnova aktuálního plánovacího kalendáře dokončena.", Nothing), vbInformation, Translation.gInformation)
                                        Else
                                            ' The backup copy did not produce the file, so the
                                            ' safety copy is copied back under the original name.
                                            File.Copy(vShowHelpAccessConnPath & vNewFileName, vShowHelpAccessConnPath & strHelpAccessActCalendar)
                                            MsgBox(Translation.TranslateText(460, "Obnova aktuálního plánovacího kalendáře se nezdařila!", Nothing), vbExclamation, Translation.gExclamation)
                                        End If
                                    End If
                                End If
                                ' The safety copy is removed only when a file with the calendar
                                ' name exists; if neither the backup nor the copy back succeeded,
                                ' it stays on disk.
                                If File.Exists(vShowHelpAccessConnPath & strHelpAccessActCalendar) Then
                                    Try : File.Delete(vShowHelpAccessConnPath & vNewFileName) : Catch ex As Exception : End Try
                                End If
                                ' The calendar is refreshed whatever the outcome; the saved
                                ' selection is reapplied only if the data is open again and a
                                ' selection was captured.
                                RefreshActualCalendar(True, True)
                                If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen AndAlso Not IsNothing(vCurSelection) Then vCurSelection.SetCurrentSelection()
                            Else
                                MsgBox(Translation.TranslateText(82, "Aktuální soubor kalendáře ""#1""<br>v cestě ""#2""<br>nebyl nalezen!", Nothing).Replace("#1", strHelpAccessActCalendar).Replace("#2", vShowHelpAccessConnPath), vbInformation, Translation.gInformation)
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
                AlertError(ex, Nothing)
            End Try
        End If
        RemoveHandler HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpRestore
    End Sub


#End Region

#Region "Menu - Nastavení"

#Region "Menu - Jazyk"

    ''' <summary>
    ''' One handler serves every language item; each item's Tag carries the value handed to
    ''' SetTranslation.
    ''' </summary>
    Private Sub mnuCZ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDE.Click, mnuEN.Click, mnuES.Click, mnuFR.Click, mnuIT.Click, mnuCZ.Click, mnuSK.Click, mnuRU.Click
        Translation.SetTranslation(sender.Tag, True)
    End Sub

#End Region

#Region "Menu - Zobrazit"

    ''' <summary>
    ''' Left and right share this handler: the clicked item's Name is saved under key 126 in
    ''' VALUES.CFG and then applied to the navigation pane.
    ''' </summary>
    Private Sub mnuLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLeft.Click, mnuRight.Click
        SaveConfig(126, sender.Name, "VALUES.CFG")
        SetNavigationPane(sender.Name)
    End Sub

#End Region

#End Region

#Region "Menu - Nápověda"

    ''' <summary>
    ''' Takes an extra optional pManual beyond the usual event signature. A manual check shows a
    ''' progress form and always shows the server reply; an automatic check (pManual False) passes
    ''' no progress form and stays silent unless the reply's first character is "1".
    ''' </summary>
    Private Sub mnuUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs, Optional ByVal pManual As Boolean = True)
        Try
            Dim FrmDownload As New FrmLoading
            If pManual Then
                FrmDownload.Show()
                SetTimer(500, False)
            Else
                FrmDownload = Nothing
            End If

            Dim vUrl As String = "last_version_utf8.php"
            ' Every value in the query string is URL-encoded as UTF-8: the configured language
            ' (key 118), the culture's two-letter name and English name, the application version,
            ' registration values, the machine name and OS details.
            Dim strResult As String = HttpProtocol(vUrl, "app=" & HttpUtility.UrlEncode("dayorganizer.exe", System.Text.Encoding.UTF8) & _
                                                   "&language=" & HttpUtility.UrlEncode(LoadConfig(118, False, "VALUES.CFG"), System.Text.Encoding.UTF8) & _
                                                   "&country=" & HttpUtility.UrlEncode(CultureInfo.CurrentCulture.TwoLetterISOLanguageName & " - " & CultureInfo.CurrentCulture.EnglishName, System.Text.Encoding.UTF8) & _
                                                   "&version=" & HttpUtility.UrlEncode(GetAppVersion(Instance.Tag), System.Text.Encoding.UTF8) & _
                                                   "&sub_version=" & HttpUtility.UrlEncode(0.ToString, System.Text.Encoding.UTF8) & _
                                                   "&serial=" & HttpUtility.UrlEncode(RegisterControlValue("Handler", Nothing), System.Text.Encoding.UTF8) & _
                                                   "&register=" & HttpUtility.UrlEncode(ShowWord(LoadConfig(108, False, "VALUES.CFG"), 5), System.Text.Encoding.UTF8) & _
                                                   "&pc_name=" & HttpUtility.UrlEncode(Environment.MachineName, System.Text.Encoding.UTF8) & _
                                                   "&os_platform=" & HttpUtility.UrlEncode(Environment.OSVersion.Platform.ToString, System.Text.Encoding.UTF8) & _
                                                   "&os_name=" & HttpUtility.UrlEncode(Environment.OSVersion.VersionString, System.Text.Encoding.UTF8), pManual, FrmDownload)

            ' The reply's first character is a flag and the text from the second character on is
            ' the message. With flag "1" the box adds a question and offers Yes/No to open the web
            ' site; otherwise it shows OK only. E.g. "1Text" shows "Text" plus the question. A
            ' reply equal to the specific string tested here shows nothing.
            If strResult <> "$#$#$#" AndAlso (pManual OrElse Mid(strResult, 1, 1) = "1") Then
                If MsgBox(Mid(strResult, 2) & IIf(Mid(strResult, 1, 1) = "1", vbNewLine & vbNewLine & Translation.TranslateText(149, "Zobrazit web aplikace?", Nothing), ""), MsgBoxStyle.Information Or IIf(Mid(strResult, 1, 1) = "1", vbYesNo, vbOKOnly), Translation.TranslateText(150, "Kontrola nové verze", Nothing)) = vbYes Then
                    Try
                        ' Opens gDomain through the shell; if that throws, the user is told to
                        ' open the page in a browser instead.
                        Process.Start(Translation.gDomain)
                    Catch ex As Exception
                        MsgBox(Translation.TranslateText(427, "Nelze otevřít webové stránky ""#""!", Nothing).Replace("#", Translation.gDomain) & vbNewLine & _
                               Translation.TranslateText(428, "Zkuste je otevřít přes Váš internetový prohlížeč.", Nothing), vbInformation, Translation.gInformation)
                    End Try
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Menu - Překlad"

    Private Sub mnuTranslation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTranslation.Click
        ' Yes passes gTranslation to the shell; a failure falls back to a message asking the user
        ' to open it manually.
        If MsgBox("I am looking for native speakers translating from English who would be willing to translate the Day Organizer application for free. If you are interested, please, contact me at " & Translation.gTranslation & ".", vbInformation + vbYesNo + vbDefaultButton2, Translation.gInformation) = vbYes Then
            Try
                Process.Start(Translation.gTranslation)
            Catch ex As Exception
                MsgBox(Translation.TranslateText(427, "Nelze otevřít webové stránky ""#""!", Nothing).Replace("#", Translation.gTranslation) & vbNewLine & _
                       Translation.TranslateText(428, "Zkuste je otevřít přes Váš internetový prohlížeč.", Nothing), vbInformation, Translation.gInformation)
            End Try
        End If
    End Sub

#End Region
#Region "Menu - O programu"

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Try
            FreeWin(True, True)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Tisk"

    ''' <summary>
    ''' Printing goes through a report database: GenerateReportFile prepares gReportFile, ODBC opens
    ''' it, both tables are emptied, one event row and one heading row are inserted, and PrintReport
    ''' produces the output, with pPrint passed through. Nothing runs unless EventStartProcess
    ''' returns True, while EventEndProcess runs in Finally either way.
    ''' </summary>
    Public Sub PrintEvent(ByVal pSingleEvent As Boolean, ByVal pStartTime As Date, ByVal pEndTime As Date, ByVal pAllDayEvent As Boolean, ByVal pSubject As String, ByVal pLocation As String, ByVal pBody As String, Optional ByVal pPrint As Boolean = False)
        Dim vOdbcDR As OdbcDataReader
        Try
            If EventStartProcess() Then
                Dim vReport As String
                ' pSingleEvent only chooses the translated report title, which is used as the
                ' report name and in the heading row.
                If pSingleEvent Then
                    vReport = Translation.TranslateText(108, "Jednorázová událost", Nothing)
                Else
                    vReport = Translation.TranslateText(109, "Opakovaná událost", Nothing)
                End If
                Update()
                GenerateReportFile()
                OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & gReportFile, gMDBreport)
                ' Both tables are cleared first so the report holds just this event and one
                ' heading row.
                CommandODBC("DELETE FROM event", gMDBreport, False, False)
                CommandODBC("DELETE FROM head", gMDBreport, False, False)
                ' Values are built into the SQL text: dates via GetDateTimeValue, strings via
                ' GetStrValue with a single-quote delimiter, and the all-day flag as 1 or 0.
                CommandODBC("INSERT INTO event (startdatetime, enddatetime, isalldayevent, subject, location, body) VALUES (" & _
                            GetDateTimeValue(pStartTime) & ", " & _
                            GetDateTimeValue(pEndTime) & ", " & _
                            IIf(pAllDayEvent, "1", "0") & ", " & _
                            GetStrValue(pSubject, "'") & ", " & _
                            GetStrValue(pLocation, "'") & ", " & _
                            GetStrValue(pBody, "'") & ")", gMDBreport, False, False)
                ' Heading labels reuse the dialog captions with the "&" accelerator marker removed
                ' and Colon appended, e.g. "&Předmět" becomes "Předmět" followed by Colon.
                CommandODBC("INSERT INTO head (name, calendar, subject, location, start, end) VALUES (" & _
                            GetStrValue(vReport, "'") & ", " & _
                            GetStrValue(lblCalendar.Text, "'") & ", " & _
                            GetStrValue(Translation.TranslateText(232, "&Předmět", Nothing).Replace("&", "") & Colon, "'") & ", " & _
                            GetStrValue(Translation.TranslateText(233, "&Místo konání", Nothing).Replace("&", "") & Colon, "'") & ", " & _
                            GetStrValue(Translation.TranslateText(234, "&Začátek", Nothing).Replace("&", "") & Colon, "'") & ", " & _
                            GetStrValue(Translation.TranslateText(235, "&Konec", Nothing).Replace("&", "") & Colon, "'") & ")", gMDBreport, False, False)
                PrintReport(vOdbcDR, vReport, Translation.TranslateText(107, "Událost nelze vytisknout! Opakujte později.", Nothing), pPrint)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        Finally
            EventEndProcess()
        End Try
    End Sub

#End Region

#Region "Události - Rozcestník"

#Region "Smazání"

    ''' <summary>
    ''' Deletes ContextEvent after confirmation. It needs write access and a True EventStartProcess,
    ''' and afterwards it closes any edit window that shows the deleted event or its series.
    ''' </summary>
    Public Sub mnuDeleteEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteEvent.Click
        Try
            If Not IsWriteAccessible() Then Exit Sub
            If EventStartProcess() Then
                If Not IsNothing(ContextEvent) Then
                    If MsgBox(Translation.TranslateText(151, "Přejete si smazat událost ""#""?", Nothing).Replace("#", ContextEvent.Subject), vbCritical + vbQuestion + vbYesNo + vbDefaultButton2, Translation.TranslateText(96, "Mazání", Nothing)) = vbYes Then
                        Dim vOpenRecurringItem As Boolean = False
                        Dim strId As Integer
                        With ContextEvent
                            ' A non-recurring event uses its own Id; any recurring state uses the
                            ' master event id, so edit windows opened on the series are matched
                            ' later.
                            If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring Then strId = .Id Else strId = .RecurrencePattern.MasterEventId
                            ' For an occurrence or an exception the user chooses in
                            ' FrmRecurringItem: -1 cancels (Exit Sub still runs the Finally, so
                            ' EventEndProcess is called), 2 deletes the whole series through the
                            ' master event, and any other answer deletes just this item.
                            If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence OrElse .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException Then
                                ' Declared As Object, so SetForDelete and OpenRecurringItemAnswer
                                ' are resolved by late binding at run time.
                                Dim FrmDelRecurringItem As Object = New FrmRecurringItem
                                FrmDelRecurringItem.SetForDelete(.Subject, .RecurrenceState)
                                FrmDelRecurringItem.ShowDialog()
                                If FrmDelRecurringItem.OpenRecurringItemAnswer = -1 Then Exit Sub
                                If FrmDelRecurringItem.OpenRecurringItemAnswer = 2 Then
                                    vOpenRecurringItem = True
                                End If
                            End If
                        End With
                        If IsActiveCalendar(True, True) Then
                            If vOpenRecurringItem Then
                                CalendarControl.DataProvider.DeleteEvent(ContextEvent.RecurrencePattern.MasterEvent)
                            Else
                                CalendarControl.DataProvider.DeleteEvent(ContextEvent)
                            End If
                            ' Populate redraws the control from the data provider before
                            ' CloseOpenedEvents closes an edit window on the removed event.
                            CalendarControl.Populate()
                            CloseOpenedEvents(strId)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        Finally
            EventEndProcess()
        End Try
    End Sub

#End Region
#End Region

#Region "Nastroje - Najít"

    ''' <summary>
    ''' Keeps a single find window: a visible one is restored and activated instead of opening
    ''' another, and a new one whose Tag reads "ERROR" after Show is dropped, so the next click
    ''' builds a fresh one.
    ''' </summary>
    Private Sub mnuFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFind.Click, tbrFind.ButtonClick
        Try
            If IsActiveCalendar(True, True) Then
                If Not IsNothing(FrmFindFilter) AndAlso FrmFindFilter.Visible Then
                    FrmFindFilter.WindowState = FormWindowState.Normal
                    FrmFindFilter.Activate()
                Else
                    FrmFindFilter = New FrmFindFilter
                    FrmFindFilter.Show()
                    If FrmFindFilter.Tag = "ERROR" Then
                        FrmFindFilter = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Items without a Tag are ignored. For the others, the alias and display text are stored in
    ''' globals and gTimerCallDefinition is started, so the definition runs later from the timer,
    ''' not inside this click.
    ''' </summary>
    Private Sub mnuCallFindEventDefinition(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tbrFind.DropDownItemClicked
        If Not IsNothing(e.ClickedItem.Tag) Then
            gDefinitionAlias = e.ClickedItem.Tag
            gDefinitionName = e.ClickedItem.Text
            gTimerCallDefinition.Start()
        End If
    End Sub

#End Region

#Region "SpouštěčPřipomínek"

    Private Sub mnuRemindersActual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                         StatusBarRemindersActual.Click, mnuRemindersActual.Click, mnuQuickRemindersActual.Click

        ' Menu items always open the current reminders; the status-bar item opens them only when
        ' its Tag parses to a number above zero, e.g. "3" opens them and "0" does not.
        If sender.Name <> StatusBarRemindersActual.Name OrElse Val(sender.Tag) > 0 Then ShowReminders(True, False)

    End Sub

    Private Sub mnuRemindersAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                                      tbrReminders.ButtonClick, mnuRemindersAll.Click, mnuQuickRemindersAll.Click

        ShowRemindersAll(True, True)

    End Sub

    Private Sub mnuRemindersPeriod_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemindersPeriod.Click
        Dim vFrmRemindersList As New FrmRemindersList
        vFrmRemindersList.ShowDialog()
    End Sub

    Private Sub mnuRemindersSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRemindersSetting.Click
        Dim vFrmReminderSetting As New FrmRemindersSetting
        vFrmReminderSetting.ShowDialog()
    End Sub

#End Region

#Region "SpouštěčAppl"

    ''' <summary>
    ''' Does nothing while IsStartEndTrial(True) returns True. If the form is visible but minimized,
    ''' its width, height and window state are first restored from keys 14, 15 and 1 in VALUES.CFG,
    ''' then it is activated.
    ''' </summary>
    Public Sub mnuShowHideApp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuShowHideApp.Click
        If Not IsStartEndTrial(True) Then
            SettingTrayBar(False, True, True)
            If Me.Visible Then
                If WindowState = FormWindowState.Minimized Then
                    Me.Width = CInt(LoadConfig(14, False, "VALUES.CFG"))
                    Me.Height = CInt(LoadConfig(15, False, "VALUES.CFG"))
                    WindowState = CInt(LoadConfig(1, False, "VALUES.CFG"))
                End If
                Activate()
            End If
        End If
    End Sub

    Private Sub TrayBar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrayBar.MouseDown
        ' Only a left-button press with a nonzero click count runs the show/hide command, under
        ' the same IsStartEndTrial check.
        If Not IsStartEndTrial(True) AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso e.Clicks <> 0 Then mnuShowHideApp_Click(Me, New System.EventArgs)
    End Sub

    Private Sub mnuCloseApp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseApp.Click
        If Not IsStartEndTrial(True) Then
            Me.WindowState = FormWindowState.Minimized
            Me.Close()
        End If
    End Sub

#End Region

#Region "Zatvorení udalostí"

    ''' <summary>
    ''' Two modes. With pEventId above zero it closes the first visible edit window whose Tag equals
    ''' that id and stops. With pEventId 0 it saves every visible edit window and also closes the
    ''' reminders, tasks and find-results windows. pSaveNewEvents also saves visible new-event
    ''' windows that still report IsNewEvent.
    ''' </summary>
    Public Sub CloseOpenedEvents(Optional ByVal pEventId As Integer = 0, Optional ByVal pSaveNewEvents As Boolean = False)
        If pSaveNewEvents Then
            ' The bounds run to CountNewEvents and CountEditEvents inclusive, so those values are
            ' treated as the highest index in use.
            For vCountVar As Integer = 0 To CountNewEvents
                If Not IsNothing(FrmNewEvent(vCountVar)) AndAlso FrmNewEvent(vCountVar).Visible AndAlso FrmNewEvent(vCountVar).IsNewEvent Then
                    FrmNewEvent(vCountVar).SaveEvent(True, True)
                End If
            Next
        End If
        For vCountVar As Integer = 0 To CountEditEvents
            If Not IsNothing(FrmEditEvent(vCountVar)) AndAlso FrmEditEvent(vCountVar).Visible Then
                If pEventId = 0 OrElse FrmEditEvent(vCountVar).Tag = pEventId Then
                    ' A negative id that matches a window's Tag falls into the save branch, not
                    ' the close branch.
                    If pEventId > 0 Then
                        FrmEditEvent(vCountVar).Close()
                        Exit For
                    Else
                        FrmEditEvent(vCountVar).SaveEvent(True, True)
                    End If
                End If
            End If
        Next
        If pEventId = 0 Then
            If Not IsNothing(FrmReminders) AndAlso FrmReminders.Visible Then FrmReminders.Close()
            If Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible Then FrmTasks.Close()
            If Not IsNothing(FrmFindEvents) AndAlso FrmFindEvents.Visible Then FrmFindEvents.Close()
        End If
    End Sub

#End Region

#Region "Kalendář"

    ''' <summary>
    ''' Delete takes the first selected event as ContextEvent, clears the selection and calls the
    ''' delete handler, which still asks for confirmation.
    ''' </summary>
    Private Sub CalendarControl_KeyDownEvent(ByVal sender As System.Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_KeyDownEvent) Handles CalendarControl.KeyDownEvent
        Try
            If e.keyCode = Keys.Delete Then
                If CalendarControl.ActiveView.GetSelectedEvents.Count > 0 Then
                    ContextEvent = CalendarControl.ActiveView.GetSelectedEvents(0).Event
                    CalendarControl.ActiveView.UnselectAllEvents()
                    mnuDeleteEvent_Click(Me, New System.EventArgs)
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicks on an unknown area, on a day header or outside any day are ignored; empty day space
    ''' starts a new event, and a hit on an event sets ContextEvent and opens it for editing.
    ''' </summary>
    Private Sub CalendarControl_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarControl.DblClick
        Try
            Dim DoHitTest As CalendarHitTestInfo = CalendarControl.ActiveView.HitTest()
            With DoHitTest
                If .HitCode <> CalendarHitTestCode.xtpCalendarHitTestUnknown AndAlso .HitCode <> CalendarHitTestCode.xtpCalendarHitTestDayHeader AndAlso Not IsNothing(.ViewDay) Then
                    If .ViewEvent Is Nothing Then
                        mnuNewEvent_Click(Me, New System.EventArgs)
                    Else
                        ContextEvent = .ViewEvent.Event
                        mnuEditEvent_Click(Me, New System.EventArgs)
                    End If
                End If
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

#End Region

End Class
