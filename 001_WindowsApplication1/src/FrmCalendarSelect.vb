' Lists the built-in calendar and every calendar registered in Addition, and lets the user switch
' to one, create a new file, register an existing file, rename a registered file or drop its
' entry. LoadCalendars fills TabCalendars: each row's text is the file name, its second column is
' the folder, and its Tag is the Addition Id that SaveAddition is given. Creating and adding
' rebuild the whole list afterwards. Renaming edits the row in place, and removing drops only the
' row. Selecting with success, or creating a calendar, closes the window with OK.
Imports System.IO

''' <summary>
''' The built-in calendar and those registered in the config table Addition. The active calendar
''' is shown in bold; it and the built-in one can be neither renamed nor removed.
''' </summary>
Public Class FrmCalendarSelect

    ''' <summary>
    ''' Help opens only while the window is enabled; a new form holding gHelpIcon is passed as the
    ''' help window's parent.
    ''' </summary>
    Private Sub FrmCalendarSelect_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        If sender.Enabled Then
            Dim f As New Form
            f.Icon = gHelpIcon
            Help.ShowHelp(f, gHelpFile, "calendar_option.htm")
        End If
    End Sub

    Private Sub FrmCalendarSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CalendarName.Text = TranslateText(700, "Kalendář", Nothing)
            CalendarPath.Text = TranslateText(701, "Cesta", Nothing)
            CmdSelect.Text = TranslateText(702, "&Vybrat", Nothing)
            CmdNew.Text = TranslateText(190, "&Nový", Nothing)
            CmdAdd.Text = TranslateText(703, "&Přidat", Nothing)
            CmdRename.Text = TranslateText(191, "&Přejmenovat", Nothing)
            CmdDelete.Text = TranslateText(704, "&Odebrat", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            Text = TranslateText(14, "&Výběr kalendáře", Nothing).Replace("&", "")

            LoadCalendars()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub FrmCalendarSelect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The selector combo of the main window follows the list as it is now.
        FrmMain.Instance.LoadListCalendars()
    End Sub

    ''' <summary>
    ''' As LoadAddition lists them: the built-in calendar first (Tag 0), then one row per Addition
    ''' record (Tag = its Id, which SaveAddition needs). The name is the file without ".MDB".
    ''' </summary>
    Private Sub LoadCalendars()
        Dim rs As Odbc.OdbcDataReader = Nothing

        TabCalendars.Items.Clear()
        ' The built-in calendar gets Tag 0. The rename and delete checks require a Tag above zero,
        ' so this row can never be renamed or removed.
        AddCalendar(gMainCalendar & ".MDB", GetCalendarPath(), 0)
        ' The built-in row is added before this query runs, so it stays first whatever the file
        ' order of the Addition rows.
        SelectODBC("SELECT * FROM Addition ORDER BY File", gMDBconfig, rs, False)
        While rs.Read
            AddCalendar(GetStrValue(rs.Item("FILE"), ""), GetStrValue(rs.Item("PATH"), ""), rs.Item("ID"))
        End While
        rs.Close()
        SelectFirstRecord(TabCalendars)
    End Sub

    Private Sub AddCalendar(ByVal pFile As String, ByVal pPath As String, ByVal pId As Integer)
        ' String.Replace is case-sensitive and removes ".MDB" anywhere in the name: "WORK.MDB"
        ' shows as "WORK", while "work.mdb" stays unchanged.
        Dim item As New ListViewItem(pFile.Replace(".MDB", ""))
        item.SubItems.Add(pPath)
        item.Tag = pId
        ' The active calendar is found by exact, case-sensitive equality of both file and folder,
        ' so a path spelled with other letter case is not bolded.
        If pFile = DecodeFile(Nothing) AndAlso pPath = DecodePath(Nothing) Then
            item.Font = New Font(TabCalendars.Font, FontStyle.Bold)
        End If
        TabCalendars.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Addition.Id is no AutoNumber, so a new record takes the highest Id plus one.
    ''' </summary>
    Private Function NewId() As Integer
        ' NewId starts at 0 as the function's default value. With Tags 0, 3 and 7 the loop gives
        ' 7, and the result is 8; with only the built-in row it is 1. Gaps left by removed entries
        ' are not reused.
        For Each item As ListViewItem In TabCalendars.Items
            NewId = Math.Max(NewId, CInt(item.Tag))
        Next
        NewId += 1
    End Function

    Private Sub TabCalendars_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabCalendars.SelectedIndexChanged
        If TabCalendars.SelectedItems.Count > 0 Then
            ' Bold marks the active calendar, and Tag 0 marks the built-in one. Clearing the
            ' selection leaves both buttons in their last state.
            CmdRename.Enabled = Not TabCalendars.SelectedItems(0).Font.Bold AndAlso TabCalendars.SelectedItems(0).Tag > 0
            CmdDelete.Enabled = CmdRename.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking or pressing Enter on a row does the same as the button. The window closes
    ''' only when ChooseActualCalendar returns True.
    ''' </summary>
    Private Sub CmdSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSelect.Click, TabCalendars.ItemActivate
        Try
            If TabCalendars.SelectedItems.Count > 0 Then
                With TabCalendars.SelectedItems(0)
                    If ChooseActualCalendar(.Text, .SubItems(1).Text) Then DialogResult = DialogResult.OK
                End With
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Try
            Dim FrmNew As New FrmCalendarNew
            FrmNew.TxtCesta.Text = GetCalendarPath()
            If FrmNew.ShowDialog() = DialogResult.OK Then
                With FrmNew
                    ' FrmCalendarNew has already ensured a trailing "\" on the folder after OK, so
                    ' plain concatenation gives the full file path.
                    If File.Exists(.TxtCesta.Text & .TxtName.Text & ".MDB") Then
                        MsgBox(TranslateText(705, "Soubor kalendáře ""#"" již existuje!", Nothing).Replace("#", .TxtName.Text & ".MDB"), MsgBoxStyle.Information, gInformation)
                    ElseIf InitCalendarFile(.TxtName.Text & ".MDB", .TxtCesta.Text, "True", False) Then
                        ' InitCalendarFile has created the file; it is registered and the program
                        ' switches to it.
                        SaveAddition(NewId(), .TxtCesta.Text, .TxtName.Text & ".MDB")
                        ' Like a selected row, the name is passed without ".MDB".
                        If ChooseActualCalendar(.TxtName.Text, .TxtCesta.Text) Then DialogResult = DialogResult.OK
                    Else
                        ' As in ChooseActualCalendar, the current calendar is opened again.
                        InitCalendarFile(DecodeFile(Nothing), DecodePath(Nothing), Nothing, False)
                    End If
                End With
                ' The list is rebuilt after every OK, including when the file already existed or
                ' creation failed.
                LoadCalendars()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Try
            Dim od As New OpenFileDialog
            With od
                .Filter = "*.MDB|*.MDB"
                .InitialDirectory = DecodePath(Nothing)
                If .ShowDialog() = DialogResult.OK Then
                    ' The folder gets the trailing "\" that stored paths carry, so the duplicate
                    ' check below compares like with like.
                    Dim xPath As String = Path.GetDirectoryName(.FileName) & "\"
                    Dim xName As String = Path.GetFileNameWithoutExtension(.FileName)
                    For Each item As ListViewItem In TabCalendars.Items
                        ' The match is exact and case-sensitive and also covers the built-in row.
                        ' A file already listed under other letter case is registered again.
                        If item.Text = xName AndAlso item.SubItems(1).Text = xPath Then
                            MsgBox(TranslateText(706, "Kalendář ""#"" je již v evidenci kalendářů!", Nothing).Replace("#", xName), MsgBoxStyle.Information, gInformation)
                            Exit Sub
                        End If
                    Next
                    ' The entry is saved with ".MDB" in capitals, whatever case the chosen file's
                    ' extension had.
                    SaveAddition(NewId(), xPath, xName & ".MDB")
                    LoadCalendars()
                End If
            End With
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdRename.Click
        Try
            If TabCalendars.SelectedItems.Count > 0 Then
                With TabCalendars.SelectedItems(0)
                    Dim FrmRename As New FrmName
                    FrmRename.Tag = "R"
                    FrmRename.Text = TranslateText(707, "Přejmenovat kalendář", Nothing)
                    FrmRename.TxtName.Text = .Text
                    ' Nothing happens on cancel or when the name is unchanged.
                    If FrmRename.ShowDialog() = DialogResult.OK AndAlso FrmRename.TxtName.Text <> .Text Then
                        ' The target is checked first, so an existing file gets a message instead
                        ' of an exception from File.Move.
                        If File.Exists(.SubItems(1).Text & FrmRename.TxtName.Text & ".MDB") Then
                            MsgBox(TranslateText(705, "Soubor kalendáře ""#"" již existuje!", Nothing).Replace("#", FrmRename.TxtName.Text & ".MDB"), MsgBoxStyle.Information, gInformation)
                        Else
                            ' The entry names the file, so the file is renamed with it.
                            File.Move(.SubItems(1).Text & .Text & ".MDB", .SubItems(1).Text & FrmRename.TxtName.Text & ".MDB")
                            SaveAddition(.Tag, .SubItems(1).Text, FrmRename.TxtName.Text & ".MDB", False)
                            ' Only the row text changes; its Tag, folder and selection stay as
                            ' they were, with no reload.
                            .Text = FrmRename.TxtName.Text
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Try
            ' The question uses vbDefaultButton2, so Enter answers No. Without a selected row no
            ' question is asked.
            If TabCalendars.SelectedItems.Count > 0 AndAlso MsgBox(TranslateText(708, "Přejete si odebrat kalendář ""#"" z evidence kalendářů?", Nothing).Replace("#", TabCalendars.SelectedItems(0).Text), vbCritical + vbQuestion + vbDefaultButton2 + vbYesNo, gExclamation) = MsgBoxResult.Yes Then
                ' Only the entry is removed; the calendar file stays where it is.
                SaveAddition(TabCalendars.SelectedItems(0).Tag, "", "")
                ' The row is taken out of the list directly rather than by reloading.
                DeleteRecord(TabCalendars)
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
