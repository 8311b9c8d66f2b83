Imports System.IO

''' <summary>
''' FrmName with a folder: the name and folder of a new calendar file. The backup
''' (FrmMain.mnuBackupCalendar_Click) disables TxtName and passes the calendar's file name with
''' ".MDB", so only the folder is asked for then.
''' </summary>
Public Class FrmCalendarNew

    Private Sub FrmCalendarNew_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LblCesta.Text = TranslateText(701, "Cesta", Nothing) & Colon()
            If TxtName.Enabled Then
                ' FrmName's OK checks a new calendar name as a renamed one, without ".MDB".
                Tag = "R"
                Text = TranslateText(709, "Nový kalendář", Nothing)
            Else
                Text = TranslateText(31, "&Zálohování kalendáře", Nothing).Replace("&", "")
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdBrowse.Click
        Try
            Dim fb As New FolderBrowserDialog
            fb.SelectedPath = TxtCesta.Text
            If fb.ShowDialog() = DialogResult.OK Then TxtCesta.Text = fb.SelectedPath
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmCalendarNew_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' After FrmName's OK the folder must exist. Callers join it with the file name, so it
        ' gets a closing separator.
        If DialogResult = DialogResult.OK Then
            If Directory.Exists(TxtCesta.Text) Then
                If Not TxtCesta.Text.EndsWith("\") Then TxtCesta.Text &= "\"
            Else
                MsgBox(TranslateText(710, "Cesta ""#"" nebyla nalezena!", Nothing).Replace("#", TxtCesta.Text), MsgBoxStyle.Information, gInformation)
                TxtCesta.Focus()
                e.Cancel = True
            End If
        End If
    End Sub

End Class
