''' <summary>
''' Asks whether an action on an occurrence of a recurring event concerns only that occurrence
''' or the whole series. Without SetForDelete it asks about opening the event.
''' </summary>
Public Class FrmRecurringItem

    ''' <summary>
    ''' -1 when cancelled, 1 for this occurrence, 2 for the whole series.
    ''' </summary>
    Public OpenRecurringItemAnswer As Integer = -1

    Private Sub FrmRecurringItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CmdOK.Text = TranslateText(299, "&Potvrdit", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            ' SetForDelete, called before the dialog is shown, has set the delete texts.
            If IsNothing(Tag) Then
                LblText.Text = TranslateText(711, "Tato událost je opakovaná. Co si přejete otevřít?", Nothing)
                RbtOccurrence.Text = TranslateText(712, "Otevřít tento &výskyt", Nothing)
                RbtSeries.Text = TranslateText(713, "Otevřít celou &řadu", Nothing)
                Text = TranslateText(714, "Otevřít opakovanou událost", Nothing)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' pState is the occurrence's RecurrenceState (an occurrence or an exception); either way the
    ''' answer is the same.
    ''' </summary>
    Public Sub SetForDelete(ByVal pSubject As String, ByVal pState As Object)
        Tag = pState
        LblText.Text = TranslateText(715, "Událost ""#"" je opakovaná. Co si přejete smazat?", Nothing).Replace("#", pSubject)
        RbtOccurrence.Text = TranslateText(716, "Smazat tento &výskyt", Nothing)
        RbtSeries.Text = TranslateText(717, "Smazat celou &řadu", Nothing)
        Text = TranslateText(96, "Mazání", Nothing)
    End Sub

    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        OpenRecurringItemAnswer = IIf(RbtSeries.Checked, 2, 1)
        DialogResult = DialogResult.OK
    End Sub

End Class
