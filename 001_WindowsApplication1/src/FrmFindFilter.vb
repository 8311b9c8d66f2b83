''' <summary>
''' The find window. Its controls sit on the selected tab page; each page has its own class
''' (FindFilterClassTabPage1/2/3) that keeps the page's values, its saved searches (Filter, Filter2,
''' Filter3) and builds its query. Page 1 picks one type and attribute in MyComboType and
''' MyComboAttribute, pages 2 and 3 several through CmdTypes and CmdAttributes; page 3 matches one
''' text against subject, location and body together.
''' </summary>
Public Class FrmFindFilter

    ' Reminder periods of CmbReminderPeriod: row 0 minutes (-1 any), row 1 name.
    Public TabPeriod(,) As Object
    ' False while the find classes set check boxes, so the change handler leaves them alone.
    Public ChbEnabled As Boolean = True
    ' Correction 0: the combo values are the table Ids, and 0 is "everything".
    Public LoadObjects As New LoadObjects(0)

    Private TabPages(2) As FindFilterClassTabPage1
    Private ActualTab As FindFilterClassTabPage1

    ''' <summary>
    ''' Fills the lists the find classes read; CallFindEventDefinition uses it without showing the
    ''' window.
    ''' </summary>
    Public Sub InitLoadObjects()
        CmbSubject.Items.AddRange(New Object() {gBlankText, gFillText})
        CmbBody.Items.AddRange(New Object() {gBlankText, gFillText})
        With LoadObjects
            .Locations = CmbLocation
            .BlankText = gBlankText
            .FillText = gFillText
            .Everything = gEverything
            .MyComboType = MyComboType
            .MyComboAttribute = MyComboAttribute
            .CmdTypes = CmdTypes
            .CmdAttributes = CmdAttributes
            .ContextMenuStrip = ContextMenuStrip
            .Load()
        End With
        LoadReminder(CmbReminderPeriod, TabPeriod, True, -1, gEverything)
    End Sub

    Private Sub FrmFindFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Text = TranslateText(24, "&Hledání událostí", Nothing).Replace("&", "")
            TabPage1.Text = TranslateText(313, "Základní", Nothing)
            TabPage2.Text = TranslateText(314, "Rozšířené", Nothing)
            TabPage3.Text = TranslateText(315, "Fulltext", Nothing)
            LblDefinition.Text = TranslateText(316, "Definice", Nothing) & Colon()
            CmdNew.Text = TranslateText(190, "&Nový", Nothing)
            CmdEdit.Text = TranslateText(3, "Oprava", Nothing)
            CmdDelete.Text = TranslateText(192, "S&mazat", Nothing)
            LblLocation.Text = TranslateText(233, "&Místo konání", Nothing) & Colon()
            LblBody.Text = TranslateText(254, "Popis", Nothing) & Colon()
            LblStartDate.Text = TranslateText(421, "Datum začátku", Nothing) & Colon()
            LblEndDate.Text = TranslateText(422, "Datum konce", Nothing) & Colon()
            ChbAllDayEvent.Text = TranslateText(236, "&Celý den", Nothing)
            ChbRecurrence.Text = TranslateText(240, "Op&akování události", Nothing)
            ChbReminder.Text = TranslateText(237, "Připom&enutí", Nothing)
            RbtAll.Text = TranslateText(26, "&Vše", Nothing)
            RbtActive.Text = TranslateText(27, "&Aktuální", Nothing)
            RbtPast.Text = TranslateText(317, "&Minulé", Nothing)
            LblType.Text = TranslateText(238, "&Druh", Nothing) & Colon()
            LblAttribute.Text = TranslateText(239, "&Vlastnost", Nothing) & Colon()
            GrbWeek.Text = TranslateText(318, "Dny v týdnu", Nothing)
            For Each Item As Control In GrbWeek.Controls
                Item.Text = WeekdayName(CInt(Item.Tag) + 1, True, FirstDayOfWeek.Sunday)
            Next
            CmdFind.Text = TranslateText(265, "&Hledat", Nothing)
            CmdCancel.Text = TranslateText(129, "&Storno", Nothing)

            InitLoadObjects()
            TabPages(0) = New FindFilterClassTabPage1(Me)
            TabPages(1) = New FindFilterClassTabPage2(Me)
            TabPages(2) = New FindFilterClassTabPage3(Me)
            ' Record 81 is the start date of a first search; the end date is gEndDateFindFilter.
            If Not IsDate(LoadConfig(81, Now.Date, "VALUES.CFG")) Then SaveConfig(81, Now.Date, "VALUES.CFG")

            ' VALUES2 17 keeps the last page (1 to 3); selecting another page shows it.
            TabControl.SelectedIndex = Math.Max(CInt(Load2Config(17, 1)), 1) - 1
            If IsNothing(ActualTab) Then ShowTabPage()
        Catch ex As Exception
            AlertError(ex, Nothing)
            ' FrmMain drops a window marked this way.
            Tag = "ERROR"
            Close()
        End Try
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub FrmFindFilter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveConfig(81, dtStartDate.Value.Date, "VALUES.CFG")
        gEndDateFindFilter = dtEndDate.Value.Date
    End Sub

    ''' <summary>
    ''' Moves the controls onto the selected page and puts back that page's values: the ones it
    ''' had when it was left, else its default saved search, else the first-start values.
    ''' </summary>
    Private Sub ShowTabPage()
        Dim Page As TabPage = TabControl.SelectedTab
        For Each Item As TabPage In TabControl.TabPages
            Do While Item IsNot Page AndAlso Item.Controls.Count > 0
                Page.Controls.Add(Item.Controls(0))
            Loop
        Next
        MyComboType.Visible = Page Is TabPage1
        MyComboAttribute.Visible = MyComboType.Visible
        CmdTypes.Visible = Not MyComboType.Visible
        CmdAttributes.Visible = CmdTypes.Visible
        CmbLocation.Visible = Page IsNot TabPage3
        LblLocation.Visible = CmbLocation.Visible
        CmbBody.Visible = CmbLocation.Visible
        LblBody.Visible = CmbLocation.Visible
        LblSubject.Text = IIf(CmbLocation.Visible, TranslateText(232, "&Předmět", Nothing), TranslateText(383, "Text", Nothing)) & Colon()
        ActualTab = TabPages(TabControl.SelectedIndex)
        Save2Config(17, TabControl.SelectedIndex + 1)
        If ActualTab.Loaded() Then
            ActualTab.GetValueObjects(Page)
        ElseIf CmbDefinition.SelectedIndex > 0 Then
            ActualTab.SelectDefinition()
        Else
            ActualTab.SaveValueObjects(Page)
            ActualTab.GetValueObjects(Page)
        End If
    End Sub

    Private Sub TabControl_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl.Deselecting
        ' Nothing yet while Load selects the stored page.
        If Not IsNothing(ActualTab) Then
            If TypeOf ActualTab Is FindFilterClassTabPage2 Then CType(ActualTab, FindFilterClassTabPage2).CloseContextMenu()
            ActualTab.SaveValueObjects(e.TabPage)
        End If
    End Sub

    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged
        Try
            ShowTabPage()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmbDefinition_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDefinition.SelectedIndexChanged
        ' Row 0 is the placeholder "no definition".
        CmdEdit.Enabled = CmbDefinition.SelectedIndex > 0
        CmdDelete.Enabled = CmdEdit.Enabled
    End Sub

    Private Sub CmbDefinition_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDefinition.SelectionChangeCommitted
        Try
            If CmbDefinition.SelectedIndex > 0 Then ActualTab.SelectDefinition()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNew.Click, CmdEdit.Click, CmdDelete.Click
        Try
            If sender Is CmdNew Then
                ActualTab.NewDefinition()
            ElseIf sender Is CmdEdit Then
                ActualTab.EditDefinition()
            Else
                ActualTab.DeleteDefinition()
            End If
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub ChbReminder_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChbReminder.CheckStateChanged
        ' The reminder kind and period apply only to a fully checked reminder box.
        If ChbEnabled Then
            RbtAll.Enabled = ChbReminder.CheckState = CheckState.Checked
            RbtActive.Enabled = RbtAll.Enabled
            RbtPast.Enabled = RbtAll.Enabled
            CmbReminderPeriod.Enabled = RbtAll.Enabled
            CmdReminders.Enabled = RbtAll.Enabled
        End If
    End Sub

    Private Sub CmdReminders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdReminders.Click
        Try
            Dim FrmRem As New FrmRemindersList
            If FrmRem.ShowDialog = Windows.Forms.DialogResult.OK Then LoadReminder(CmbReminderPeriod, TabPeriod, True, TabPeriod(0, CmbReminderPeriod.SelectedIndex), gEverything)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub CmdTypes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdTypes.Click, CmdAttributes.Click
        Try
            CType(ActualTab, FindFilterClassTabPage2).ShowContextMenuItems(sender, IIf(sender Is CmdTypes, "Type2", "Attribute2"))
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub ContextMenuTypes_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuTypes.ItemClicked
        If TypeOf ActualTab Is FindFilterClassTabPage2 Then CType(ActualTab, FindFilterClassTabPage2).ItemChoice(e.ClickedItem.Tag)
    End Sub

    Private Sub ContextMenuTypes_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles ContextMenuTypes.Closing
        ' A click that only ticks an item keeps the menu open; confirm, cancel and "select all"
        ' decide through the find class.
        If TypeOf ActualTab Is FindFilterClassTabPage2 AndAlso e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then e.Cancel = Not CType(ActualTab, FindFilterClassTabPage2).CanceledContextMenu()
        ' Mono hides the menu even so; it is shown again where it was.
        Dim XPlace As Point = ContextMenuTypes.Location
        If e.Cancel Then BeginInvoke(New MethodInvoker(Sub() If Not ContextMenuTypes.Visible Then ContextMenuTypes.Show(XPlace)))
    End Sub

    Private Sub CmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim FoundEvents(,) As Object
        Try
            If IsActiveCalendar(True, True) Then GetFoundEvents(ActualTab.GetFoundEvents(FoundEvents, ProgBar), FoundEvents, ProgBar)
        Catch ex As Exception
            AlertError(ex, Nothing)
        Finally
            ProgBar.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Lists the events found (rows of GetFindEvents: 1 event or master id, 2 subject, 3 all day,
    ''' 4 term, 5 row id, 6 label) in FrmMain.FrmFindEvents, which GetFindEvents has made ready, and
    ''' fills the second half of the progress bar.
    ''' </summary>
    Public Sub GetFoundEvents(ByVal pFound As Boolean, ByVal pTabEvents(,) As Object, ByVal pProgBar As ProgressBar)
        Dim EventItem As ListViewItem
        Dim EventAttribute As Byte = LoadConfig(73, False, "VALUES.CFG")
        If pFound Then
            With FrmMain.Instance.FrmFindEvents
                For Row As Integer = 0 To UBound(pTabEvents, 2)
                    EventItem = New ListViewItem(CStr(pTabEvents(2, Row)), 0)
                    EventItem.SubItems.Add(DayTerm(pTabEvents(4, Row), pTabEvents(3, Row)))
                    EventItem.SubItems.Add(pTabEvents(1, Row))
                    EventItem.SubItems.Add(pTabEvents(4, Row).ToOADate)
                    EventItem.SubItems.Add(pTabEvents(5, Row))
                    EventItem.SubItems.Add(pTabEvents(4, Row).ToString)
                    EventItem.BackColor = GetEventAttributeColor(EventAttribute, pTabEvents(6, Row))
                    .TabEvents.Items.Add(EventItem)
                    pProgBar.Value = CInt(50 + 50 * (Row + 1) / (UBound(pTabEvents, 2) + 1))
                Next
                .TabEvents.Items(0).Selected = True
                .TabEvents.Items(0).Focused = True
                .CountRows(-1, Nothing)
                If .Visible Then .Activate() Else .Show()
            End With
        Else
            MsgBox(TranslateText(319, "Nebyla nalezena žádná událost.", Nothing), MsgBoxStyle.Information, gInformation)
        End If
    End Sub

End Class
