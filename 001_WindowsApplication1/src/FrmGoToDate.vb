''' <summary>
''' Lets the user pick a date and moves the main form's calendar control to it. On load the captions
''' are translated, the picker starts at the shared gActualDateGoToDate, and the close-after-confirm
''' box is restored from setting 122 of VALUES.CFG. Confirming writes the date back to that shared
''' value and shows the day. In day and week views it also resets the time scale, scroll position
''' and view type, then selects a time slot on the chosen day.
''' </summary>
Public Class FrmGoToDate

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Try
			' Any exception from setting the upper bound is caught and ignored, so the form is
			' still built.
			dtDate.MaxDate = #12/31/4999#
		Catch ex As Exception
		End Try
	End Sub

    Private Sub FrmEvent_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        If sender.Enabled Then
            ' A fresh form is passed as the parent of the help window so that window carries
            ' gHelpIcon.
            Dim frm As New Form
            frm.Icon = gHelpIcon
            Help.ShowHelp(frm, gHelpFile, "calendar_gotodate.htm")
        End If
    End Sub
    Private Sub FrmGoToDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblDate.Text = TranslateText(439, "Datum", Nothing) & Colon()
            CmdOK.Text = TranslateText(299, "&Potvrdit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            ChbCloseForm.Text = TranslateText(440, "Po potvrzení zavřít tento &formulář", Nothing)
            ' The mnemonic ampersand is removed because a title bar would show it literally.
            Text = TranslateText(438, "&Přejít na datum ...", Nothing).Replace("&", "")

            dtDate.Value = gActualDateGoToDate
            ChbCloseForm.Checked = CBool(LoadConfig(122, False, "VALUES.CFG"))
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Try
            ' Stored first, so the next time the dialog opens the picker starts at this date.
            gActualDateGoToDate = dtDate.Value
            Dim xtc As AxXtremeCalendarControl.AxCalendarControl = FrmMain.Instance.CalendarControl
            xtc.ActiveView.UnselectAllEvents()
            xtc.ActiveView.ShowDay(dtDate.Value, True)
            With xtc

                If .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarDayView OrElse .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarWorkWeekView OrElse .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarFullWeekView Then

                    .DayView.TimeScale = CInt(LoadConfig(21, False, "VALUES.CFG") * 5)
                    .DayView.ScrollToWorkDayBegin()

                    ' The view type is replaced from user setting 11, so the next test checks the
                    ' new view rather than the one just scrolled.
                    xtc.ViewType = RegisterUserValue(11, Nothing, False, True)
                End If

                If .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarDayView OrElse .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarWorkWeekView OrElse .ViewType = XtremeCalendarControl.CalendarViewType.xtpCalendarFullWeekView Then

                    For i As Integer = 0 To .ActiveView.DaysCount - 1
                        If .ActiveView.Days(i).Date = dtDate.Value Then
                            With .ActiveView.Selection
                                .AllDay = False
                                ' 3,000,000,000 ticks is five minutes, so setting 123 counts
                                ' five-minute steps after the picked date. For example, 96 gives
                                ' 480 minutes, which is 08:00; with setting 21 at 3 the selection
                                ' ends 15 minutes later.
                                .Begin = dtDate.Value.AddTicks(LoadConfig(123, False, "VALUES.CFG") * 3000000000.0)
                                .End = dtDate.Value.AddTicks(LoadConfig(123, False, "VALUES.CFG") * 3000000000.0).AddMinutes(LoadConfig(21, False, "VALUES.CFG") * 5)
                            End With
                            Exit For
                        End If
                    Next

                End If

            End With

            ' The file is written only when the box was changed.
            If ChbCloseForm.Checked <> LoadConfig(122, False, "VALUES.CFG") Then SaveConfig(122, ChbCloseForm.Checked, "VALUES.CFG")
            If ChbCloseForm.Checked Then Me.Close()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
