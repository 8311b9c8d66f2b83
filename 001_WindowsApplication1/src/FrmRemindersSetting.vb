' Dialog for the reminder settings: which sound plays for reminders, what Esc does in the
' reminders window, which confirmation prompts appear, reminder background colours and automatic
' reminding. Load translates the captions, reads the stored values into the controls, then records
' a snapshot of them in each control's Tag. Every control-change handler goes through
' ControlChangedSettings, which compares the controls with that snapshot and enables Apply only
' when something differs. OK and Apply write the values back using the same keys Load read them
' from; Apply then takes a new snapshot.
Imports FormLibrary.Language

Public Class FrmRemindersSetting

    ''' <summary>
    ''' Stays False while Load fills the controls, so the change events raised by that filling do
    ''' not touch the Apply button. It is set to True only after the first snapshot exists.
    ''' </summary>
    Private InitChangedSettings As Boolean = False

    Private Sub FrmRemindersSetting_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' The sender is accessed late-bound. A new form carrying the help icon is used as the
        ' owner of the help window.
        If sender.Enabled Then
            Dim f As New Form
            f.Icon = gHelpIcon
            Help.ShowHelp(f, gHelpFile, "reminders_setting.htm")
        End If
    End Sub

    ' inicializace zalozky
    Private Sub FrmRemindersSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim lSettingsDate As New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day, 0, 0, 0)

            ' preklady
            GroupBox1.Text = TranslateText(494, "Upozornění na události s aktuálním připomenutím", Nothing)     ' Upozorneni na udalosti s aktualnim pripomenutim
            RbtNoSound.Text = TranslateText(495, "Bez zvuku", Nothing)                ' Bez zvuku
            RbtSoundFile.Text = TranslateText(496, "Zvukový soubor", Nothing)              ' Zvukovy soubor
            GroupBox2.Text = TranslateText(344, "Události s aktuálním připomenutím", Nothing)                 ' Udalosti s aktualnim pripomenutim
            ' The "&" mnemonic marker is stripped so the caption shows plain text after the "Esc -
            ' " prefix.
            RbtEscClose.Text = "Esc - " & TranslateText(129, "&Storno", Nothing).Replace("&", "")               ' Storno
            RbtEscMinimize.Text = "Esc - " & TranslateText(501, "Minimalizovat", Nothing)                             ' Minimalizovat
            ChbQuestionDismissActual.Text = TranslateText(366, "Dotazovat se na odsun aktuálního připomenutí události na další termín", Nothing)  ' Dotazovat se na odsun aktualniho pripomenuti udalosti na dalsi termin
            ChbQuestionDismissAll.Text = TranslateText(367, "Dotazovat se na odsun libovolného připomenutí události na další termín", Nothing)     ' Dotazovat se na odsun libovolneho pripomunuti udalosti na dalsi termin
            ChbQuestionReturnDismissAll.Text = TranslateText(368, "Dotazovat se na vrácení libovolného připomenutí události na předchozí termín", Nothing)   ' Dotazovat se na vraceni libovolneho pripomunuti udalosti na predchozi termin
            ChbActualRemindersClose.Text = TranslateText(369, "Volat události s aktuálním připomenutím při ukončení aplikace", Nothing)       ' Volat udalosti s aktualnim pripomenutim pri ukonceni aplikace
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing)                         ' Ulozit
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)                     ' Storno
            CmdApply.Text = TranslateText(470, "&Použít", Nothing)                      ' Pouzit
            Label1.Text = TranslateText(372, "Barva pozadí událostí s aktuálním připomenutím", Nothing) & Colon()                  ' Barva pozadi udalosti s aktualnim pripomenutim
            Label2.Text = TranslateText(373, "Barva pozadí událostí s libovolným připomenutím", Nothing) & Colon()                  ' Barva pozadi udalosti s libovolnym pripomenutim
            ChbAutomatReminders.Text = TranslateText(370, "Automaticky připomínat události s aktuálním připomenutím", Nothing)           ' Automaticky pripominat udalosti s aktualnim pripomenutim
            Text = TranslateText(371, "Nastavení připomenutí", Nothing)                               ' Nastaveni pripomenuti

            ' nacteni dat
            TxtFile.Text = RegisterUserValue(1000, Nothing, False, False)

            ' A stored non-empty path selects the sound-file option; an empty path selects no
            ' sound. Setting Checked raises the CheckedChanged handlers, which enable or disable
            ' the file controls.
            If TxtFile.Text.Length > 0 Then
                RbtSoundFile.Checked = True
            Else
                RbtNoSound.Checked = True
            End If
            ' Key 120 holds 0 for closing on Esc and any other value for minimizing, matching the
            ' 0/1 written by CmdOK_Click.
            If RegisterUserValue(120, Nothing, False, True) = 0 Then
                RbtEscClose.Checked = True
            Else
                RbtEscMinimize.Checked = True
            End If

            ' Index 0 is transparent and index 1 follows the event's own property. The indexes,
            ' not the texts, are stored in VALUES.CFG under keys 71 and 72.
            CmbBackColorActual.Items.Insert(0, TranslateText(250, "Průhledná", Nothing))
            CmbBackColorActual.Items.Insert(1, TranslateText(251, "Dle vlastnosti událostí", Nothing))
            CmbBackColorAll.Items.Insert(0, TranslateText(250, "Průhledná", Nothing))
            CmbBackColorAll.Items.Insert(1, TranslateText(251, "Dle vlastnosti událostí", Nothing))
            ' A box is checked only when the stored value is exactly 1; any other value leaves it
            ' unchecked.
            ChbQuestionDismissActual.Checked = RegisterUserValue(67, Nothing, False, True) = 1
            ChbQuestionDismissAll.Checked = RegisterUserValue(68, Nothing, False, True) = 1
            ChbQuestionReturnDismissAll.Checked = RegisterUserValue(69, Nothing, False, True) = 1
            ChbActualRemindersClose.Checked = RegisterUserValue(70, Nothing, False, True) = 1
            ' If the stored index is outside the list, the assignment throws. The Catch then
            ' reports the error, the snapshot is skipped, and InitChangedSettings stays False.
            CmbBackColorActual.SelectedIndex = LoadConfig(71, False, "VALUES.CFG")
            CmbBackColorAll.SelectedIndex = LoadConfig(72, False, "VALUES.CFG")
            ChbAutomatReminders.Checked = RegisterUserValue(115, Nothing, False, True) = 1

            '--- registrace zmen
            SaveChangedSettings()
            ' Change tracking starts only from this point, once the controls hold their loaded
            ' values and their Tags hold the same values.
            InitChangedSettings = True

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' OK and Apply share this handler and save the same values. They differ only at the end, where
    ''' the sender's name is checked.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click, CmdApply.Click
        Try
            ' zvuk
            If RbtSoundFile.Checked Then
                RegisterUserValue(1000, TxtFile.Text, True, False)
            Else
                ' An empty path is stored when no sound is chosen, so the next Load selects the
                ' no-sound option again.
                RegisterUserValue(1000, "", True, False)
            End If

            ' reakce na ESC klavesu
            If RbtEscClose.Checked Then
                RegisterUserValue(120, 0, True, True)   ' storno
            Else
                RegisterUserValue(120, 1, True, True)   ' minimalizovat
            End If


            ' ukladani hodnot
            RegisterUserValue(67, IIf(ChbQuestionDismissActual.Checked, 1, 0), True, True)
            RegisterUserValue(68, IIf(ChbQuestionDismissAll.Checked, 1, 0), True, True)
            RegisterUserValue(69, IIf(ChbQuestionReturnDismissAll.Checked, 1, 0), True, True)
            RegisterUserValue(70, IIf(ChbActualRemindersClose.Checked, 1, 0), True, True)
            SaveConfig(71, CmbBackColorActual.SelectedIndex, "VALUES.CFG")
            SaveConfig(72, CmbBackColorAll.SelectedIndex, "VALUES.CFG")

            RegisterUserValue(115, IIf(ChbAutomatReminders.Checked, 1, 0), True, True)

            ' OK closes the form. Apply stays open and takes a new snapshot, which disables Apply
            ' until the next change.
            If sender.name = CmdOK.Name Then
                Close()
            Else
                SaveChangedSettings()

            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdFileDialog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFileDialog.Click
        Try
            Dim od As New OpenFileDialog
            With od
                ' The dialog opens on the current path and lists only .wav files.
                .FileName = TxtFile.Text
                .Filter = "*.wav|*.wav"
                If .ShowDialog() = DialogResult.OK Then
                    ' The path changes only when the user confirms the dialog. The change check is
                    ' called here directly because no TextChanged handler for TxtFile is wired in
                    ' this class.
                    TxtFile.Text = .FileName
                    ' registrace zmen
                    ControlChangedSettings()
                End If
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPlay.Click
        PlaySound(TxtFile.Text)
    End Sub

    Private Sub RbtNoSound_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbtNoSound.CheckedChanged
        ' The browse button, path box and play button all follow CmdFileDialog, so they are
        ' enabled exactly when no-sound is unchecked.
        CmdFileDialog.Enabled = Not sender.Checked
        TxtFile.Enabled = CmdFileDialog.Enabled
        CmdPlay.Enabled = CmdFileDialog.Enabled

        ' registrace zmen
        ControlChangedSettings()
    End Sub

    Private Sub RbtSoundFile_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RbtSoundFile.CheckedChanged
        CmdFileDialog.Enabled = sender.Checked
        TxtFile.Enabled = CmdFileDialog.Enabled
        CmdPlay.Enabled = CmdFileDialog.Enabled

        ' Choosing a sound file with an empty path fills in sound1.wav from the sounds folder. For
        ' example, switching from no sound fills the path, which then differs from the empty Tag
        ' and enables Apply.
        If CmdFileDialog.Enabled AndAlso TxtFile.Text.Length = 0 Then
            TxtFile.Text = gSoundsPath & "sound1.wav"
        End If

        ' registrace zmen
        ControlChangedSettings()
    End Sub

    ''' <summary>
    ''' One handler serves every check box and both colour combos, because each only needs the
    ''' change check re-run.
    ''' </summary>
    Private Sub ChangedValue(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChbQuestionDismissActual.CheckedChanged, ChbQuestionDismissAll.CheckedChanged, ChbQuestionReturnDismissAll.CheckedChanged, ChbActualRemindersClose.CheckedChanged, CmbBackColorActual.SelectedIndexChanged, CmbBackColorAll.SelectedIndexChanged, ChbAutomatReminders.CheckedChanged
        ' registrace zmen
        ControlChangedSettings()
    End Sub

    ' ulozi posledni stav
    Private Sub SaveChangedSettings()
        Try
            ' Radio buttons are recorded as 1 or 0, check boxes as their CheckState, and the text
            ' box and combos as their displayed text.
            RbtNoSound.Tag = IIf(RbtNoSound.Checked, 1, 0)
            RbtSoundFile.Tag = IIf(RbtSoundFile.Checked, 1, 0)
            TxtFile.Tag = TxtFile.Text

            RbtEscClose.Tag = IIf(RbtEscClose.Checked, 1, 0)
            RbtEscMinimize.Tag = IIf(RbtEscMinimize.Checked, 1, 0)

            ChbQuestionDismissActual.Tag = ChbQuestionDismissActual.CheckState
            ChbQuestionDismissAll.Tag = ChbQuestionDismissAll.CheckState
            ChbQuestionReturnDismissAll.Tag = ChbQuestionReturnDismissAll.CheckState
            ChbActualRemindersClose.Tag = ChbActualRemindersClose.CheckState
            CmbBackColorActual.Tag = CmbBackColorActual.Text
            CmbBackColorAll.Tag = CmbBackColorAll.Text
            ChbAutomatReminders.Tag = ChbAutomatReminders.CheckState

            CmdApply.Enabled = False

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ' zkontroluje zda doslo na formulari ke zmene hodnot
    Private Sub ControlChangedSettings()
        Try
            ' This guard makes the events raised during Load do nothing.
            If InitChangedSettings Then
                Dim IsChanged As Boolean = False
                ' IsChanged starts False and is handed to each comparison helper in turn. Its
                ' final value decides whether Apply is enabled.
                ControlChangedRbtItem(RbtNoSound, IsChanged)
                ControlChangedRbtItem(RbtSoundFile, IsChanged)
                ' The path counts only while the sound-file option is selected, so a path left in
                ' the disabled box does not enable Apply.
                If RbtSoundFile.Checked Then
                    ControlChangedItem(TxtFile, IsChanged)
                End If

                ControlChangedRbtItem(RbtEscClose, IsChanged)
                ControlChangedRbtItem(RbtEscMinimize, IsChanged)
                ControlChangedChbItem(ChbQuestionDismissActual, IsChanged)
                ControlChangedChbItem(ChbQuestionDismissAll, IsChanged)
                ControlChangedChbItem(ChbQuestionReturnDismissAll, IsChanged)
                ControlChangedChbItem(ChbActualRemindersClose, IsChanged)
                ControlChangedItem(CmbBackColorActual, IsChanged)
                ControlChangedItem(CmbBackColorAll, IsChanged)
                ControlChangedChbItem(ChbAutomatReminders, IsChanged)

                CmdApply.Enabled = IsChanged
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switching the Esc option raises CheckedChanged on both radio buttons, so the check runs
    ''' twice. Both runs give the same result.
    ''' </summary>
    Private Sub RbtEscClose_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtEscClose.CheckedChanged
        ControlChangedSettings()
    End Sub

    Private Sub RbtEscMinimize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtEscMinimize.CheckedChanged
        ControlChangedSettings()
    End Sub
End Class
