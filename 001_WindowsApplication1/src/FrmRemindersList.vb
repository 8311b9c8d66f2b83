''' <summary>
''' The reminder periods of the current language (Reminders2: minutes and name). The list is
''' edited here and saved as a whole by OK, which is enabled only after a change; the dialog then
''' returns OK and the caller reloads its period list.
''' </summary>
Public Class FrmRemindersList

    Private Sub FrmRemindersList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TabPeriod As Object(,) = Nothing

        Try
            ReminderName.Text = TranslateText(168, "Název", Nothing)
            ReminderMinutes.Text = TranslateText(720, "Minuty", Nothing)
            LblName.Text = ReminderName.Text & Colon()
            LblMinutes.Text = ReminderMinutes.Text & Colon()
            CmdNew.Text = TranslateText(190, "&Nový", Nothing)
            CmdChange.Text = TranslateText(721, "&Opravit", Nothing)
            CmdDelete.Text = TranslateText(192, "S&mazat", Nothing)
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            Text = TranslateText(722, "Období připomenutí", Nothing)

            ' Each row shows the name, with the minutes as sub-item 1.
            LoadReminder(TabReminders, TabPeriod, False)
            CmdOK.Enabled = False
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting a row copies it into the two boxes so that Change edits it. When the selection is
    ''' cleared, the boxes keep the last row's values, so New then starts from them.
    ''' </summary>
    Private Sub TabReminders_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabReminders.SelectedIndexChanged
        If TabReminders.SelectedItems.Count > 0 Then
            TxtName.Text = TabReminders.SelectedItems(0).Text
            TxtMinutes.Text = TabReminders.SelectedItems(0).SubItems(1).Text
        End If
    End Sub

    ''' <summary>
    ''' New adds a row from the two boxes; Change writes them into the selected row.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click, CmdChange.Click
        Try
            If TxtName.Text = "" Then
                MsgBox(TranslateText(171, "Nezadali jste název!", Nothing), MsgBoxStyle.Information, gInformation)
                TxtName.Focus()
            ElseIf sender.Name = CmdNew.Name Then
                ' The minutes go through GetNumItem for both New and Change, and CmdOK later reads
                ' them back with CInt.
                TabReminders.Items.Add(TxtName.Text).SubItems.Add(GetNumItem(TxtMinutes.Text))
                SelectLastRecord(TabReminders)
                CmdOK.Enabled = True
            ElseIf TabReminders.SelectedItems.Count > 0 Then
                TabReminders.SelectedItems(0).Text = TxtName.Text
                TabReminders.SelectedItems(0).SubItems(1).Text = GetNumItem(TxtMinutes.Text)
                CmdOK.Enabled = True
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        If TabReminders.SelectedItems.Count > 0 Then
            DeleteRecord(TabReminders)
            CmdOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Saving replaces the whole period list of gActualLanguage: its rows are deleted, then the
    ''' list is inserted again in display order. Rows of other languages are never touched.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        Try
            Dim xCommand As New Odbc.OdbcCommand("DELETE FROM Reminders2 WHERE Country=?", gMDBconfig)
            xCommand.Parameters.AddWithValue("Country", gActualLanguage)
            xCommand.ExecuteNonQuery()
            ' Each row gets a new command because the three parameters are added to a command, not
            ' reset. If an insert throws, the error is shown, the rows written so far stay in the
            ' table, and the dialog stays open without a result.
            For Each xItem As ListViewItem In TabReminders.Items
                xCommand = New Odbc.OdbcCommand("INSERT INTO Reminders2 (Minutes, Name, Country) VALUES (?, ?, ?)", gMDBconfig)
                xCommand.Parameters.AddWithValue("Minutes", CInt(xItem.SubItems(1).Text))
                xCommand.Parameters.AddWithValue("Name", xItem.Text)
                xCommand.Parameters.AddWithValue("Country", gActualLanguage)
                xCommand.ExecuteNonQuery()
            Next
            ' Setting DialogResult closes the modal dialog with OK, which tells the caller to
            ' reload its periods.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
