''' <summary>
''' The defaults that FrmEvent reads: the time step (21, in 5-minute units), the length of a new
''' event (22, minutes), the reminder box (VALUES2 20) and its minutes (64), the type (65) and the
''' attribute (66) as combo values, the source of the locations (85: 0 the Location table, 1 the
''' calendar's events) and the "copy to calendars" button (101).
''' </summary>
Public Class FrmEventSetting

    ''' <summary>
    ''' Values of record 21 in the order of CmbTimePeriod, as FrmMain's time scale menu stores them.
    ''' </summary>
    Private ReadOnly TimePeriods() As Integer = {1, 3, 6, 12}
    Private TabPeriod As Object(,)

    Private Sub FrmEventSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblTimePeriod.Text = TranslateText(244, "Časová &perioda", Nothing).Replace("&", "") & Colon()
            LblDuration.Text = TranslateText(723, "Délka nové události", Nothing) & Colon()
            LblMinutes.Text = NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", "").Trim
            ChbReminder.Text = TranslateText(237, "Připom&enutí", Nothing)
            LblType.Text = TranslateText(238, "&Druh", Nothing).Replace("&", "") & Colon()
            LblAttribute.Text = TranslateText(239, "&Vlastnost", Nothing).Replace("&", "") & Colon()
            LblLocation.Text = TranslateText(23, "&Místa konání", Nothing).Replace("&", "") & Colon()
            ChbCopyToCalendars.Text = TranslateText(724, "Zobrazit tlačítko ""#""", Nothing).Replace("#", TranslateText(241, "Kopí&rovat do kalendářů", Nothing).Replace("&", ""))
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            Text = TranslateText(725, "Nastavení událostí", Nothing)

            ' The same texts as the time scale menu of the main window.
            With CmbTimePeriod
                .Items.Add(NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", 5))
                .Items.Add(NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", 15))
                .Items.Add(NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", 30))
                .Items.Add("1 " & TranslateText(64, "hodina", Nothing))
                .SelectedIndex = Array.IndexOf(TimePeriods, CInt(LoadConfig(21, False, "VALUES.CFG")))
            End With
            TxtDuration.Text = LoadConfig(22, False, "VALUES.CFG")
            ChbReminder.Checked = CBool(Load2Config(20, False, "VALUES2.CFG"))
            LoadReminder(CmbReminderPeriod, TabPeriod, True, LoadConfig(64, False, "VALUES.CFG"), Nothing)

            ' The combos are filled as in FrmEvent, so their values are the table Ids minus one.
            Dim xLoadObjects As New LoadObjects
            With xLoadObjects
                .MyComboType = MyComboType
                .MyComboAttribute = MyComboAttribute
                .LoadTypes()
                .LoadAttributes()
            End With
            MyComboType.MySelectedIndex = LoadConfig(65, False, "VALUES.CFG")
            MyComboAttribute.MySelectedIndex = LoadConfig(66, False, "VALUES.CFG")

            With CmbLocation
                .Items.Add(TranslateText(726, "ze seznamu míst konání", Nothing))
                .Items.Add(TranslateText(727, "z událostí aktuálního kalendáře", Nothing))
                .SelectedIndex = IIf(LoadConfig(85, False, "VALUES.CFG") = 0, 0, 1)
            End With
            ChbCopyToCalendars.Checked = CBool(LoadConfig(101, False, "VALUES.CFG"))
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub ChbReminder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChbReminder.CheckedChanged
        CmbReminderPeriod.Enabled = ChbReminder.Checked
    End Sub

    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Try
            SaveConfig(21, TimePeriods(CmbTimePeriod.SelectedIndex), "VALUES.CFG")
            SaveConfig(22, Math.Max(1, GetNumItem(TxtDuration.Text)), "VALUES.CFG")
            Save2Config(20, ChbReminder.Checked, "VALUES2.CFG")
            SaveConfig(64, TabPeriod(0, CmbReminderPeriod.SelectedIndex), "VALUES.CFG")
            SaveConfig(65, MyComboType.MySelectedIndex, "VALUES.CFG")
            SaveConfig(66, MyComboAttribute.MySelectedIndex, "VALUES.CFG")
            SaveConfig(85, CmbLocation.SelectedIndex, "VALUES.CFG")
            SaveConfig(101, ChbCopyToCalendars.Checked, "VALUES.CFG")

            ' The time step and the location source reach the main window and the open event
            ' windows at once, as after FrmSetting.
            With FrmMain.Instance
                .InitDiare(False, True)
                .LastSettingCalendar(False, True, True, False)
                .CheckTimePeriod()
            End With
            UpdateFormsObjects(True, "L")
            Close()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
