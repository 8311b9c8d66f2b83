' Shows and edits the list of event locations in a list view, with buttons to add, rename, delete,
' import names from the event table and save. Text comparisons here are case-insensitive under
' Option Compare Text, so "Praha" and "praha" count as the same location in every duplicate check.
' Tag is the shared gate: it holds "DISABLED" until Load has set the captions and restored the
' window, and the close, resize and move handlers write window settings to VALUES.CFG only once
' Tag is "". The field Zaznam is reused as the loop and new-item variable by several handlers.
' Setting DialogResult to OK after SaveLocationsList is what closes the form.
Option Compare Text

Imports System.Data.Odbc
Imports FormLibrary

Public Class FrmLocationsList
    ''' <summary>
    ''' Shared working item, reused as the For Each variable and for new rows by the add, rename and
    ''' import handlers.
    ''' </summary>
    Dim Zaznam As ListViewItem
    ''' <summary>
    ''' Window width at the last handled resize, used to turn each change in form width into the
    ''' same change in column width.
    ''' </summary>
    Dim WinWidth As Integer
    ''' <summary>
    ''' Loader for this form; Load gives it the list view before calling its Load method.
    ''' </summary>
    Dim LoadObjects As New LoadObjects(FormsType.FrmLocationsList)

    Public Sub New()
        ' Set before InitializeComponent so events raised during construction and loading see a
        ' non-empty Tag and skip saving settings.
        Tag = "DISABLED"
        InitializeComponent()
    End Sub

    '--------------------------------- LOKACE ---------------------------------=
    Private Sub FrmLocationsList_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' A throwaway form is the help owner only so the help window gets the application help
        ' icon.
        If sender.Enabled Then
            Dim HelpForm As New Form
            HelpForm.Icon = gHelpIcon
            Help.ShowHelp(HelpForm, gHelpFile, "event_locations.htm")
        End If
    End Sub
    '--------------------------------------------------------------------------

    '----------------------------- UKLÁDÁNÍ SLOUPCŮ ---------------------------
    Private Sub FrmLocationsList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            With TabLocations.Columns
                ' Saves the column width only after Load has cleared Tag and only when the view
                ' has exactly one column, and only when it differs from the stored value.
                If Tag = "" AndAlso .Count = 1 Then
                    If LoadConfig(50, False, "VALUES.CFG") <> .Item(0).Width Then SaveConfig(50, .Item(0).Width, "VALUES.CFG") 'Kod: 50
                End If

            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '--------------------------------------------------------------------------

    '-------------------------------- NAČÍTÁNÍ ---------------------------------
    Private Sub FrmLocationsList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Try

            ' Hidden while captions, size and position are applied; the Finally block shows it
            ' again even if loading fails.
            Visible = False
            '---------------------------------- SLOUPCE ----------------------------------
            '-----------------------------------------------------------------------------
            LocationItem.Text = TranslateText(233, "&Místo konání", Nothing).Replace("&", "") '"Místo konání"

            '-------------------------------- TLAČÍTKA -------------------------------------
            '-----------------------------------------------------------------------------
            CmdNew.Text = TranslateText(190, "&Nový", Nothing) '"&Nový"
            ' The button captions keep "&" for access keys, while the column header and window
            ' title have it removed.
            CmdRename.Text = TranslateText(191, "&Přejmenovat", Nothing) '"&Přejmenovat"
            CmdDelete.Text = TranslateText(192, "S&mazat", Nothing) '"S&mazat"
            CmdOK.Text = TranslateText(167, "&Uložit", Nothing) '"&Uložit"
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing) '"&Storno"
            CmdGenerate.Text = TranslateText(268, "&Generovat", Nothing) '"&Generovat"
            '------------------------------- FORMULÁŘ -------------------------------------
            '-----------------------------------------------------------------------------

            Text = TranslateText(23, "&Místa konání", Nothing).Replace("&", "") '"&Místa konání"

            '--------------------------- PARAMETRY OKNA ----------------------------------
            '-----------------------------------------------------------------------------

            Tag = ""

            '----------------------------------- NAČTENÍ ---------------------------------
            '-----------------------------------------------------------------------------
            With LoadObjects
                ' The list view must be assigned before Load is called.
                .Locations = TabLocations
                .Load()
            End With

            '--------------------------- AKTIVACE PRVNÍ POLOŽKY --------------------------
            '-----------------------------------------------------------------------------

            SelectFirstRecord(TabLocations)

            '------------------------------ VÝCHOZÍ UMÍSTĚNÍ -----------------------------
            '-----------------------------------------------------------------------------

            RemoveHandler Resize, AddressOf FrmLocationsList_Resize
            ' Both handlers are removed so that applying the stored size, position and column
            ' width does not save those values back while they are still being set.
            RemoveHandler LocationChanged, AddressOf FrmLocationsList_LocationChanged

            ' When both stored size values read -999, the form's current size, position and column
            ' width are written as the starting values instead of being loaded.
            If LoadConfig(45, False, "VALUES.CFG") = -999 AndAlso LoadConfig(46, False, "VALUES.CFG") = -999 Then '  Kod:45[šířka], Kod:46[výška]
                SaveConfig(45, Width, "VALUES.CFG") 'Kod: 45
                SaveConfig(46, Height, "VALUES.CFG") 'Kod: 46
                SaveConfig(47, Location.X, "VALUES.CFG") 'Kod: 47
                SaveConfig(48, Location.Y, "VALUES.CFG") 'Kod: 48
                SaveConfig(50, TabLocations.Columns.Item(0).Width, "VALUES.CFG") 'Kod: 50
            Else
                Width = LoadConfig(45, False, "VALUES.CFG") 'Kod: 45
                Height = LoadConfig(46, False, "VALUES.CFG") 'Kod: 46
                Location = New Point(LoadConfig(47, False, "VALUES.CFG"), LoadConfig(48, False, "VALUES.CFG")) 'Kod: 47, Kod: 48
                TabLocations.Columns.Item(0).Width = LoadConfig(50, False, "VALUES.CFG") 'Kod: 50
            End If

            ' A stored minimized state opens the form as Normal; any other stored state is applied
            ' as it is.
            If LoadConfig(49, False, "VALUES.CFG") = FormWindowState.Minimized Then 'Kod: 49
                WindowState = FormWindowState.Normal
            Else
                WindowState = LoadConfig(49, False, "VALUES.CFG") 'Kod: 49
            End If

            ' Position tracking returns before the form is shown; resize tracking returns only
            ' after it is visible.
            AddHandler LocationChanged, AddressOf FrmLocationsList_LocationChanged

            '---------------------------- ZOBRAZENÍ FORMULÁŘE ----------------------------
            '-----------------------------------------------------------------------------

            Visible = True
            AddHandler Resize, AddressOf FrmLocationsList_Resize
            ' Baseline for the next resize; without it the first resize would add the whole form
            ' width to the column.
            WinWidth = Width
            '-----------------------------------------------------------------------------

        Catch ex As Exception
            AlertError(ex, Nothing)

        Finally
            Visible = True
        End Try


    End Sub
    '--------------------------------------------------------------------------

    '-------------------------- CO UDĚLAT PO AKTIVACI --------------------------
    Private Sub FrmLocationsList_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Enabled = True
        TabLocations.Select()
    End Sub
    '--------------------------------------------------------------------------

    '-------------------------------- OKNO -------------------------------------
    Private Sub FrmLocationsList_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Try
            If Tag = "" Then
                ' The minimized state is never stored, so a later load cannot start the form
                ' minimized.
                If WindowState <> FormWindowState.Minimized AndAlso LoadConfig(49, False, "VALUES.CFG") <> WindowState Then SaveConfig(49, WindowState, "VALUES.CFG") 'Kod: 49

                If WindowState = FormWindowState.Normal Then
                    ' Size is stored only in the Normal state, so maximizing keeps the last normal
                    ' width and height.
                    If LoadConfig(45, False, "VALUES.CFG") <> Width OrElse LoadConfig(46, False, "VALUES.CFG") <> Height Then '  Kod:45[šířka], Kod:46[výška]
                        SaveConfig(45, Width, "VALUES.CFG")
                        SaveConfig(46, Height, "VALUES.CFG")
                    End If
                End If

                If WindowState <> FormWindowState.Minimized Then
                    With TabLocations.Columns.Item(0)
                        ' The column absorbs the whole change in form width: if WinWidth was 600
                        ' and Width is now 650, the column grows by 50.
                        .Width += Width - WinWidth
                        If LoadConfig(50, False, "VALUES.CFG") <> .Width Then SaveConfig(50, .Width, "VALUES.CFG") 'Kod: 50
                    End With
                    ' The baseline moves only when not minimized, so restoring from minimized
                    ' compares against the width from before minimizing.
                    WinWidth = Width
                End If

            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmLocationsList_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
        Try
            ' Position is stored only in the Normal state and only once Tag is "", so moves from
            ' maximizing or loading are ignored.
            If Tag = "" AndAlso WindowState = FormWindowState.Normal Then
                If LoadConfig(47, False, "VALUES.CFG") <> Location.X OrElse LoadConfig(48, False, "VALUES.CFG") <> Location.Y Then
                    SaveConfig(47, Location.X, "VALUES.CFG") 'Kod: 47
                    SaveConfig(48, Location.Y, "VALUES.CFG") 'Kod: 48
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '--------------------------------------------------------------------------

    '----------------------------- NOVÉ MÍSTO KONÁNÍ --------------------------
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        Try
            Dim Duplicity As Boolean = False

            Dim FrmName2 As New FrmName2 'Zkontroluje, zda se název shoduje s již existujícím
            With FrmName2
                ' The same name dialog is set up here and in rename, with fixed widths and a
                ' 200-character limit.
                .Tag = "L"

                .Text = TranslateText(269, "Nové místo konání", Nothing) '"Nové místo konání"

                .Width = 584 'Původní velikost
                .TxtName.Width = 502 'Původní velikost
                .TxtName.MaxLength = 200

            End With

            ' The list form stays disabled while the dialog is open; Finally turns it back on even
            ' if adding fails.
            Enabled = False
            If FrmName2.ShowDialog = DialogResult.OK Then
                Update()
                ' Trailing spaces are cut before the duplicate check, so "Praha " matches an
                ' existing "Praha".
                FrmName2.TxtName.Text = FrmName2.TxtName.Text.TrimEnd()
                For Each Zaznam In TabLocations.Items
                    ' The comparison ignores case, so any name that differs from an existing one
                    ' only in case is refused.
                    If Zaznam.Text = FrmName2.TxtName.Text Then
                        Duplicity = True
                        Exit For
                    End If
                Next
                If Duplicity Then
                    MsgBox(TranslateText(270, "Vámi zadané místo konání již existuje!", Nothing), MsgBoxStyle.Information, gInformation) '"Vámi zadané místo konání již existuje!"
                Else
                    Zaznam = New ListViewItem(FrmName2.TxtName.Text)
                    TabLocations.Items.Add(Zaznam)

                    ' The new row is appended at the end, so selecting the last record selects it.
                    SelectLastRecord(TabLocations)
                End If

            End If

        Catch ex As Exception
            AlertError(ex, Nothing)

        Finally
            Enabled = True
        End Try
    End Sub
    '--------------------------------------------------------------------------

    '----------------------------- PŘEPJMENOVÁNÍ MÍSTA KONÁNÍ -----------------
    Private Sub CmdRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdRename.Click, TabLocations.ItemActivate
        Try
            Dim Duplicity As Boolean

            ' Rename needs a selected item; with none selected nothing happens.
            RefreshSelect(TabLocations)
            If TabLocations.SelectedItems.Count > 0 Then

                Duplicity = False
                Dim FrmName2 As New FrmName2 'Zkontroluje, zda se název shoduje s již existujícím
                With FrmName2
                    .Tag = "L"

                    .Text = TranslateText(271, "Přejmenovat místo konání", Nothing) '"Přejmenovat místo konání"

                    .Width = 584 'Původní velikost
                    .TxtName.Width = 502 'Původní velikost
                    .TxtName.Text = TabLocations.SelectedItems.Item(0).Text
                    .TxtName.MaxLength = 200

                End With

                Enabled = False
                If FrmName2.ShowDialog = DialogResult.OK Then
                    Update()
                    FrmName2.TxtName.Text = FrmName2.TxtName.Text.TrimEnd()
                    ' Zkontroluje, zda se název shoduje s již existujícím
                    For Each Zaznam In TabLocations.Items
                        ' Rows whose text equals the selected item's text are skipped, so keeping
                        ' the same name or changing only its case (for example "praha" to "Praha")
                        ' is not reported as a duplicate.
                        If Zaznam.Text <> TabLocations.SelectedItems.Item(0).Text AndAlso Zaznam.Text = FrmName2.TxtName.Text Then
                            Duplicity = True
                            Exit For
                        End If
                    Next
                    If Duplicity Then
                        MsgBox(TranslateText(270, "Vámi zadané místo konání již existuje!", Nothing), MsgBoxStyle.Information, gInformation) '"Vámi zadané místo konání již existuje!"
                    Else
                        'Přejmenování
                        TabLocations.SelectedItems.Item(0).Text = FrmName2.TxtName.Text
                    End If
                End If

            End If
        Catch ex As Exception
            AlertError(ex, Nothing)

        Finally
            Enabled = True
        End Try
    End Sub
    '--------------------------------------------------------------------------

    '------------------------------- MAZÁNÍ MÍSTA KONÁNÍ -------------------------
    Private Sub CmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdDelete.Click
        DeleteItem()
    End Sub
    ''' <summary>
    ''' The Delete key in the list does the same as the Delete button.
    ''' </summary>
    Private Sub TabReminders_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TabLocations.KeyDown
        If e.KeyCode = Keys.Delete Then DeleteItem()
    End Sub
    Private Sub DeleteItem()
        Try
            RefreshSelect(TabLocations)
            If TabLocations.SelectedItems.Count > 0 Then
                ' "#" in the translated prompt is replaced by the selected location's name; the
                ' prompt is shown only when an item is selected.
                If MsgBox(TranslateText(272, "Přejete si smazat místo konání ""#""?", Nothing).Replace("#", TabLocations.SelectedItems.Item(0).Text), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, gExclamation) = MsgBoxResult.Yes Then 'Přejete si smazat místo konání "#"? (Parametr #: Název místa konání)
                    Update()
                    DeleteRecord(TabLocations)
                End If
            End If
            ' Focus goes back to the list after deleting or cancelling, so the keyboard keeps
            ' working on it.
            TabLocations.Select()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try

    End Sub

    Private Sub CmdGenerate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdGenerate.Click
        Try
            ' DefaultButton2 makes No the default answer, so pressing Enter does not start the
            ' import.
            If MsgBox(TranslateText(273, "Generovat všechna místa konání z aktuálního plánovacího kalendáře?", Nothing), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, TranslateText(274, "Generování", Nothing)) = MsgBoxResult.Yes Then 'Generovat všechna místa konání z aktuálního plánovacího kalendáře? vs. Generování
                Dim LocCon As OdbcConnection
                OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & DecodePath(Nothing) & DecodeFile(Nothing), LocCon)
                Dim LocPomOdbcReader As OdbcDataReader
                ' GROUP BY returns each distinct non-empty Location from the event table once.
                SelectODBC("SELECT Location FROM event WHERE Location<>'' GROUP BY Location", LocCon, LocPomOdbcReader, False)
                Dim Shoda As Boolean
                Dim Name As String
                While LocPomOdbcReader.Read
                    Shoda = False
                    ' Names are trimmed at the end before comparison, so stored values that differ
                    ' only by trailing spaces match the same list row.
                    Name = LocPomOdbcReader.Item("Location").TrimEnd()
                    For Each Zaznam In TabLocations.Items
                        If Zaznam.Text = Name Then
                            Shoda = True
                            Exit For
                        End If
                    Next
                    ' Only names not yet in the list are added; existing rows are never removed or
                    ' renamed by the import.
                    If Not Shoda Then
                        Zaznam = New ListViewItem(Name)
                        TabLocations.Items.Add(Zaznam)
                    End If
                End While

                ' Selects the last row, which is the last name added, or the previous last row
                ' when nothing new was found.
                SelectLastRecord(TabLocations)

                ' The connection is closed only when it exists and is open.
                If Not IsNothing(LocCon) AndAlso LocCon.State = ConnectionState.Open Then LocCon.Close()

            End If
            TabLocations.Select()

        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    '----------------------------- ULOŽENÍ NOVÝCH MÍST KONÁNÍ -----------------
    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOK.Click
        Try
            If MsgBox(TranslateText(275, "Přejete si uložit místa konání?", Nothing), MsgBoxStyle.YesNo + MsgBoxStyle.Question, gSave) = MsgBoxResult.Yes Then 'Přejete si uložit místa konání?
                ' Writes the list view contents, then setting DialogResult closes the form with
                ' OK; answering No leaves the form open.
                SaveLocationsList(TabLocations)
                DialogResult = DialogResult.OK
            End If
            TabLocations.Select()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '--------------------------------------------------------------------------

    '-------------------------------- Ochrana před odznačením položky ----------
    Private Sub TabLocations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabLocations.SelectedIndexChanged
        Try
            ' When a click clears the selection but an item still has focus, that item is selected
            ' again, so the list keeps a selected item while it has a focused item.
            If Not IsNothing(sender.FocusedItem) AndAlso sender.FocusedItem.Index > -1 AndAlso sender.SelectedItems.Count = 0 Then
                sender.Items(sender.FocusedItem.Index).Selected = True
            End If

        Catch ex As Exception
            AlertError(ex, Nothing)

        End Try
    End Sub
    '--------------------------------------------------------------------------

End Class
