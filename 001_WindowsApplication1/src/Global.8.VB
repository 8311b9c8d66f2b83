Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports XtremeCalendarControl
Imports System.Data.Odbc
Imports System.Windows.Forms

Partial Module [Global]

#Region " Nastaveni CATEGORIES "

    Public Sub SetNavigationPaneObjects(Optional ByVal pID As Integer = 0, Optional ByVal pValue As Boolean = True)
        Try
            If pID > 0 Then
                Save2Config(pID, pValue, cFile2Config)
            End If

            With FrmMain.Instance
                .mnu1month.Checked = LoadConfig(125, False, cFileConfig) = 0
                .mnu2months.Checked = LoadConfig(125, False, cFileConfig) = 1
                .mnu3months.Checked = LoadConfig(125, False, cFileConfig) = 2
                With .DatePicker
                    .Height = 173 + GetCurrentMonthSetting()
                    .RowCount = LoadConfig(125, False, cFileConfig) + 1
                End With

                .mnuCalendarSelectShow.Checked = Load2Config(1, False, cFile2Config)
                If .mnuCalendarSelectShow.Checked Then
                    .LblActualCalendar.Top = 176 + GetCurrentMonthSetting()
                    .CmbActualCalendar.Top = 200 + GetCurrentMonthSetting()
                End If
                .LblActualCalendar.Visible = .mnuCalendarSelectShow.Checked
                .CmbActualCalendar.Visible = .mnuCalendarSelectShow.Checked

                .mnuWeekShow.Enabled = LoadConfig(117, False, cFileConfig) > 0
                .mnuWeekShow.Checked = Load2Config(2, False, cFile2Config)
                If .mnuWeekShow.Checked Then
                    If .mnuCalendarSelectShow.Checked Then
                        .LblWeekNumber.Top = 235 + GetCurrentMonthSetting()
                    Else
                        .LblWeekNumber.Top = 186 + GetCurrentMonthSetting()
                    End If
                End If
                .LblWeekNumber.Visible = .mnuWeekShow.Checked

                .mnuAnalogClock.Checked = Load2Config(3, False, cFile2Config)
                If .mnuAnalogClock.Checked Then
                    If .mnuWeekShow.Checked Then
                        If .mnuCalendarSelectShow.Checked Then
                            .Clock1.Top = 278 + GetCurrentMonthSetting()
                        Else
                            .Clock1.Top = 230 + GetCurrentMonthSetting()
                        End If
                    Else
                        If .mnuCalendarSelectShow.Checked Then
                            .Clock1.Top = 234 + GetCurrentMonthSetting()
                        Else
                            .Clock1.Top = 186 + GetCurrentMonthSetting()
                        End If
                    End If
                End If
                .Clock1.Running = .mnuAnalogClock.Checked
                .Clock1.Visible = .mnuAnalogClock.Checked
                .mnuSecondHand.Checked = Load2Config(4, False, cFile2Config)
                .Clock1.SecondHand.Visible = .mnuSecondHand.Checked
                .mnuBigAnalogClock.Checked = Load2Config(5, False, cFile2Config) = .mnuBigAnalogClock.Tag
                .mnuSmallAnalogClock.Checked = Load2Config(5, False, cFile2Config) = .mnuSmallAnalogClock.Tag
                .Clock1.Size = New Size(Load2Config(5, False, cFile2Config), Load2Config(5, False, cFile2Config))
                .Clock1.Left = (.PanelRight.Width - .Clock1.Width) / 2
                .mnuColorAnalogClock.Image = GetImageItem(Color.FromArgb(Load2Config(6, False, cFile2Config)), 16)
                SetColorAnalogClock(Color.FromArgb(Load2Config(6, False, cFile2Config)), IIf(.Clock1.Size.Width = 150, 8, 7))
            End With
        Catch ex As Exception : AlertError(ex, Nothing)
        End Try
    End Sub

    Private Sub SetColorAnalogClock(ByVal pColor As Color, ByVal pSymbolsSize As Single)
        Dim xSymbol As Object
        Dim xSmallMarker As Object
        Dim xBigMarker As Object
        With FrmMain.Instance.Clock1
            .SecondHand.Color = pColor
            .MinuteHand.Color = pColor
            .HourHand.Color = pColor
            .CenterPoint.Color = pColor

            For Each xSymbol In .Symbols
                With xSymbol
                    .Font = New System.Drawing.Font(cDefaultAnalogClockFont, pSymbolsSize, FontStyle.Regular)
                    .Color = pColor
                End With
            Next
            For Each xSmallMarker In .SmallMarkers
                With xSmallMarker
                    .Color = pColor
                End With
            Next
            For Each xBigMarker In .BigMarkers
                With xBigMarker
                    .Color = pColor
                End With
            Next
        End With
    End Sub

    Public Sub SetForeColor()
        Dim xStatusBarItem As Object
        Try
            With FrmMain.Instance
                .LblActualCalendar.ForeColor = Color.FromKnownColor(Load2Config(7, False, cFile2Config))
                .CmbActualCalendar.ForeColor = .LblActualCalendar.ForeColor
                .LblWeekNumber.ForeColor = Color.FromKnownColor(Load2Config(8, False, cFile2Config))
                .StatusBar.ForeColor = Color.FromKnownColor(Load2Config(9, False, cFile2Config))
                For Each xStatusBarItem In .StatusBar.Items
                    xStatusBarItem.ForeColor = .StatusBar.ForeColor
                Next
                .lblCalendar.ForeColor = Color.FromKnownColor(Load2Config(10, False, cFile2Config))
                .lblDate.ForeColor = .lblCalendar.ForeColor
            End With
        Catch ex As Exception : AlertError(ex, Nothing)
        End Try
    End Sub

    Public Sub SetWeekMask()
        Dim xWeekMask As CalendarWeekDay

        If LoadConfig(2, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDayMonday
        End If
        If LoadConfig(3, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDayTuesday
        End If
        If LoadConfig(4, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDayWednesday
        End If
        If LoadConfig(5, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDayThursday
        End If
        If LoadConfig(6, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDayFriday
        End If
        If LoadConfig(7, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDaySaturday
        End If
        If LoadConfig(8, False, cFileConfig) Then
            xWeekMask += CalendarWeekDay.xtpCalendarDaySunday
        End If

        FrmMain.Instance.CalendarControl.Options.WorkWeekMask = xWeekMask
    End Sub

#End Region

    Public Sub SetEventAttributeColor()
        Dim xCalendarEventLabels As CalendarEventLabels
        Dim xReader As OdbcDataReader
        Try
            xCalendarEventLabels = FrmMain.Instance.CalendarControl.DataProvider.LabelList
            SelectODBC("SELECT * FROM Attribute2Color ORDER BY Id", gMDBconfig, xReader, False)
            xCalendarEventLabels.RemoveAll()
            Do While xReader.Read
                xCalendarEventLabels.AddLabel(xReader.Item("ID") - 1, CUInt(GetBgrRgbColor(xReader.Item("COLOR"), 2)), xReader.Item("NAME"))
            Loop
            xReader.Close()
            xCalendarEventLabels = Nothing
            SetWeekMask()
        Catch ex As Exception : AlertError(ex, Nothing)
        End Try
    End Sub

    Public Sub AttributeColorFromConfigToCalendar(Optional ByVal pSetEventAttributeColors As Boolean = False, Optional ByVal pWriteAccess As Boolean = False)
        Dim xCNmdb As OdbcConnection, xMaxPZ As Integer, xReader As OdbcDataReader, xIDs() As Integer
        If IsCalendarEventAttributeTab(pWriteAccess) Then
            OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), xCNmdb)
            With New CopyRecords
                .Copy(xCNmdb, gMDBconfig, cTabAttribute2Color, " WHERE Id>11 ORDER BY Id", 0, True, Nothing, 0, True)
            End With

            If Not IsNothing(xCNmdb) AndAlso xCNmdb.State = ConnectionState.Open Then
                xCNmdb.Close()
            End If

            SelectODBC("SELECT Id, Position FROM Attribute2Color ORDER BY Id", gMDBconfig, xReader, False)
            Do While xReader.Read
                If IsDBNull(xReader.Item("POSITION")) Then
                    If IsNothing(xIDs) Then
                        ReDim xIDs(0)
                    Else
                        ReDim Preserve xIDs(xIDs.Length)
                    End If
                    xIDs(UBound(xIDs)) = xReader.Item("ID")
                Else
                    xMaxPZ = Math.Max(xMaxPZ, xReader.Item("POSITION"))
                End If
            Loop
            xReader.Close()
            If Not IsNothing(xIDs) Then
                For pI As Integer = 0 To UBound(xIDs)
                    xMaxPZ += 1
                    CommandODBC("UPDATE Attribute2Color SET Position=" & xMaxPZ & " WHERE Id=" & xIDs(pI), gMDBconfig, False, False)
                Next
            End If
            If pSetEventAttributeColors Then
                SetEventAttributeColor()
            End If
        End If
    End Sub

    Public Function GetOtherItem(ByVal pText As String, ByRef pItem As String, ByRef pStart As Integer) As String
        If pStart > 0 Then
            pStart += pItem.Length + 1
            pItem = Mid(pText, pStart, InStr(Mid(pText, pStart), ";") - 1)
        Else
            pItem = Mid(pText, 1, InStr(Mid(pText, 1), ";") - 1)
            pStart = 1
        End If
        GetOtherItem = pItem
    End Function

    Public Sub GetTypeAttributeItems(ByVal pTab As String, ByRef Reader As OdbcDataReader)
        If pTab = cTabType2 Then
            SelectODBC("SELECT * FROM Type2 WHERE Country=" & GetStrValue(Translation.gActualLanguage, "'") & " ORDER BY Id", gMDBconfig, Reader, False)
        Else
            SelectODBC("SELECT Attribute2Color.Id, iif(Attribute2Color.Id > 11, Attribute2Color.Name, Attribute2.Name) as Name, Attribute2Color.Color, iif(isnull(Attribute2Color.Position)=-1, Attribute2Color.Id, Attribute2Color.Position) as Position FROM Attribute2Color LEFT JOIN Attribute2 ON Attribute2Color.Id=Attribute2.Id WHERE Attribute2.Country=" & GetStrValue(Translation.gActualLanguage, "'") & " OR isnull(Attribute2.Country)=-1 ORDER BY iif(isnull(Attribute2Color.Position)=-1, Attribute2Color.Id, Attribute2Color.Position)", gMDBconfig, Reader, False)
        End If
    End Sub

    Public Function IsCalendarEventAttributeTab(Optional ByVal pCheckWriteAccess As Boolean = False, Optional ByVal pMsg As Boolean = True, Optional ByRef pWriteAccessible As Boolean = False, Optional ByRef pCNmdb As OdbcConnection = Nothing) As Boolean
        Dim xR As Integer, xCOUNT As OdbcDataReader
        Dim xNewConnection As Boolean = IsNothing(pCNmdb)
        Do While xR < 2
            Try
                If xNewConnection Then
                    OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), pCNmdb)
                ElseIf xR = 1 AndAlso Not IsNothing(pCNmdb) Then
                    AddNewTab(pCNmdb.Database & IIf(pCNmdb.Database.LastIndexOf(".MDB") > -1, "", ".MDB"))
                End If

                SelectODBC("SELECT count(*) FROM Attribute2Color", pCNmdb, xCOUNT, False)
                xCOUNT.Close()

                IsCalendarEventAttributeTab = True

                If pCheckWriteAccess Then
                    Try
                        CommandODBC("UPDATE Attribute2Color SET Name='' WHERE Id=0", pCNmdb, False, False)
                        pWriteAccessible = True
                    Catch ex As Exception
                        pWriteAccessible = False
                        If pMsg Then
                            MsgBox(Translation.TranslateText(491, "Aktuální plánovací kalendář ""#"" je přístupný pouze pro čtení!", Nothing).Replace("#", DecodeFile(Nothing).Replace(".MDB", "")), MsgBoxStyle.Exclamation, Translation.gExclamation)
                        End If
                    End Try
                End If

                If xNewConnection AndAlso IsNothing(pCNmdb) = False AndAlso pCNmdb.State = ConnectionState.Open Then
                    pCNmdb.Close()
                End If
                Exit Do
            Catch ex As Exception
                If xNewConnection Then Exit Do
                xR += 1
            End Try
        Loop
    End Function

    Public Function IsWriteAccessible() As Boolean
        Dim xWriteAccessible As Boolean = True
        IsCalendarEventAttributeTab(True, False, xWriteAccessible)
        Return xWriteAccessible
    End Function

    Public Sub PlaySound(ByVal pSoundFile As String)
        Dim xSoundFile As String
        Try
            xSoundFile = pSoundFile
            If xSoundFile.Length > 0 AndAlso IO.File.Exists(xSoundFile) Then
                My.Computer.Audio.Play(xSoundFile)
            End If
        Catch ex As Exception : End Try
    End Sub

    Public Sub FindEventsDefinitions()

        With FrmMain.Instance.tbrFind
            .DropDownItems.Clear()

            GetDefinitionsItems(cTabFilter)
            GetDefinitionsItems(cTabFilter2)
            GetDefinitionsItems(cTabFilter3)
        End With
    End Sub

    Private Sub GetDefinitionsItems(ByVal pAlias As String)
        Dim R As OdbcDataReader, xFirst As Boolean = True, xItem As ToolStripMenuItem
        SelectODBC("SELECT * FROM " & pAlias & " WHERE isnull(Toolbar)=-1 OR Toolbar=1 ORDER BY Name", gMDBconfig, R, False)

        With FrmMain.Instance.tbrFind
            Do While R.Read()
                If .DropDownItems.Count > 0 AndAlso xFirst Then
                    .DropDownItems.Add("-")
                End If
                xFirst = False
                xItem = New ToolStripMenuItem
                With xItem
                    .Tag = pAlias
                    .Text = R.Item("NAME").Replace("&", cAnd)
                End With
                .DropDownItems.Add(xItem)
            Loop
        End With
        R.Close()
    End Sub

    Public Sub CallFindEventDefinition(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim xProgBar As Windows.Forms.ProgressBar, xFindFilter As FrmFindFilter, xFindFilterClass As Object, xProcessItems As Object, xReaderEventInfo(,) As Object
        gTimerCallDefinition.Stop()
        xProgBar = FrmMain.Instance.ProgBar

        Try
            If EventStartProcess() Then
                xFindFilter = New FrmFindFilter

                Select Case gDefinitionAlias
                    Case cTabFilter2 : xFindFilterClass = New FindFilterClassTabPage2(xFindFilter)
                    Case cTabFilter3 : xFindFilterClass = New FindFilterClassTabPage3(xFindFilter)
                    Case Else : xFindFilterClass = New FindFilterClassTabPage1(xFindFilter)
                End Select

                xProcessItems = xFindFilterClass

                xFindFilter.InitLoadObjects()
                xProcessItems.LoadTabDefinition(" WHERE Name=" & GetStrValue(gDefinitionName.Replace(cAnd, "&"), "'"))
                xProcessItems.LoadCmbDefinition()
                xFindFilter.CmbDefinition.SelectedIndex = 0
                xProcessItems.SelectDefinition()
                xFindFilter.GetFoundEvents(xProcessItems.GetFoundEvents(xReaderEventInfo, xProgBar), xReaderEventInfo, xProgBar)

                xProcessItems = Nothing
                xFindFilter = Nothing
                xFindFilterClass = Nothing
                xReaderEventInfo = Nothing
            End If
        Catch ex As Exception : AlertError(ex, Nothing)
        Finally
            xProgBar.Visible = False
            EventEndProcess()
        End Try
    End Sub

    Public Sub InsertFindEvent(ByRef pTabEvents As Windows.Forms.ListView, ByVal pNewItem As Windows.Forms.ListViewItem, ByRef pLastPoz As Integer)
        For pLastPoz = pLastPoz To CInt(pTabEvents.Items.Count - 1)
            If pTabEvents.Items.Item(pLastPoz).SubItems(3).Text >= pNewItem.SubItems(3).Text AndAlso _
            (pTabEvents.Items.Item(pLastPoz).Text >= pNewItem.Text OrElse pTabEvents.Items.Item(pLastPoz).SubItems(3).Text > pNewItem.SubItems(3).Text) Then

                pTabEvents.Items.Insert(pLastPoz, pNewItem)
                Exit For

            End If
        Next

        If pLastPoz > pTabEvents.Items.Count - 1 Then
            pTabEvents.Items.Add(pNewItem)
        End If
    End Sub

#Region "Pripominky"

    Public Sub AddRemoveReminderItem(ByRef pTabEvents As Windows.Forms.ListView, ByVal pNewItem As Windows.Forms.ListViewItem, ByVal pPozDisplayed As Integer)
        If pPozDisplayed > pTabEvents.Items.Count - 1 Then
            pTabEvents.Items.Add(pNewItem)
        Else
            If Not FindReminderItem(pTabEvents, pNewItem, pPozDisplayed) Then
                pTabEvents.Items.Insert(pPozDisplayed, pNewItem)
            End If
        End If
    End Sub

#End Region

End Module
