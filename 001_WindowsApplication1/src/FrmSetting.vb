' Settings dialog for the calendar. Load fills the labels, combo lists and checkboxes from
' VALUES.CFG. The OK and Apply buttons share one handler that checks the input, writes the values
' back and refreshes the main form. One change handler serves every input control. It keeps
' dependent controls enabled or disabled and enables Apply only when the values differ from the
' snapshot that SaveChangedSettings keeps in each control's Tag.
Imports FormLibrary

Public Class FrmSetting

    ''' <summary>
    ''' Stays False until Load has filled every control and taken the first snapshot. Change events
    ''' raised while the lists are being filled therefore leave the Apply button alone.
    ''' </summary>
    Dim InitChangedSettings As Boolean = False

    Private Sub FrmSetting_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        ' Help opens only when the sending form is enabled. A new form is created just to carry
        ' the help icon as the owner of the help window.
        If sender.Enabled Then
            Dim HelpForm As New System.Windows.Forms.Form
            HelpForm.Icon = gHelpIcon
            Help.ShowHelp(HelpForm, gHelpFile, "calendar_setting.htm")
        End If
    End Sub

    Private Sub FrmSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim i As Integer
            ' Midnight today, the starting point for the time lists built below.
            Dim DateCalendar As New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 0, 0, 0)

            GroupBox1.Text = TranslateText(11, "&Pracovní týden", Nothing).Replace("&", "")
            label4.Text = TranslateText(234, "&Začátek", Nothing).Replace("&", "") & Colon()
            label5.Text = TranslateText(235, "&Konec", Nothing).Replace("&", "") & Colon()
            GroupBox2.Text = TranslateText(387, "Pracovní doba", Nothing)
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            CmdApply.Text = TranslateText(470, "&Použít", Nothing)
            Label1.Text = TranslateText(388, "První den týdne", Nothing) & Colon()
            ChbRefresh.Text = TranslateText(389, "Aktualizovat kalendář každých", Nothing) & Colon()
            ' Whatever NumberToCross returns has its "#" characters removed and is trimmed before
            ' it is shown next to the timeout box.
            LblMinutes.Text = NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", "").Trim
            Label2.Text = TranslateText(390, "Způsob zobrazení", Nothing) & Colon()
            Label3.Text = TranslateText(401, "Při ukončení aplikace", Nothing) & Colon()
            Label6.Text = TranslateText(432, "Pořadové číslo týdne", Nothing) & Colon()
            Label7.Text = TranslateText(447, "Malý měsíční kalendář", Nothing) & Colon()
            Label8.Text = TranslateText(471, "Barva pozadí", Nothing) & Colon()
            Me.Text = TranslateText(391, "Nastavení kalendáře", Nothing)

            With CmbWeek.Items
                ' The names are built with Monday as day 1, so list index 0 is Monday and index 6
                ' is Sunday. The week-start mapping and the ISO check depend on this order.
                For i = 0 To 6
                    .Insert(i, WeekdayName(i + 1, False, FirstDayOfWeek.Monday))
                Next i
            End With
            ' There are 288 entries 5 minutes apart, which covers one day starting at 00:00. Index
            ' 12 is 01:00 and index 287 is 23:55. Start and end times are stored as these indexes,
            ' not as clock text.
            For i = 0 To 287
                CmbStartTime.Items.Insert(i, DateCalendar.ToShortTimeString)
                CmbEndTime.Items.Insert(i, DateCalendar.ToShortTimeString)
                DateCalendar = DateCalendar.AddMinutes(5)
            Next
            ChbMonday.Text = WeekdayName(1, True, FirstDayOfWeek.Monday)
            ChbTuesday.Text = WeekdayName(2, True, FirstDayOfWeek.Monday)
            ChbWednesday.Text = WeekdayName(3, True, FirstDayOfWeek.Monday)
            ChbThursday.Text = WeekdayName(4, True, FirstDayOfWeek.Monday)
            ChbFriday.Text = WeekdayName(5, True, FirstDayOfWeek.Monday)
            ChbSaturday.Text = WeekdayName(6, True, FirstDayOfWeek.Monday)
            ChbSunday.Text = WeekdayName(7, True, FirstDayOfWeek.Monday)

            ChbMonday.Checked = LoadConfig(2, False, "VALUES.CFG")
            ChbTuesday.Checked = LoadConfig(3, False, "VALUES.CFG")
            ChbWednesday.Checked = LoadConfig(4, False, "VALUES.CFG")
            ChbThursday.Checked = LoadConfig(5, False, "VALUES.CFG")
            ChbFriday.Checked = LoadConfig(6, False, "VALUES.CFG")
            ChbSaturday.Checked = LoadConfig(7, False, "VALUES.CFG")
            ChbSunday.Checked = LoadConfig(8, False, "VALUES.CFG")
            CmbWeek.SelectedIndex = IIf(LoadConfig(20, False, "VALUES.CFG") = 1, 6, LoadConfig(20, False, "VALUES.CFG") - 2)
            CmbStartTime.SelectedIndex = LoadConfig(123, False, "VALUES.CFG")
            CmbEndTime.SelectedIndex = LoadConfig(124, False, "VALUES.CFG")
            With TxtTimeout
                ' The timeout box and its minutes label are enabled only when refresh is on.
                ' ChangedValue keeps the same rule when the checkbox is toggled later.
                ChbRefresh.Checked = LoadConfig(83, False, "VALUES.CFG")
                .Enabled = ChbRefresh.Checked
                ' The interval is stored in milliseconds and shown in minutes. For example, 300000
                ' / 60000 shows 5.
                .Text = LoadConfig(84, False, "VALUES.CFG") / 60000
                LblMinutes.Enabled = .Enabled
            End With
            With CmbTheme
                .Items.Insert(0, TranslateText(392, "Standard", Nothing))
                .Items.Insert(1, TranslateText(393, "Office 2007", Nothing))
                .SelectedIndex = LoadConfig(99, False, "VALUES.CFG")
            End With
            With MyComboBackColor
                .ImageList = New ImageList
                With .ImageList
                    .ImageSize = New Size(200, 15)
                    .ColorDepth = ColorDepth.Depth32Bit
                End With
                ' Config key 128 holds a colour value, not a list index. The matching index is
                ' found by comparing it with each of the 15 palette colours.
                Dim BackColor As Integer = LoadConfig(128, False, "VALUES.CFG")
                For i = 0 To 14
                    .ImageList.Images.Add(GetCalendarBackColorImage(i))
                    .Items.Add(New ComboBoxIconItem(i))
                    If GetBgrCalendarBackColor(i) = BackColor Then
                        .MySelectedIndex = i
                    End If
                Next
                ' If no palette colour matches the stored value, the first entry is selected.
                If .MySelectedIndex < 0 Then .MySelectedIndex = 0
            End With
            With CmbControlOpenEvent
                .Items.Insert(0, TranslateText(402, "Kontrolovat otevřené události", Nothing))
                .Items.Insert(1, TranslateText(403, "Uložit otevřené události", Nothing))
                .Items.Insert(2, TranslateText(404, "Neuložit otevřené události", Nothing))
                .SelectedIndex = LoadConfig(120, False, "VALUES.CFG")
            End With
            With CmbWeekType
                .Items.Insert(0, TranslateText(433, "Nezobrazovat", Nothing))
                .Items.Insert(1, TranslateText(434, "Dle ISO 8601 - první týden roku začíná 4. ledna", Nothing))
                .Items.Insert(2, TranslateText(435, "První týden roku začíná prvním dnem roku", Nothing))
                .SelectedIndex = LoadConfig(117, False, "VALUES.CFG")
            End With
            With CmbMonthNumber
                .Items.Insert(0, TranslateText(448, "1 měsíc", Nothing))
                .Items.Insert(1, TranslateText(449, "2 měsíce", Nothing))
                .Items.Insert(2, TranslateText(450, "3 měsíce", Nothing))
                .SelectedIndex = LoadConfig(125, False, "VALUES.CFG")
            End With

            ' The baseline is taken before the flag is set, so the dialog opens with Apply
            ' disabled.
            SaveChangedSettings()
            InitChangedSettings = True
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click, CmdApply.Click
        Try
            ' Index 0 of CmbWeek is Monday and index 1 of CmbWeekType is ISO 8601. Any other first
            ' day with ISO numbering is rejected with a message, focus moves to the week-start
            ' list, and nothing is saved.
            If CmbWeek.SelectedIndex > 0 AndAlso CmbWeekType.SelectedIndex = 1 Then 'ISO 8601  pondělí
                MsgBox(TranslateText(436, "Způsob výpočtu pořadového čísla týdne dle ISO 8601 je platný pouze pro první den týdne v pondělí!", Nothing) & vbCrLf & TranslateText(437, "Změňte ""#1"" nebo ""#2""!", Nothing).Replace("#1", TranslateText(388, "První den týdne", Nothing)).Replace("#2", TranslateText(432, "Pořadové číslo týdne", Nothing)), MsgBoxStyle.Exclamation, gExclamation)
                CmbWeek.Focus()
            Else
                SaveConfig(2, ChbMonday.Checked, "VALUES.CFG")
                SaveConfig(3, ChbTuesday.Checked, "VALUES.CFG")
                SaveConfig(4, ChbWednesday.Checked, "VALUES.CFG")
                SaveConfig(5, ChbThursday.Checked, "VALUES.CFG")
                SaveConfig(6, ChbFriday.Checked, "VALUES.CFG")
                SaveConfig(7, ChbSaturday.Checked, "VALUES.CFG")
                SaveConfig(8, ChbSunday.Checked, "VALUES.CFG")
                ' Reverse of the mapping on load. Index 6 (Sunday) is stored as 1 and index 0
                ' (Monday) as 2.
                SaveConfig(20, IIf(CmbWeek.SelectedIndex = 6, 1, CmbWeek.SelectedIndex + 2), "VALUES.CFG")
                SaveConfig(123, CmbStartTime.SelectedIndex, "VALUES.CFG")
                SaveConfig(124, CmbEndTime.SelectedIndex, "VALUES.CFG")
                SaveConfig(83, ChbRefresh.Checked, "VALUES.CFG")
                ' Val reads the leading number from the text, and the minutes are stored as
                ' milliseconds. For example, 5 minutes is stored as 300000.
                SaveConfig(84, Val(TxtTimeout.Text) * 60 * 1000, "VALUES.CFG")
                SaveConfig(99, CmbTheme.SelectedIndex, "VALUES.CFG")
                ' The colour itself is stored, not its index, which matches the lookup done on
                ' load.
                SaveConfig(128, GetBgrCalendarBackColor(Me.MyComboBackColor.MySelectedIndex), "VALUES.CFG")
                SaveConfig(120, CmbControlOpenEvent.SelectedIndex, "VALUES.CFG")
                ' This runs before key 117 is overwritten because it reads the old value.
                ' VALUES2.CFG is written only when week numbering is switched between off (0) and
                ' on. Going from 0 to 2 writes True and going from 2 to 0 writes False, while
                ' going from 1 to 2 writes nothing.
                If LoadConfig(117, False, "VALUES.CFG") <> CmbWeekType.SelectedIndex AndAlso (LoadConfig(117, False, "VALUES.CFG") = 0 OrElse CmbWeekType.SelectedIndex = 0) Then
                    Save2Config(2, CmbWeekType.SelectedIndex > 0, "VALUES2.CFG")
                End If
                SaveConfig(117, CmbWeekType.SelectedIndex, "VALUES.CFG")
                SaveConfig(125, CmbMonthNumber.SelectedIndex, "VALUES.CFG")
                ' The main form is rebuilt from the values just saved, and reminders are
                ' refreshed.
                With FrmMain.Instance
                    .InitDiare(False, True)
                    ActualReminder()
                    .LastSettingCalendar(False, True, True, True)
                End With

                ' OK closes the dialog. Apply keeps it open and takes a new snapshot, which
                ' disables Apply until the next edit.
                If sender.name = CmdOK.Name Then
                    Me.Close()
                Else
                    SaveChangedSettings()
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub ChangedValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChbMonday.CheckedChanged, ChbFriday.CheckedChanged, ChbSaturday.CheckedChanged, ChbSunday.CheckedChanged, ChbThursday.CheckedChanged, ChbTuesday.CheckedChanged, ChbWednesday.CheckedChanged, CmbEndTime.SelectedIndexChanged, CmbStartTime.SelectedIndexChanged, CmbWeek.SelectedIndexChanged, ChbRefresh.CheckedChanged, TxtTimeout.TextChanged, CmbTheme.SelectedIndexChanged, MyComboBackColor.SelectedIndexChanged, CmbControlOpenEvent.SelectedIndexChanged, CmbWeekType.SelectedIndexChanged, CmbMonthNumber.SelectedIndexChanged
        Try
            ' Controls are told apart by comparing their Name, so each control on the form needs a
            ' distinct name.
            If sender.Name = ChbRefresh.Name Then
                TxtTimeout.Enabled = sender.Checked
                LblMinutes.Enabled = sender.Checked
            ElseIf sender.Name = TxtTimeout.Name AndAlso TxtTimeout.Enabled Then
                ' The text is replaced by the GetNumItem result for "." and index 0, raised to at
                ' least 1. This runs only while the box is enabled.
                TxtTimeout.Text = Math.Max(1, GetNumItem(TxtTimeout.Text, ".", 0))
            ElseIf sender.Name = CmbTheme.Name Then
                ' The background colour list is usable only with the second theme entry.
                MyComboBackColor.Enabled = CmbTheme.SelectedIndex = 1
            End If
            ' Every handled change ends here, whichever branch ran above.
            ControlChangedSettings()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the current state of every input in its Tag: the check state for checkboxes, the text
    ''' for lists and the timeout box, and the selected index for the colour list. These values are
    ''' the point of comparison when deciding whether anything has changed. Apply is disabled
    ''' afterwards.
    ''' </summary>
    Private Sub SaveChangedSettings()
        Try
            With Me
                .ChbMonday.Tag = .ChbMonday.CheckState
                .ChbTuesday.Tag = .ChbTuesday.CheckState
                .ChbWednesday.Tag = .ChbWednesday.CheckState
                .ChbThursday.Tag = .ChbThursday.CheckState
                .ChbFriday.Tag = .ChbFriday.CheckState
                .ChbSaturday.Tag = .ChbSaturday.CheckState
                .ChbSunday.Tag = .ChbSunday.CheckState
                .CmbWeek.Tag = .CmbWeek.Text
                .CmbStartTime.Tag = .CmbStartTime.Text
                .CmbEndTime.Tag = .CmbEndTime.Text
                .ChbRefresh.Tag = .ChbRefresh.CheckState
                .TxtTimeout.Tag = .TxtTimeout.Text
                .CmbTheme.Tag = .CmbTheme.Text
                .MyComboBackColor.Tag = .MyComboBackColor.MySelectedIndex
                .CmbControlOpenEvent.Tag = .CmbControlOpenEvent.Text
                .CmbWeekType.Tag = .CmbWeekType.Text
                .CmbMonthNumber.Tag = .CmbMonthNumber.Text
                .CmdApply.Enabled = False
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub ControlChangedSettings()
        Try
            ' Does nothing during Load. After Load, each helper is given one control together with
            ' the shared Changed flag, and the flag's final value decides whether Apply is
            ' enabled. A new input control needs a line here and a matching line in
            ' SaveChangedSettings.
            If InitChangedSettings Then
                Dim Changed As Boolean = False
                ControlChangedChbItem(ChbMonday, Changed)
                ControlChangedChbItem(ChbTuesday, Changed)
                ControlChangedChbItem(ChbWednesday, Changed)
                ControlChangedChbItem(ChbThursday, Changed)
                ControlChangedChbItem(ChbFriday, Changed)
                ControlChangedChbItem(ChbSaturday, Changed)
                ControlChangedChbItem(ChbSunday, Changed)
                ControlChangedItem(CmbWeek, Changed)
                ControlChangedItem(CmbStartTime, Changed)
                ControlChangedItem(CmbEndTime, Changed)
                ControlChangedChbItem(ChbRefresh, Changed)
                ControlChangedItem(TxtTimeout, Changed)
                ControlChangedItem(CmbTheme, Changed)
                ControlChangedComboItem(MyComboBackColor, Changed)
                ControlChangedItem(CmbControlOpenEvent, Changed)
                ControlChangedItem(CmbWeekType, Changed)
                ControlChangedItem(CmbMonthNumber, Changed)
                CmdApply.Enabled = Changed
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
