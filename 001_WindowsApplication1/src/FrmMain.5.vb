' Handles the main form's menu and toolbar commands for printing, settings dialogs, toolbar and
' status-bar visibility, event windows, and backing up and compacting the calendar database. Print
' commands reload the calendar control's print options from the "Print" config section before each
' page setup, preview or print, and save them back only after a confirmed page setup. New and edit
' event windows are kept in growable arrays whose slots are reused once their window is hidden.
' Compaction runs only after the backup function reports success; it then closes the open calendar
' data, compacts a temporary copy back over the original file and reopens the calendar.
Imports System.Globalization.CultureInfo
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form
#Region "NewEvent"
#End Region
#Region " View"
#End Region
#Region "View"
#End Region
#Region " Print "
    Private Sub mnuCalendarPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCalendarPrint.Click, tbrCalendarPrint.Click
        ' The keyboard hook is attached only for the length of the print call, so an F1 press is
        ' routed to the print help handler while the print dialog is up and not afterwards.
        AddHandler Gma.UserActivityMonitor.HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpPrint
        ' Mode 2 prints directly. Mode 0 is page setup and mode 1 is preview.
        PrintActualCalendar(2)
        RemoveHandler Gma.UserActivityMonitor.HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpPrint
    End Sub
    Private Sub mnuGoToDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoToDate.Click
        Try
            Dim GoToDateForm As New FrmGoToDate
            GoToDateForm.ShowDialog()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' pPrint selects the action: 0 shows page setup, 1 shows a preview, 2 prints; any other value
    ''' only applies the stored options. All three share the loading of options from config slots 1
    ''' to 13, and only mode 0 writes them back.
    ''' </summary>
    Private Sub PrintActualCalendar(ByVal pPrint As Byte)
        Try
            Dim AxCalendarControl As AxXtremeCalendarControl.AxCalendarControl = CalendarControl
            ' The selection object is built from the mode before the control is reconfigured, and
            ' it is applied again at the end. An exception jumps to the handler and skips that
            ' step.
            Dim CurrentSelectionPrint As CurrentSelectionPrint = New CurrentSelectionPrint(pPrint)
            With AxCalendarControl.PrintOptions
                ' Each option is read from the same numbered slot that the page-setup branch saves
                ' it to. The current control value is passed as the fallback, except for Landscape
                ' (True) and PrintDateHeader (False), which have fixed defaults.
                .BlackWhiteContrast = CType(LoadTabConfig(1, .BlackWhiteContrast, "Print"), Integer)
                .BlackWhitePrinting = CType(LoadTabConfig(2, .BlackWhitePrinting, "Print"), Boolean)
                .Landscape = CType(LoadTabConfig(3, True, "Print"), Boolean)
                .MarginBottom = CType(LoadTabConfig(4, .MarginBottom, "Print"), Integer)
                .MarginLeft = CType(LoadTabConfig(5, .MarginLeft, "Print"), Integer)
                .MarginRight = CType(LoadTabConfig(6, .MarginRight, "Print"), Integer)
                .MarginTop = CType(LoadTabConfig(7, .MarginTop, "Print"), Integer)
                .PrintDateHeader = CType(LoadTabConfig(8, False, "Print"), Boolean)
                .PrintFromToExactly = CType(LoadTabConfig(9, .PrintFromToExactly, "Print"), Boolean)
                .PrintFrom = CType(LoadTabConfig(10, .PrintFrom, "Print"), Date)
                .PrintTo = CType(LoadTabConfig(11, .PrintTo, "Print"), Date)
                .Footer.FormatString = LoadTabConfig(12, .Footer.FormatString, "Print")
                .Header.FormatString = LoadTabConfig(13, .Header.FormatString, "Print")
            End With
            ' Draft mode follows the stored slot 9 (PrintFromToExactly) inverted, with True as its
            ' default. With nothing stored, draft mode is off. With False stored, draft mode is
            ' on.
            AxCalendarControl.DayView.DF_Mode = Not LoadTabConfig(9, True, "Print")
            AxCalendarControl.DayView.DraftMode = AxCalendarControl.DayView.DF_Mode
            If pPrint = 0 Then
                ' The settings are saved only when the page-setup dialog returns True. A cancelled
                ' dialog leaves the config untouched, but the options already loaded stay on the
                ' control.
                Dim Printing As Boolean = AxCalendarControl.ShowPrintPageSetup()
                If Printing Then
                    With AxCalendarControl.PrintOptions
                        SaveTabConfig(1, .BlackWhiteContrast, "Print")
                        SaveTabConfig(2, .BlackWhitePrinting, "Print")
                        SaveTabConfig(3, .Landscape, "Print")
                        SaveTabConfig(4, .MarginBottom, "Print")
                        SaveTabConfig(5, .MarginLeft, "Print")
                        SaveTabConfig(6, .MarginRight, "Print")
                        SaveTabConfig(7, .MarginTop, "Print")
                        SaveTabConfig(8, .PrintDateHeader, "Print")
                        SaveTabConfig(9, .PrintFromToExactly, "Print")
                        SaveTabConfig(10, .PrintFrom, "Print")
                        SaveTabConfig(11, .PrintTo, "Print")
                        SaveTabConfig(12, .Footer.FormatString, "Print")
                        SaveTabConfig(13, .Header.FormatString, "Print")
                    End With
                End If
            ElseIf pPrint = 1 Then
                AxCalendarControl.PrintPreviewOptions.Title = mnuCalendarPrintPriview.Text.Replace("&", "")
                With AxCalendarControl.PrintOptions
                    ' "&w" in the header and footer is replaced with the calendar label text
                    ' before previewing. The replaced text stays on the control, and the next call
                    ' loads slots 12 and 13 again, with this replaced text as the fallback.
                    .Header.FormatString = .Header.FormatString.Replace("&w", lblCalendar.Text)
                    .Footer.FormatString = .Footer.FormatString.Replace("&w", lblCalendar.Text)
                End With
                AxCalendarControl.PrintPreview(True)
            ElseIf pPrint = 2 Then
                With AxCalendarControl.PrintOptions
                    ' The same "&w" substitution as the preview branch, so printed pages carry the
                    ' calendar name.
                    .Header.FormatString = .Header.FormatString.Replace("&w", lblCalendar.Text)
                    .Footer.FormatString = .Footer.FormatString.Replace("&w", lblCalendar.Text)
                End With
                AxCalendarControl.PrintCalendar2(True)
            End If
            CurrentSelectionPrint.SetCurrentSelection()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
#End Region
#Region " Setting"
    Private Sub mnuSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetting.Click
        Dim FrmSetting As New FrmSetting
        FrmSetting.ShowDialog()
    End Sub
#End Region
#Region " Event operation"
    Private Sub mnuEventType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEventType.Click
        Dim FrmEventType As New FrmEventType
        FrmEventType.ShowDialog()
    End Sub
    Private Sub mnuEventAttribute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEventAttribute.Click
        Dim FrmEventAttribute As New FrmEventAttribute
        FrmEventAttribute.ShowDialog()
    End Sub
    Private Sub mnuLocations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLocations.Click
        Dim FrmLocationsList As New FrmLocationsList
        FrmLocationsList.ShowDialog()
    End Sub
    Private Sub mnuEventSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEventSetting.Click
        Dim FrmEventSetting As New FrmEventSetting
        FrmEventSetting.ShowDialog()
    End Sub
#End Region
#Region " Setup View"
    Private Sub mnuToolBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolBar.Click
        Try
            ' Toggles the menu check mark and the toolbar together, so the two stay in step. The
            ' resulting visibility is then written to slot 12 of VALUES.CFG.
            If mnuToolBar.Checked = True Then
                mnuToolBar.Checked = False : ToolBar.Visible = False
            Else
                mnuToolBar.Checked = True : ToolBar.Visible = True
            End If
            SaveConfig(12, ToolBar.Visible, "VALUES.CFG")
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    Private Sub mnuStatusBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStatusBar.Click
        Try
            If mnuStatusBar.Checked = True Then
                mnuStatusBar.Checked = False : StatusBar.Visible = False
            Else
                mnuStatusBar.Checked = True : StatusBar.Visible = True
            End If
            ' The status-bar state is kept in slot 13 of VALUES.CFG, next to the toolbar's slot
            ' 12.
            SaveConfig(13, StatusBar.Visible, "VALUES.CFG")
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
#End Region
#Region " New event (Form)"
    Private Sub NewFrmEvent(Optional ByVal pCopyEvent As CopyEventType = Nothing, Optional ByVal pPeriodFromCopy As Boolean = False)
        Try
            If IsActiveCalendar(True, True) Then
                Dim X As Integer
                ' This looks for the first slot that is empty or holds a hidden window. If every
                ' slot up to CountNewEvents holds a visible window, the loop ends with X =
                ' CountNewEvents + 1. For example, with CountNewEvents = 2 and three visible
                ' windows, X becomes 3 and the array grows to four entries.
                For X = 0 To CountNewEvents
                    If IsNothing(FrmNewEvent(X)) OrElse Not FrmNewEvent(X).Visible Then Exit For
                Next
                If X > CountNewEvents Then
                    CountNewEvents = X
                    ReDim Preserve FrmNewEvent(X)
                End If
                ' Any hidden window in the chosen slot is replaced by a new one that gets the slot
                ' index. The window is shown only if CreateNewEvent returns True.
                FrmNewEvent(X) = New FrmEvent(X)
                With FrmNewEvent(X)
                    If .CreateNewEvent(pCopyEvent, pPeriodFromCopy) Then .Show()
                End With
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens pEvent (Nothing: ContextEvent) in an edit window, as NewFrmEvent does for a new event. A
    ''' visible window on the same event is brought forward instead; if so, pClearEvent clears
    ''' ContextEvent, leaving the event to that window. pOpenedOnly opens no new window.
    ''' </summary>
    Public Sub EditFrmEvent(ByVal pOpenedOnly As Boolean, ByVal pEvent As Object, ByVal pClearEvent As Boolean)
        If IsNothing(pEvent) Then pEvent = ContextEvent
        If IsNothing(pEvent) Then Exit Sub
        ' The window of a recurring event is tagged with its master event's id (CloseOpenedEvents).
        Dim vId As Integer = If(pEvent.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring, pEvent.Id, pEvent.RecurrencePattern.MasterEventId)
        Dim X As Integer
        For X = 0 To CountEditEvents
            ' A window counts as a match only if it is visible, its Tag equals vId and its event
            ' has the same recurrence state. This keeps an edited single occurrence separate from
            ' a window for the whole series.
            If Not IsNothing(FrmEditEvent(X)) AndAlso FrmEditEvent(X).Visible AndAlso FrmEditEvent(X).Tag = vId AndAlso FrmEditEvent(X).EditingEvent.RecurrenceState = pEvent.RecurrenceState Then
                FrmEditEvent(X).Activate()
                If pClearEvent Then ContextEvent = Nothing
                Exit Sub
            End If
        Next
        ' With pOpenedOnly, the method stops here when no window matched, so callers can bring an
        ' open editor forward without creating one.
        If pOpenedOnly Then Exit Sub
        ' This is the same slot search and growth as in NewFrmEvent, applied to the edit-window
        ' array and CountEditEvents.
        For X = 0 To CountEditEvents
            If IsNothing(FrmEditEvent(X)) OrElse Not FrmEditEvent(X).Visible Then Exit For
        Next
        If X > CountEditEvents Then
            CountEditEvents = X
            ReDim Preserve FrmEditEvent(X)
        End If
        FrmEditEvent(X) = New FrmEvent(X)
        ' The window receives the event, the id it will be tagged with, and the event's start
        ' time.
        FrmEditEvent(X).ModifyEvent(pEvent, vId, pEvent.StartTime)
        FrmEditEvent(X).Show()
    End Sub
    Private Sub mnuNewEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewEvent.Click
        NewFrmEvent(Nothing, False)
    End Sub
    Private Sub mnuInsertEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertEvent.Click, mnuInsertEventPeriod.Click
        ' One handler serves both insert items. The period flag is True only when the sender is
        ' mnuInsertEventPeriod, and both items pass the event held in gCopyEvent.
        NewFrmEvent(gCopyEvent, sender.Name = mnuInsertEventPeriod.Name)
    End Sub
    Private Sub mnuEditEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditEvent.Click
        Try
            ' Pending repaints are processed before the calendar check and before the edit window
            ' opens.
            Me.Update()
            ' Passing Nothing makes EditFrmEvent use ContextEvent. Because pOpenedOnly is False, a
            ' new window opens when none is already showing this event.
            If IsActiveCalendar(True, True) Then EditFrmEvent(False, Nothing, False)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    Public Sub mnuCopyEvent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCopyEvent.Click
        Try
            RefreshCopyEvent(ContextEvent, False)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    Private Sub mnuPriviewPrintEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPriviewEvent.Click, mnuPrintEvent.Click
        With ContextEvent
            ' The first argument is True for a non-recurring event. The last is True only for the
            ' print item, so the same call serves both preview and print.
            PrintEvent(.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring, .StartTime, .EndTime, .AllDayEvent, .Subject, .Location, .Body, sender.Name = mnuPrintEvent.Name)
        End With
    End Sub
#End Region
    Private Sub mnuStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStart.Click
        Try
            Dim FrmStart As New FrmStart
            FrmStart.ShowDialog()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' This is called directly by the compression command as well as from the menu, and returns
    ''' True only when the backup file exists after the copy. The text box Tags hold the source path
    ''' and file name, and the Texts hold the destination.
    ''' </summary>
    Private Function mnuBackupCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) As Boolean
        Try
            Dim FrmCalendarBackup As New FrmCalendarNew
            mnuBackupCalendar_Click = False
            With FrmCalendarBackup
                With .TxtName
                    ' The file name cannot be edited, so the backup always keeps the calendar
                    ' file's own name.
                    .Enabled = False : .Width = 380 : .Tag = DecodeFile(Nothing) : .Text = .Tag
                End With
                With .TxtCesta
                    ' The destination path starts from user value 98, the last path used for a
                    ' backup.
                    .Tag = DecodePath(Nothing) : .Text = RegisterUserValue(98, Nothing, False, False)
                End With
                If .ShowDialog() = DialogResult.OK Then
                    ' An existing backup file needs two confirmations before it is replaced. Both
                    ' default to No. When the file does not exist, OrElse skips both prompts.
                    If Not IO.File.Exists(.TxtCesta.Text & .TxtName.Text) OrElse _
                       MsgBox(TranslateText(176, "V cestě zálohy existuje stejný název souboru ""#"" jako zálohovaný soubor kalendáře!", Nothing).Replace("#", .TxtName.Text) & vbNewLine & _
                              TranslateText(134, "Přejete si nalezený soubor smazat a nahradit ho zálohovaným souborem kalendáře?", Nothing), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, gExclamation) = MsgBoxResult.Yes _
                       Then
                        If Not IO.File.Exists(.TxtCesta.Text & .TxtName.Text) OrElse _
                           MsgBox(TranslateText(136, "Skutečně si přejete nalezený soubor ""#"" smazat a nahradit ho zálohovaným souborem kalendáře?", Nothing).Replace("#", .TxtName.Text), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, gExclamation) = MsgBoxResult.Yes _
                           Then
                            ' A failed delete is ignored here. The existence check that follows
                            ' decides whether to go on.
                            Try
                                IO.File.Delete(.TxtCesta.Text & .TxtName.Text)
                            Catch
                            End Try
                            If IO.File.Exists(.TxtCesta.Text & .TxtName.Text) Then
                                MsgBox(TranslateText(138, "Nepodařilo se odstranit starou zálohu! Aktuální plánovací kalendář nelze zálohovat!", Nothing), MsgBoxStyle.Exclamation, gExclamation)
                            Else
                                Try
                                    ' Path and name are joined without a separator, so the path
                                    ' text is expected to end with one. Copy errors are swallowed,
                                    ' and the Finally block judges success only by whether the
                                    ' destination file now exists.
                                    IO.File.Copy(.TxtCesta.Tag & .TxtName.Tag, .TxtCesta.Text & .TxtName.Text)
                                Catch ex As Exception
                                Finally
                                    If IO.File.Exists(.TxtCesta.Text & .TxtName.Text) Then
                                        ' The chosen destination path is stored as user value 98
                                        ' only when it differs from the stored one.
                                        If CType(.TxtCesta.Text, String) <> RegisterUserValue(98, Nothing, False, False) Then RegisterUserValue(98, .TxtCesta.Text, True, True)
                                        mnuBackupCalendar_Click = True
                                        MsgBox(TranslateText(139, "Záloha aktuálního plánovacího kalendáře dokončena.", Nothing), MsgBoxStyle.Information, gInformation)
                                    Else
                                        MsgBox(TranslateText(140, "Záloha aktuálního plánovací kalendář se nezdařila!", Nothing), MsgBoxStyle.Exclamation, gExclamation)
                                    End If
                                End Try
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Gma.UserActivityMonitor installs a global keyboard hook, so F1 reaches this handler even
    ''' while a modal message box has focus. A throwaway form carrying the help icon serves as the
    ''' parent of the help window.
    ''' </summary>
    Private Sub HookManager_KeyDown_HelpCompression(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F1 Then
            Dim DummyForm As New Form
            DummyForm.Icon = gHelpIcon
            Help.ShowHelp(DummyForm, gHelpFile, "tools_compress.htm")
        End If
    End Sub
    Private Sub mnuCompressionCalendar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCompressionCalendar.Click
        ' The path and file name are read once, before the calendar data is closed, and used for
        ' every file operation below.
        Dim IncPath As String = DecodePath(Nothing)
        Dim IncFile As String = DecodeFile(Nothing)
        AddHandler Gma.UserActivityMonitor.HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpCompression
        If MsgBox(TranslateText(141, "Komprimace aktuálního plánovacího kalendáře je úspěšná pouze ve výhradním režimu.", Nothing) & vbNewLine & _
               TranslateText(146, "Před samotnou komprimací je nutné soubor aktuálního plánovacího kalendáře zálohovat.", Nothing) & vbNewLine & _
               TranslateText(147, "Přejete si zálohovat a komprimovat soubor aktuálního plánovacího kalendáře ""#""?", Nothing).Replace("#", IncFile), _
               MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2, _
               TranslateText(142, "Komprimace aktuálního plánovacího kalendáře #", Nothing).Replace("#", IncFile)) = MsgBoxResult.Yes Then
            Try
                ' Compaction goes ahead only if the backup succeeded, so a copy of the file exists
                ' before the original is deleted.
                If mnuBackupCalendar_Click(Me, New System.EventArgs) Then
                    Dim con As System.Data.Odbc.OdbcConnection
                    Dim act As CurrentSelection
                    Dim sel As String
                    Dim rec As System.Data.Odbc.OdbcDataReader
                    Dim dataBase As String
                    OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), con)
                    ' This selects recurrence patterns whose master event no longer exists. Access
                    ' gives -1 for True from isnull on the unmatched side of the LEFT JOIN.
                    SelectODBC("SELECT RecurrencePattern.RecurrencePatternID FROM RecurrencePattern LEFT JOIN Event ON Event.EventID=RecurrencePattern.MasterEventID WHERE isnull(Event.EventID)=-1", con, rec, False)
                    While rec.Read
                        ' The ids are collected as "12, 15, ", and the last two characters are cut
                        ' before the IN list is built. If no rows were read, sel stays Nothing and
                        ' no DELETE runs.
                        sel &= rec("RecurrencePatternID") & ", "
                    End While
                    rec.Close()
                    If Not IsNothing(sel) Then CommandODBC("DELETE FROM RecurrencePattern WHERE RecurrencePatternID in (" & Mid(sel, 1, Len(sel) - 2) & ")", con, False, False)
                    If Not IsNothing(con) AndAlso con.State = ConnectionState.Open Then con.Close()
                    ' The current selection is saved before the calendar data is closed. It is
                    ' applied again at the end only if it was saved and the calendar reopened.
                    If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen Then act = New CurrentSelection(1) : gCalendarData.Close()
                    ' This draws random names of up to seven digits plus ".MDB" until one does not
                    ' exist in the calendar folder. For example, Rnd = 0.0421 gives 421000.MDB.
                    Randomize() : Do : dataBase = Format(Int(Rnd(1) * 10000000), "#######") & ".MDB" : Loop While IO.File.Exists(IncPath & dataBase)
                    IO.File.Copy(IncPath & IncFile, IncPath & dataBase)
                    ' A Jet lock file (.LDB) beside the calendar means it is still open elsewhere.
                    ' In that case the original is left in place and only the temporary copy is
                    ' removed below.
                    If IO.File.Exists(IncPath & IncFile.Replace(".MDB", ".LDB")) Then
                        MsgBox(TranslateText(143, "Komprimace aktuálního plánovacího kalendáře se nezdařila, protože se právě používá!", Nothing) & vbNewLine & _
                       TranslateText(148, "Komprimaci lze provádět pouze ve výhradním režimu!", Nothing), MsgBoxStyle.Exclamation, gExclamation)
                    Else
                        Try
                            IO.File.Delete(IncPath & IncFile)
                        Catch
                        End Try
                        ' If the original survives deletion, it is still locked. The untouched
                        ' original stays, and the copy is discarded.
                        If IO.File.Exists(IncPath & IncFile) Then
                            MsgBox(TranslateText(144, "Komprimace aktuálního plánovacího kalendáře se nezdařila!", Nothing) & vbNewLine & _
                           TranslateText(148, "Komprimaci lze provádět pouze ve výhradním režimu!", Nothing), MsgBoxStyle.Exclamation, gExclamation)
                        Else
                            Dim DBEngine As New JRO.JetEngine
                            ' The temporary copy is compacted into a new file under the original
                            ' name.
                            DBEngine.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IncPath & dataBase, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IncPath & IncFile)
                            If IO.File.Exists(IncPath & IncFile) Then
                                MsgBox(TranslateText(145, "Komprimace aktuálního plánovacího kalendáře dokončena.", Nothing), MsgBoxStyle.Information, gInformation)
                            Else
                                ' If compaction produced no file, the uncompacted copy is put back
                                ' under the original name.
                                IO.File.Copy(IncPath & dataBase, IncPath & IncFile)
                                MsgBox(TranslateText(144, "Komprimace aktuálního plánovacího kalendáře se nezdařila!", Nothing), MsgBoxStyle.Exclamation, gExclamation)
                            End If
                        End If
                    End If
                    ' The temporary file is deleted only once the calendar file exists again.
                    ' Otherwise the copy is kept as the only remaining data.
                    If IO.File.Exists(IncPath & IncFile) Then
                        Try
                            IO.File.Delete(IncPath & dataBase)
                        Catch
                        End Try
                    End If
                    ' The calendar is reloaded on every path after a successful backup, including
                    ' after a failed compaction.
                    RefreshActualCalendar(True, True)
                    If Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen AndAlso Not IsNothing(act) Then
                        act.SetCurrentSelection()
                    End If
                End If
            Catch ex As Exception
                AlertError(ex, Nothing)
            End Try
        End If
        ' The hook is removed outside the Try, so it is detached whether the user declined, the
        ' backup failed or an error occurred.
        RemoveHandler Gma.UserActivityMonitor.HookManager.KeyDown, AddressOf HookManager_KeyDown_HelpCompression
    End Sub
    ''' <summary>
    ''' Uses the same F1 help pattern as the compression handler, but opens the restore topic.
    ''' </summary>
    Private Sub HookManager_KeyDown_HelpRestore(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.F1 Then
            Dim DummyForm As New Form
            DummyForm.Icon = gHelpIcon
            Help.ShowHelp(DummyForm, gHelpFile, "tools_restore.htm")
        End If
    End Sub
End Class
