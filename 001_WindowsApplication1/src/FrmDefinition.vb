''' <summary>
''' A dialog for naming a definition and choosing how its start and end dates are set, with its
''' captions localized through TranslateText using Czech fallback text. The radio buttons enable
''' each day-count box only while its "always today" option is selected. OK accepts only a non-blank
''' name, resets the day counts of unselected options, and closes with DialogResult.OK.
''' </summary>
Public Class FrmDefinition

  Private Sub FrmName_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    ' Help opens only while the sender is enabled.
    If sender.Enabled Then
      ' A throwaway form gives the help window its owner and icon.
      Dim rez As New Form
      rez.Icon = gHelpIcon
      Help.ShowHelp(rez, gHelpFile, "event_searching_definition.htm")
    End If
  End Sub

  Private Sub FrmDefinition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    CmdOK.Text = TranslateText(167, "&Uložit", Nothing)
    CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
    LblName.Text = TranslateText(168, "Název", Nothing) & Colon()
    GbStart.Text = TranslateText(421, "Datum začátku", Nothing)
    GbEnd.Text = TranslateText(422, "Datum konce", Nothing)
    RbtStartActual.Text = TranslateText(423, "Aktuálně nastavené", Nothing)
    RbtEndActual.Text = RbtStartActual.Text
    RbtStartNow.Text = TranslateText(424, "Vždy dnešní", Nothing)
    RbtEndNow.Text = RbtStartNow.Text
    ChbDefault.Text = TranslateText(425, "Výchozí definice", Nothing)
    ChbToolbar.Text = TranslateText(37, "&Panel nástrojů", Nothing).Replace("&", "")
    ' Removes the "5" and the leading space from the translated "5 days" text, leaving only the
    ' unit word.
    LblDaysStart.Text = TranslateText(68, "5 dnů", Nothing).Replace("5", "").TrimStart
    LblDaysEnd.Text = TranslateText(68, "5 dnů", Nothing).Replace("5", "").TrimStart
  End Sub

  Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
    Try
      If ControlText() Then
        ' If "always today" is not selected, the count becomes 0, so a hidden or disabled value is
        ' never kept.
        TxtDaysStart.Text = IIf(RbtStartNow.Checked, GetNumItem(TxtDaysStart.Text, ".", 0), 0)
        TxtDaysEnd.Text = IIf(RbtEndNow.Checked, GetNumItem(TxtDaysEnd.Text, ".", 0), 0)
        Me.DialogResult = Windows.Forms.DialogResult.OK
      Else
        TxtName.Focus()
      End If
    Catch ex As Exception
      AlertError(ex, Nothing)
    End Try
  End Sub

  Private Function ControlText() As Boolean
    ' The trimmed name is written back, so a name of only spaces counts as empty.
    TxtName.Text = TxtName.Text.TrimEnd
    If TxtName.Text = "" Then
      ControlText = False
      MsgBox(TranslateText(171, "Nezadali jste název!", Nothing), vbInformation, gInformation)
      TxtName.Focus()
    Else
      ControlText = True
    End If
  End Function

  ''' <summary>
  ''' One handler serves all six radio buttons and refreshes both boxes each time.
  ''' </summary>
  Private Sub RbtStartSetting_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtStartActual.CheckedChanged, RbtStartSetting.CheckedChanged, RbtStartNow.CheckedChanged, RbtEndActual.CheckedChanged, RbtEndSetting.CheckedChanged, RbtEndNow.CheckedChanged
    TxtDaysStart.Enabled = RbtStartNow.Checked
    TxtDaysEnd.Enabled = RbtEndNow.Checked
  End Sub

End Class
