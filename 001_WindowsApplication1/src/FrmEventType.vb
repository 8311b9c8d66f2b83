''' <summary>
''' The event types of the current language (Type2). Their Ids are the calendar's BusyStatus
''' values plus one and stay fixed, so only the names can be changed.
''' </summary>
Public Class FrmEventType

    ''' <summary>
    ''' Lists the event types of the current language, each with the icon of its BusyStatus, and
    ''' renames one through FrmName. Load reads the Type2 rows from GetTypeAttributeItems and keeps
    ''' each Id in the row's Tag. The rename handler writes the new name for that Id and the current
    ''' language, updates the row, and calls UpdateFormsObjects.
    ''' </summary>
    Private Sub FrmEventType_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        If sender.Enabled Then
            Dim f As New Form
            f.Icon = gHelpIcon
            Help.ShowHelp(f, gHelpFile, "event_type.htm")
        End If
    End Sub

    Private Sub FrmEventType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As Odbc.OdbcDataReader = Nothing
        Dim item As ListViewItem

        Try
            CmdRename.Text = TranslateText(191, "&Přejmenovat", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)
            EventText.Text = TranslateText(254, "Popis", Nothing)
            Text = TranslateText(718, "Druhy událostí", Nothing)

            TabTypes.SmallImageList = New ImageList
            GetTypeAttributeItems("Type2", rs)
            While rs.Read
                ' The icon is added before the item, so Images.Count - 1 is this row's image
                ' index. For example, Id 3 shows the image of BusyStatus 2.
                TabTypes.SmallImageList.Images.Add(GetEventTypeImage(rs.Item("ID") - 1))
                item = New ListViewItem(GetStrValue(rs.Item("NAME"), ""), TabTypes.SmallImageList.Images.Count - 1)
                item.Tag = rs.Item("ID")
                TabTypes.Items.Add(item)
            End While
            rs.Close()
            SelectFirstRecord(TabTypes)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking or pressing Enter on a row also starts a rename.
    ''' </summary>
    Private Sub CmdRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdRename.Click, TabTypes.ItemActivate
        Try
            If TabTypes.SelectedItems.Count > 0 Then
                Dim FrmRename As New FrmName
                FrmRename.Tag = "T"
                FrmRename.Text = TranslateText(719, "Přejmenovat druh události", Nothing)
                FrmRename.TxtName.Text = TabTypes.SelectedItems(0).Text
                ' Unlike the calendar rename, an unchanged name is written again.
                If FrmRename.ShowDialog() = DialogResult.OK Then
                    ' Only the row of the current language is renamed, as for the built-in
                    ' attributes in EventAttributeClassRename.
                    Dim xCommand As New Odbc.OdbcCommand("UPDATE Type2 SET Name=? WHERE Country=? AND Id=?", gMDBconfig)
                    ' ODBC parameters are positional, so they must be added in the order of the
                    ' "?" marks (Name, Country, Id); their names are not used to match them.
                    xCommand.Parameters.AddWithValue("Name", FrmRename.TxtName.Text)
                    xCommand.Parameters.AddWithValue("Country", gActualLanguage)
                    xCommand.Parameters.AddWithValue("Id", TabTypes.SelectedItems(0).Tag)
                    xCommand.ExecuteNonQuery()
                    ' The list row is updated in place instead of being reloaded.
                    TabTypes.SelectedItems(0).Text = FrmRename.TxtName.Text
                    UpdateFormsObjects(True, "T")
                End If
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

End Class
