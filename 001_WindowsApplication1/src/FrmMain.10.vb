' Keeps the results list of FrmFindEvents in step with one calendar event, and handles the main
' form's calendar selection, time-scale menu and text context menu. ControlFindEvents runs the
' find query again for only the changed event or its recurrence pattern. It then matches the
' returned rows against the list items of the same master event, updates or removes those items,
' and inserts the rows nobody matched. SetTimePeriod saves the chosen scale to configuration and
' then reads it back. The text menu items act late-bound on whichever control opened the menu.
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Gma.UserActivityMonitor
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Find Events"
    ''' <summary>
    ''' Rows from GetFindEvents are indexed as tEvents(column, row): column 1 holds the master id
    ''' compared with SubItems(2), column 2 the title, column 4 the start date, column 5 the value
    ''' compared with EventId, and column 6 the attribute used for the colour.
    ''' </summary>
    Public Sub ControlFindEvents(ByVal pEventItem As XtremeCalendarControl.CalendarEvent)
        Dim m_Event As XtremeCalendarControl.CalendarEvent
        Dim m_EventAttribute As Byte
        Dim EventId As Integer
        Dim MasterEventId As Integer
        Dim PatternId As Integer
        Dim ReminderFRUN As Integer
        Dim y As Integer

        Dim tEvents(,) As Object
        Dim tEventItem As ListViewItem
        Dim tAppReminderTitle As String

        ' Config value 73 selects the colour scheme for every GetEventAttributeColor call below.
        m_EventAttribute = LoadConfig(73, False, "VALUES.CFG")

        m_Event = pEventItem

        EventId = m_Event.Id
        ' A non-recurring event is its own master and PatternId 0 filters on EventID; for an
        ' occurrence the filter is RecurrencePatternID, so every occurrence of the series is
        ' returned.
        If m_Event.RecurrenceState = XtremeCalendarControl.CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring Then
            MasterEventId = m_Event.Id
            PatternId = 0
        Else
            MasterEventId = m_Event.RecurrencePattern.MasterEventId
            PatternId = m_Event.RecurrencePattern.Id
        End If

        m_Event = Nothing

        GetFindEvents(tEvents, FrmFindEvents.QuerySQL & " AND " & _
        IIf(PatternId = 0, "EventID=" & EventId, "RecurrencePatternID=" & PatternId) & " OR " & _
        IIf(PatternId = 0, "EventID=" & EventId, "RecurrencePatternID=" & PatternId), FrmFindEvents.StartDate, FrmFindEvents.EndDate, False, FrmFindEvents.ReminderStatus, FrmFindEvents.WeekString, Nothing)

        For Each tEventItem In FrmFindEvents.TabEvents.Items
            ' Only items of this master event are reconciled; other items stay as they are.
            If MasterEventId = CDbl(tEventItem.SubItems(2).Text) Then
                If Not IsNothing(tEvents) Then
                    For y = 0 To UBound(tEvents, 2)
                        ' An item matches a row when master id, start date (OADate rounded to 10
                        ' decimals) and title all agree.
                        If tEventItem.SubItems(2).Text = tEvents(1, y) Then
                            If tEventItem.SubItems(3).Text = Math.Round(tEvents(4, y).ToOADate, 10) AndAlso _
                            tEventItem.Text = tEvents(2, y) Then
                                ' Zeroing column 1 marks the row as consumed, so the insert loop
                                ' below skips it.
                                tEvents(1, y) = 0
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' If the inner loop finishes without Exit For, y ends at UBound+1 (3 for three
                ' rows), so the item has no row and is dropped; a selected item goes through
                ' DeleteRecord, not a plain Remove.
                If IsNothing(tEvents) OrElse y > UBound(tEvents, 2) Then
                    If tEventItem.Selected = True Then
                        DeleteRecord(FrmFindEvents.TabEvents)

                    Else
                        tEventItem.Remove()
                    End If
                Else
                    ' A matched item is refreshed in place with title, day term, column 5 value
                    ' and colour.
                    tEventItem.Text = tEvents(2, y)
                    tEventItem.SubItems(1).Text = DayTerm(tEvents(4, y), tEvents(3, y))
                    tEventItem.SubItems(4).Text = tEvents(5, y)
                    tEventItem.BackColor = GetEventAttributeColor(m_EventAttribute, tEvents(6, y))

                    ' The occurrence whose column 5 equals the passed event's id is shown bold.
                    If EventId = tEvents(5, y) Then
                        tEventItem.Font = New Font(tEventItem.Font, FontStyle.Bold)
                    End If
                End If
            End If
        Next

        If Not IsNothing(tEvents) Then
            ' Starting at -1 makes the positions passed to InsertFindEvent 0, 1, 2… for each
            ' leftover row.
            ReminderFRUN = -1
            For y = 0 To UBound(tEvents, 2)
                If tEvents(1, y) > 0 Then
                    tAppReminderTitle = tEvents(2, y)
                    tEventItem = New ListViewItem(tAppReminderTitle, 0)
                    With tEventItem
                        .SubItems.Add(DayTerm(tEvents(4, y), tEvents(3, y)))
                        .SubItems.Add(tEvents(1, y))
                        .SubItems.Add(tEvents(4, y).ToOADate)
                        .SubItems.Add(tEvents(5, y))
                        .SubItems.Add(tEvents(4, y).ToString)
                        .BackColor = GetEventAttributeColor(m_EventAttribute, tEvents(6, y))
                        .Font = New Font(FrmFindEvents.TabEvents.Font, FontStyle.Bold)
                    End With
                    ReminderFRUN += 1
                    InsertFindEvent(FrmFindEvents.TabEvents, tEventItem, ReminderFRUN)
                End If
            Next

            ' After inserting, the old selection is cleared and the item at index ReminderFRUN,
            ' the last insert position, is selected and scrolled into view.
            If ReminderFRUN > -1 Then
                If FrmFindEvents.TabEvents.SelectedItems.Count > 0 Then
                    With FrmFindEvents.TabEvents.Items(FrmFindEvents.TabEvents.SelectedItems(0).Index)
                        .Selected = False
                        .Focused = False
                    End With
                End If
                With FrmFindEvents.TabEvents.Items(ReminderFRUN)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            End If
        End If

        ' An empty list closes the find form; otherwise the first item is selected if nothing is,
        ' and the rows are recounted.
        If FrmFindEvents.TabEvents.Items.Count = 0 Then
            If Not IsNothing(FrmFindEvents) AndAlso FrmFindEvents.Visible = True Then
                FrmFindEvents.Dispose()
            End If
        Else
            If FrmFindEvents.TabEvents.SelectedItems.Count = 0 Then
                With FrmFindEvents.TabEvents.Items(0)
                    .Selected = True
                    .Focused = True
                End With
            End If

            FrmFindEvents.CountRows(-1, Nothing)
        End If
    End Sub
#End Region

    Private Sub CalendarControl_SelectionChanged(ByVal sender As System.Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_SelectionChangedEvent) Handles CalendarControl.SelectionChanged
        Try
            ' Selection changes are ignored while the form is disabled or the selection is
            ' invalid. Any exception, including one from the late-bound ActiveView access, is
            ' swallowed.
            If Not (Me.Enabled AndAlso sender.ActiveView.Selection.IsValid) Then
                Exit Sub
            End If

            ActualWeekNumber()
        Catch ex As Exception

        End Try
    End Sub


#Region "Context Menu Text Events"

    Private Sub mnu5min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu5min.Click
        SetTimePeriod(1)
    End Sub

    Private Sub mnu15min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu15min.Click
        SetTimePeriod(3)
    End Sub

    Private Sub mnu30min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu30min.Click
        SetTimePeriod(6)
    End Sub

    Private Sub mnu1hour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1hour.Click
        SetTimePeriod(12)
    End Sub

    ''' <summary>
    ''' pPeriod is in five-minute units: the menus pass 1, 3, 6 or 12, which key 21 stores and which
    ''' becomes 5, 15, 30 or 60 minutes, e.g. mnu15min gives 3 × 5 = 15.
    ''' </summary>
    Private Sub SetTimePeriod(ByVal pPeriod As Integer)
        SaveConfig(21, pPeriod, "VALUES.CFG")
        With CalendarControl

            ' Set time scale mode.
            .DayView.TimeScale = LoadConfig(21, False, "VALUES.CFG") * 5
            ' After the scale changes, the day view scrolls back to the start of the working day.
            .DayView.ScrollToWorkDayBegin()

            ' Switch the active view.
            .ViewType = RegisterUserValue(11, Nothing, False, True)
        End With

        CheckTimePeriod()
    End Sub

    Private Sub ContextMenuText_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuText.Opening
        ' SourceControl is the control that opened the menu; it is used late-bound, so it must
        ' expose CanUndo, CanRedo, SelectionLength and Text, as a text box does.
        With sender.SourceControl
            .Focus()

            mnuUndo.Enabled = .CanUndo
            mnuRedo.Enabled = .CanRedo

            mnuCut.Enabled = .SelectionLength > 0

            mnuCopy.Enabled = .SelectionLength > 0

            mnuPaste.Enabled = Clipboard.ContainsText

            ' Select All is enabled only when some text is not yet selected, e.g. 10 characters
            ' with 4 selected enables it, while 10 of 10 disables it.
            mnuSelectAll.Enabled = (.CanSelect AndAlso .Text.Length > 0 AndAlso .SelectionLength < .Text.Length)

            mnuMakeUCase.Enabled = .SelectionLength > 0
            mnuMakeLCase.Enabled = .SelectionLength > 0
        End With
    End Sub

    ''' <summary>
    ''' Each handler goes from the menu item to its owning menu and then to SourceControl, the same
    ''' control the Opening handler checked.
    ''' </summary>
    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        sender.Owner.SourceControl.Undo()
    End Sub

    Private Sub mnuRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRedo.Click
        sender.Owner.SourceControl.Redo()
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        sender.Owner.SourceControl.Cut()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        sender.Owner.SourceControl.Copy()
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        sender.Owner.SourceControl.Paste()
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        sender.Owner.SourceControl.SelectAll()
    End Sub

#End Region

End Class
