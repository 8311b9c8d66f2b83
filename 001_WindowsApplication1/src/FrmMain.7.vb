' Handles the calendar control's right-click menus and drag or edit events, and keeps open editor,
' reminder and search windows in step when an event changes. A right-click on an event stores it
' in ContextEvent and fills the type and attribute submenus from the database. Picking one of
' those items goes through SetEventValue to SaveEventChange, which saves the new value and
' restores the old one if the save fails. BeforeEditOperation records the dragged event's id in
' EventMoving, and the mouse-up handler reads and then clears it, so a drag is only kept or
' reloaded if both run in that order.
Imports XtremeCalendarControl
Imports system.IO
Imports System.Media
Imports System.Data.Odbc
Imports System.Security.Cryptography
Imports System.Web
Imports System.Data.OleDb
Imports Gma.UserActivityMonitor

Partial Public Class FrmMain
	Inherits Form

	Private Sub SetEventValue(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles mnuSetEventType.DropDownItemClicked, mnuSetEventAttribute.DropDownItemClicked

		With Me
			' sender is the parent menu, whose Name tells SaveEventChange which property to set;
			' the clicked item's Tag is the index stored by AddEventDropDownItems.
			.SaveEventChange(sender.Name, e.ClickedItem.Tag)
		End With

	End Sub

	''' <summary>
	''' Nothing happens when pValue already matches the current BusyStatus or Label.
	''' </summary>
	Private Sub SaveEventChange(ByRef pItem As String, ByVal pValue As Integer)
		Dim SaveEvt As SaveEvent
		Dim pSavedEvents As OriginalValues

		Try
			If (pItem = mnuSetEventType.Name AndAlso ContextEvent.BusyStatus <> pValue) OrElse (pItem = mnuSetEventAttribute.Name AndAlso ContextEvent.Label <> pValue) Then

				EditFrmEvent(True, Nothing, True)
				If Not IsNothing(ContextEvent) Then
					' Snapshot taken before the change so ReturnOriginalValue can undo it if
					' saving fails.
					pSavedEvents = New OriginalValues(ContextEvent)

					If pItem = mnuSetEventType.Name Then
						ContextEvent.BusyStatus = pValue
					Else
						ContextEvent.Label = pValue
					End If

					' Constructing SaveEvent performs the save, and Saved reports whether it
					' succeeded.
					SaveEvt = New SaveEvent(ContextEvent, False)

					If Not SaveEvt.Saved Then
						pSavedEvents.ReturnOriginalValue()
					End If

					pSavedEvents = Nothing
				End If
			End If

		Catch ex As Exception
			AlertError(ex, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Rebuilds the submenu from the rows returned for pTab and ticks the entry matching
	''' ContextEvent, so ContextEvent must be set before this is called.
	''' </summary>
	Private Sub AddEventDropDownItems(ByVal pTab As String, ByVal pMenuItem As ToolStripMenuItem)
		Dim pRegistro As OdbcDataReader
		Dim SubMenuItem As ToolStripMenuItem

		With pMenuItem
			GetTypeAttributeItems(pTab, pRegistro)
			.DropDownItems.Clear()

			Do While pRegistro.Read()
				SubMenuItem = New ToolStripMenuItem

				With SubMenuItem
					' Database IDs start one above the control's values: a row with ID 3 gets Tag
					' 2 and is ticked when BusyStatus (or Label) is 2.
					.Tag = pRegistro("ID") - 1
					.Text = pRegistro("NAME")

					' Type2 rows map to BusyStatus and show a type icon. Any other tab maps to
					' Label and shows a 16-pixel colour swatch from the COLOR column.
					If pTab = "Type2" Then
						.Image = GetEventTypeImage(.Tag)

						If ContextEvent.BusyStatus = .Tag Then
							.Checked = True
						End If
					Else
						.Image = GetImageItem(Color.FromArgb(pRegistro("COLOR")), 16)

						If ContextEvent.Label = .Tag Then
							.Checked = True
						End If
					End If
				End With

				.DropDownItems.Add(SubMenuItem)
			Loop

			pRegistro.Close()
		End With
	End Sub

	Private Sub CalendarControl_MouseUpEvent(ByVal sender As System.Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_MouseUpEvent) Handles CalendarControl.MouseUpEvent

		Dim pItem As ToolStripItem
		Dim pValidOption As Boolean

		Dim pBegin As Date
		Dim pEnd As Date

		Try
			With CalendarControl

				' A non-zero EventMoving(0) means a drag was recorded. Without write access the
				' calendar is always reloaded. With write access, a negative id with flag 0 only
				' repopulates, and flag 1 reloads.
				If EventMoving(0) <> 0 Then

					If IsWriteAccessible Then
						If EventMoving(0) < 0 AndAlso EventMoving(1) = 0 Then
							CalendarControl.Populate()
						ElseIf EventMoving(1) = 1 Then
							EventMoving(0) = 0
							RefreshActualCalendar(False, True)
						End If
					Else
						EventMoving(0) = 0
						RefreshActualCalendar(False, True)
					End If
				End If

				' Both slots are cleared because BeforeEditOperation only records a new id while
				' slot 0 is 0.
				EventMoving(0) = 0
				EventMoving(1) = 0
				pValidOption = False

				If .ActiveView.Selection.IsValid Then
					.ActiveView.GetSelection(pBegin, pEnd, .ActiveView.Selection.AllDay)

					' Week and month views need a selection longer than a day. Other views need an
					' all-day selection over a day, or a timed selection over LoadConfig(21) × 5
					' minutes. If that value is 6, 9:00–10:00 passes (9:30 < 10:00), but 9:00–9:30
					' does not.
					If .ViewType = CalendarViewType.xtpCalendarWeekView OrElse .ViewType = CalendarViewType.xtpCalendarMonthView Then
						If pBegin.AddDays(1) < pEnd Then
							pValidOption = True
						End If
					ElseIf (.ActiveView.Selection.AllDay AndAlso pBegin.AddDays(1) < pEnd) OrElse (Not .ActiveView.Selection.AllDay AndAlso pBegin.AddMinutes(LoadConfig(21, False, "VALUES.CFG") * 5) < pEnd) Then
						pValidOption = True
					End If
				End If
			End With

			If pValidOption Then

				With ContextMenuCalendar
					For Each pItem In .Items
						' With pValidOption True, this shows items tagged "N" except
						' mnuInsertEventPeriod and hides every other item.
						pItem.Visible = pItem.Tag = "N" And (Not pValidOption Or Not pItem.Name = mnuInsertEventPeriod.Name)

						If pItem.Name = mnuNewEvent.Name Then
							' Here mnuNewEvent takes mnuEditEvent's font, while on an event it
							' takes mnuCopyEvent's font.
							pItem.Font = mnuEditEvent.Font
						End If
					Next

					.Show(Me, MousePosition)
				End With
			End If
		Catch ex As Exception
			AlertError(ex, Nothing)
		End Try
	End Sub

	Private Sub CalendarControl_BeforeEditOperation(ByVal sender As System.Object, _
			ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_BeforeEditOperationEvent) Handles CalendarControl.BeforeEditOperation
		Try

			' The first drag step of a gesture stores the event id for the mouse-up handler, and
			' later steps leave it unchanged.
			If e.opParams.Operation = CalendarEditOperation.xtpCalendarEO_DragMove OrElse e.opParams.Operation = CalendarEditOperation.xtpCalendarEO_DragResizeBegin OrElse e.opParams.Operation = CalendarEditOperation.xtpCalendarEO_DragResizeEnd Then
				If EventMoving(0) = 0 Then
					EventMoving(0) = e.opParams.DraggingEvent.Id
				End If
			ElseIf e.opParams.Operation = CalendarEditOperation.xtpCalendarEO_EditSubject_ByF2 Then

				If Not IsWriteAccessible Then
					e.bCancelOperation = True
				End If
			End If

		Catch ex As Exception
			AlertError(ex, Nothing)
		End Try
	End Sub

	Private Sub CalendarControl_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_MouseDownEvent) Handles CalendarControl.MouseDownEvent

		Dim pHit As CalendarHitTestInfo
		Dim pPoint As Point
		Dim pItem As ToolStripItem
		Dim pValidOption As Boolean

		Dim pBegin As Date
		Dim pEnd As Date

		Try
			If e.button = 2 Then	'The mouse's right button has been pressed

				pHit = CalendarControl.ActiveView.HitTest()
				' Offsets by the control's position so the menu opens at the click point relative
				' to the form.
				pPoint = New Point(e.x + CalendarControl.Left, e.y + CalendarControl.Top)

				If pHit.HitCode <> CalendarHitTestCode.xtpCalendarHitTestUnknown AndAlso pHit.HitCode <> CalendarHitTestCode.xtpCalendarHitTestOutsideView AndAlso Not IsNothing(pHit.ViewDay) Then
					CalendarControl.ActiveView.UnselectAllEvents()

					With ContextMenuCalendar

						If Not pHit.ViewEvent Is Nothing Then
							CalendarControl.ActiveView.ResetSelection()
							pHit.ViewEvent.Selected = True
							CalendarControl.RedrawControl()

							' ContextEvent is the event that SaveEventChange and
							' AddEventDropDownItems act on.
							ContextEvent = pHit.ViewEvent.Event

							For Each pItem In .Items
								pItem.Visible = True

								If pItem.Name = mnuNewEvent.Name Then
									pItem.Font = mnuCopyEvent.Font
								End If
							Next

							AddEventDropDownItems("Type2", mnuSetEventType)
							AddEventDropDownItems("Attribute2", mnuSetEventAttribute)

							.Show(Me, pPoint)
						Else
							With CalendarControl

								If .ViewType = CalendarViewType.xtpCalendarWeekView OrElse .ViewType = CalendarViewType.xtpCalendarMonthView Then
									With .ActiveView.Selection
										' A week or month selection is kept when the click falls
										' inside it, ends included. Otherwise it collapses to the
										' clicked point.
										If Not (.IsValid AndAlso .Begin <= pHit.HitDateTime AndAlso .End >= pHit.HitDateTime) Then
											.Begin = pHit.HitDateTime
											.End = pHit.HitDateTime
											.GroupIndex = 0
										End If
									End With
								Else
									With .ActiveView.Selection
										' Day views also require the all-day state to match the
										' clicked area, and they treat End as exclusive. A new
										' selection covers one day, or one LoadConfig(21) × 5
										' minute slot.
										If Not (.IsValid AndAlso (.AllDay = (Not pHit.TimePartValid)) AndAlso .Begin <= pHit.HitDateTime AndAlso .End > pHit.HitDateTime) Then
											.Begin = pHit.HitDateTime
											.AllDay = Not pHit.TimePartValid
											If .AllDay Then
												.End = .Begin.AddDays(1)
											Else
												.End = pHit.HitDateTime.AddMinutes(LoadConfig(21, False, "VALUES.CFG") * 5)
											End If
											.GroupIndex = 0
										End If
									End With
								End If

								.RedrawControl()
							End With

							' Same length test as on mouse-up. A collapsed week or month selection
							' (Begin = End) never passes it.
							pValidOption = False

							With CalendarControl
								If .ActiveView.Selection.IsValid Then
									.ActiveView.GetSelection(pBegin, pEnd, .ActiveView.Selection.AllDay)

									If .ViewType = CalendarViewType.xtpCalendarWeekView OrElse .ViewType = CalendarViewType.xtpCalendarMonthView Then
										If pBegin.AddDays(1) < pEnd Then
											pValidOption = True
										End If
									ElseIf (.ActiveView.Selection.AllDay AndAlso pBegin.AddDays(1) < pEnd) OrElse (Not .ActiveView.Selection.AllDay AndAlso pBegin.AddMinutes(LoadConfig(21, False, "VALUES.CFG") * 5) < pEnd) Then
										pValidOption = True
									End If
								End If
							End With

							For Each pItem In .Items
								pItem.Visible = pItem.Tag = "N" And (Not pValidOption Or Not pItem.Name = mnuInsertEventPeriod.Name)

								If pItem.Name = mnuNewEvent.Name Then
									pItem.Font = mnuEditEvent.Font
								End If
							Next

							.Show(Me, pPoint)
						End If

					End With
				End If
			End If

		Catch ex As Exception
			AlertError(ex, Nothing)
		End Try
	End Sub

	Private Sub CalendarControl_EventChangedEx(ByVal sender As System.Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_EventChangedExEvent) Handles CalendarControl.EventChangedEx

		Dim pEvent As CalendarEvent
		Dim pEventID As Integer
		Dim pI As Integer
		Dim pHasRemind As Boolean
		Dim pHasFinderRemind As Boolean
		Dim pJ As Integer
		Dim pActionDate As Date

		Try

			' EventEndProcess in the Finally block runs whether or not this returns True.
			If EventStartProcess() Then
				If GetEventObject(pEvent, e.pEvent.Id, e.pEvent) Then
					pActionDate = Now()
					gSaveEventTime = pActionDate.ToOADate()
					CalendarControl.Populate()

					With pEvent
						' An editor's Tag is compared with this id, so an occurrence of a
						' recurring series matches the editor of its master event.
						If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring Then
							pEventID = .Id
						Else
							pEventID = .RecurrencePattern.MasterEventId
						End If
					End With

					' The upper bound is inclusive, so CountEditEvents + 1 slots are checked.
					For pI = 0 To CountEditEvents

						If Not IsNothing(FrmEditEvent(pI)) AndAlso FrmEditEvent(pI).Visible Then
							With FrmEditEvent(pI)
								' Only the first visible editor with SaveAndClose set, a matching
								' id and the same recurrence state gets the new times and is
								' saved. Each visible editor checked before it has SaveAndClose
								' set to True.
								If .SaveAndClose AndAlso .Tag = pEventID AndAlso .EditingEvent.RecurrenceState = pEvent.RecurrenceState Then
									.EditingEvent.StartTime = pEvent.StartTime
									.EditingEvent.EndTime = pEvent.EndTime
									.EditingEvent.AllDayEvent = pEvent.AllDayEvent
									.SaveEvent(False, True)
									Exit For
								Else
									.SaveAndClose = True
								End If
							End With
						End If

					Next

					pHasRemind = Not IsNothing(FrmTasks) AndAlso FrmTasks.Visible
					pHasFinderRemind = Not IsNothing(FrmFindEvents) AndAlso FrmFindEvents.Visible

					' Makes at most five SetTimer(500, True) calls. It stops early once the
					' event's SavedModified property equals gModifiedEditEvent.
					If (pHasRemind OrElse pHasFinderRemind) AndAlso Not IsNothing(gModifiedEditEvent) AndAlso pEvent.Id > 0 Then
						For pJ = 0 To 4
							SetTimer(500, True)

							If pJ >= 4 OrElse gModifiedEditEvent = GetEventCustomProperty(pEvent.Id, "SavedModified", gModifiedEditEvent) Then
								Exit For
							End If
						Next
					End If

					gModifiedEditEvent = Nothing

					If pHasRemind Then
						' Events with a reminder or a recurrence pattern rebuild the whole
						' reminder list; other events only update their own entry.
						If pEvent.Reminder OrElse Not IsNothing(pEvent.RecurrencePattern) Then
							ShowRemindersAll(True, False)
						Else
							ControlRemindersAll(pEvent.Id)
						End If
					End If

					If pHasFinderRemind Then
						ControlFindEvents(pEvent)
					End If
				End If
			End If

		Catch ex As Exception
			AlertError(ex, Nothing)
		Finally
			EventEndProcess()
		End Try
	End Sub

	Private Sub CalendarControl_OnReminders(ByVal sender As System.Object, ByVal e As AxXtremeCalendarControl._DCalendarControlEvents_OnRemindersEvent) Handles CalendarControl.OnReminders

		Try
			' Other reminder actions are ignored.
			If e.action = CalendarRemindersAction.xtpCalendarRemindersFire OrElse e.action = CalendarRemindersAction.xtpCalendarReminderDismissed Then
				ShowReminders(False, False)
			End If

		Catch ex As Exception
			AlertError(ex, Nothing)
		End Try
	End Sub

End Class
