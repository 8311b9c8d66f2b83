Imports System.Data.Odbc
Imports XtremeCalendarControl

''' <summary>
''' One list window used three ways: Tag "" current reminders (FrmMain.FrmReminders), "ALL" all
''' reminders (FrmMain.FrmTasks) and "FIND" found events (FrmMain.FrmFindEvents). The callers fill
''' TabEvents; sub-items are 0 subject, 1 term, 2 event or master id, and for "ALL" and "FIND" also
''' 3 OADate of the term, 4 row id, 5 term text.
''' </summary>
Public Class FrmReminders

    ' The search the "FIND" list was made from; ControlFindEvents runs it again for a changed event.
    Public QuerySQL As String
    Public StartDate As Date
    Public EndDate As Date
    Public ReminderStatus As Byte
    ' One "1" or "0" a weekday, Sunday first (CheckDayOfWeek).
    Public WeekString As String

    Private Sub FrmReminders_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            SubjectItem.Text = TranslateText(232, "&Předmět", Nothing).Replace("&", "")
            TermItem.Text = TranslateText(154, "Termín", Nothing)
            CmdOpen.Text = TranslateText(155, "&Otevřít", Nothing)
            CmdDismiss.Text = TranslateText(156, "O&dsunout", Nothing)
            CmdReturn.Text = TranslateText(157, "&Vrátit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            ' Found events are only opened; all reminders can also be moved back.
            CmdDismiss.Visible = Tag <> "FIND"
            CmdReturn.Visible = Tag = "ALL"
            CountRows(-1, Nothing)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the number of rows (pRows, or the list's count for -1) in the title, after pTitle or
    ''' the title of this use of the window.
    ''' </summary>
    Public Sub CountRows(ByVal pRows As Integer, Optional ByVal pTitle As Object = Nothing)
        If IsNothing(pTitle) Then
            Select Case Tag
                Case "ALL" : pTitle = TranslateText(160, "Události s libovolným připomenutím", Nothing)
                Case "FIND" : pTitle = TranslateText(161, "Nalezené události", Nothing)
                Case Else : pTitle = TranslateText(344, "Události s aktuálním připomenutím", Nothing)
            End Select
        End If
        Text = pTitle & Colon() & " " & IIf(pRows > -1, pRows, TabEvents.Items.Count)
    End Sub

    Private Sub FrmReminders_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' FrmMain restores these states (42 current, 35 all) when it brings the window back.
        If WindowState <> FormWindowState.Minimized AndAlso Tag <> "FIND" Then SaveConfig(IIf(Tag = "ALL", 35, 42), WindowState, "VALUES.CFG")
    End Sub

    Private Sub FrmReminders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' User value 120: Esc closes (0) or minimises (1) the window.
        If e.KeyCode = Keys.Escape Then
            If RegisterUserValue(120, Nothing, False, True) = 0 Then Close() Else WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub CmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOpen.Click, TabEvents.ItemActivate
        Try
            Dim XEvent As CalendarEvent
            If TabEvents.SelectedItems.Count > 0 Then
                ' Opens the event or the whole series in an edit window, as the Edit menu does.
                If GetEventObject(XEvent, CInt(TabEvents.SelectedItems(0).SubItems(2).Text), Nothing) Then
                    FrmMain.Instance.EditFrmEvent(False, XEvent, False)
                Else
                    MsgBox(TranslateText(86, "Vámi zvolená událost již neexistuje! Aktualizujte plánovací kalendář!", Nothing), MsgBoxStyle.Information, gInformation)
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected reminder to the next term (current reminders: user value 67 asks first;
    ''' all reminders: 68) or, with CmdReturn, back to the previous term (69).
    ''' </summary>
    Private Sub CmdDismiss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDismiss.Click, CmdReturn.Click
        Try
            Dim XNext As Boolean = sender Is CmdDismiss
            Dim XEvent As CalendarEvent
            If TabEvents.SelectedItems.Count > 0 Then
                With TabEvents.SelectedItems(0)
                    If RegisterUserValue(IIf(XNext, IIf(Tag = "ALL", 68, 67), 69), Nothing, False, True) <> 1 OrElse _
                       MsgBox(IIf(XNext, TranslateText(158, "Přejete si odsunout připomenutí události ""#"" na další termín?", Nothing), _
                                         TranslateText(159, "Přejete si vrátit připomenutí události ""#"" na předchozí termín?", Nothing)).Replace("#", .Text), _
                              MsgBoxStyle.Question + MsgBoxStyle.YesNo, gInformation) = MsgBoxResult.Yes Then
                        If Tag = "ALL" Then
                            If GetEventObject(XEvent, CInt(.SubItems(2).Text), Nothing) Then
                                If IsNothing(XEvent.RecurrencePattern) Then
                                    ' A single event has no other term: moving it on ends its reminder.
                                    If XNext Then
                                        XEvent.Reminder = False
                                        Dim XSave As New SaveEvent(XEvent, False)
                                    End If
                                Else
                                    SetReminderPast(XEvent, Date.FromOADate(CDbl(.SubItems(3).Text)), XNext)
                                    FrmMain.Instance.ShowRemindersAll(True, True)
                                End If
                            End If
                        Else
                            ' The calendar fires OnReminders for each dismissed reminder, and
                            ' FrmMain.ShowReminders then rebuilds this list.
                            With FrmMain.Instance.CalendarControl.Reminders
                                For Index As Integer = .Count - 1 To 0 Step -1
                                    XEvent = .Item(Index).Event
                                    If If(XEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring, XEvent.Id, XEvent.RecurrencePattern.MasterEventId) = CInt(TabEvents.SelectedItems(0).SubItems(2).Text) Then .Item(Index).Dismiss()
                                Next
                            End With
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the occurrence at pTerm to the series' past reminders (pAdd), or takes the last one
    ''' added off again. They are stored in the pattern's custom properties as the cBlockAllItems
    ''' items with index occrmd_count, which GetTabRemindersPast reads back.
    ''' </summary>
    Private Sub SetReminderPast(ByVal pEvent As CalendarEvent, ByVal pTerm As Date, ByVal pAdd As Boolean)
        Dim XConnection As OdbcConnection
        Dim XCommand As OdbcCommand
        Dim XDocument As New Xml.XmlDocument
        Dim XCount As Xml.XmlElement
        Dim XValue As Object

        OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), XConnection)
        XCommand = New OdbcCommand("SELECT CustomPropertiesXMLData FROM RecurrencePattern WHERE RecurrencePatternID=?", XConnection)
        XCommand.Parameters.AddWithValue("ID", pEvent.RecurrencePattern.Id)
        XValue = XCommand.ExecuteScalar()
        XDocument.LoadXml(IIf(IsDBNull(XValue) OrElse IsNothing(XValue) OrElse XValue = "", "<CustomProperties>" & cBlockEndItems, XValue))
        XCount = XDocument.SelectSingleNode("//" & cCustomPropertiesNode & "[@Name='*xtp*" & cNameItemCount & "']")
        If IsNothing(XCount) Then
            XCount = XDocument.CreateElement(cCustomPropertiesNode)
            XCount.SetAttribute("Name", "*xtp*" & cNameItemCount)
            XCount.SetAttribute("Value", "0")
            XCount.SetAttribute("VariantType", "3")
            XDocument.DocumentElement.AppendChild(XCount)
        End If
        If pAdd Then
            XDocument.DocumentElement.InnerXml &= cBlockAllItems.Replace(cBlockIndex, XCount.GetAttribute("Value")).Replace(cBlockStart, CStr(pTerm)) _
                                                                .Replace(cBlockEnd, CStr(pTerm.AddMinutes(pEvent.RecurrencePattern.DurationMinutes)))
            XCount = XDocument.SelectSingleNode("//" & cCustomPropertiesNode & "[@Name='*xtp*" & cNameItemCount & "']")
            XCount.SetAttribute("Value", CInt(XCount.GetAttribute("Value")) + 1)
        ElseIf CInt(XCount.GetAttribute("Value")) > 0 Then
            XCount.SetAttribute("Value", CInt(XCount.GetAttribute("Value")) - 1)
            For Each XItem As Xml.XmlNode In XDocument.SelectNodes("//" & cCustomPropertiesNode & "[contains(@Name,'occrmd_') and contains(@Name,'[" & XCount.GetAttribute("Value") & "]')]")
                XItem.ParentNode.RemoveChild(XItem)
            Next
        End If
        XCommand = New OdbcCommand("UPDATE RecurrencePattern SET CustomPropertiesXMLData=? WHERE RecurrencePatternID=?", XConnection)
        XCommand.Parameters.AddWithValue("XML", XDocument.OuterXml)
        XCommand.Parameters.AddWithValue("ID", pEvent.RecurrencePattern.Id)
        XCommand.ExecuteNonQuery()
        XConnection.Close()
    End Sub

End Class
