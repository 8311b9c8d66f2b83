' Switches the application to a chosen calendar database and refreshes open event and filter
' windows after reference data changes. It also stores settings as fixed-length typed records in
' random-access files under gUserPath, and brings a calendar database's tables and stored version
' up to date. ChooseActualCalendar checks the target with IsCalendarFile, then closes the current
' gCalendarData. It tries InitCalendarFile on the new file and falls back to the decoded default
' calendar before reloading the main form. LoadConfig and Load2Config write the supplied default
' when the requested record lies past the end of the file, so the first read of any record also
' seeds it. Option Compare Text makes every string comparison here case-insensitive, including
' table names, version text and the pWhat codes.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO
Imports XtremeCalendarControl
Imports ADOX
Imports System.Data.Odbc
Imports ADODB

Partial Module [Global]

    ''' <summary>
    ''' Returns True only when the requested calendar itself was opened; it returns False when the
    ''' fallback calendar had to be reopened or when the path or file check failed.
    ''' </summary>
    Public Function ChooseActualCalendar(ByVal pCalendar As String, ByVal pPath As String) As Boolean
        Dim xReturn As Boolean = False
        Dim xSelection As CurrentSelection = Nothing

        If Directory.Exists(pPath) Then
            ' The file name is built by appending ".MDB" to pCalendar, so pPath must already end
            ' with a directory separator for the existence test in IsCalendarFile to succeed.
            If IsCalendarFile(pPath, pCalendar & ".MDB", True, False, True) Then

                ' Reminders are switched off before anything is closed, so none fire against a
                ' calendar that is being replaced.
                FrmMain.Instance.CalendarControl.EnableReminders(False)
                ' nezaručuje vložení nového items zpět do jádra
                Dim xIcon As NotifyIcon = FrmMain.Instance.TrayBar
                If xIcon.Visible Then
                    ' obnova popup menu v TrayBar
                    xIcon.Visible = False
                    xIcon.Visible = True
                End If
                xIcon = Nothing

                ' smazání vygenerovaných připomenutí
                gTabModifiedEventReminder = Nothing
                ' smazání kontextové události
                FrmMain.Instance.ContextEvent = Nothing
                ' zavření okna s otevřenou událostí
                FrmMain.Instance.CloseOpenedEvents(0, False)
                Dim xCalendarOpened As Boolean = False

                ' The current selection is captured only when a calendar is really open; otherwise
                ' xSelection stays Nothing and the restore step further down is skipped.
                If (Not IsNothing(gCalendarData)) AndAlso (gCalendarData.IsOpen) Then
                    ' uložíme aktuální výběr pokud není uložen
                    xSelection = New CurrentSelection(1)
                    ' zavření aktuálního kalendáře
                    gCalendarData.Close()
                    ' vypnutí tabuleky událostí
                    SetStatusBar(0)
                End If
                ' The third argument is the string "True", not a Boolean; the last argument True
                ' marks this as a manual open rather than a startup one.
                If InitCalendarFile(pCalendar & ".MDB", pPath, "True", True) Then
                    ' pokud startuje úplně první Init Calendar je true
                    ChangeMenuToolbar(True, False)
                    xCalendarOpened = True
                    xReturn = True ' nastavení může být rozdílné od defaultu
                Else
                    ' Fallback: reopens the calendar named by DecodeFile/DecodePath, and xReturn
                    ' stays False so the caller learns that the requested calendar was not
                    ' selected.
                    xCalendarOpened = InitCalendarFile(DecodeFile(Nothing), DecodePath(Nothing), Nothing, False)
                End If
                ' If neither open succeeded, the form reload is skipped, and the status bar stays
                ' in the state SetStatusBar(0) left it in.
                If xCalendarOpened Then
                    SetStatusBar(-1)
                    Dim xMainFrm As FrmMain = FrmMain.Instance
                    ' nahrání události, kontroly, nového kalendáře
                    xMainFrm.InitDiare(False, False)
                    ActualReminder()
                    xMainFrm.LastSettingCalendar(False, True, False, False)
                    xMainFrm = Nothing

                    ' The selection is reapplied only after InitDiare and LastSettingCalendar have
                    ' rebuilt the view, because restoring it earlier would be overwritten by that
                    ' rebuild.
                    If (Not IsNothing(gCalendarData)) AndAlso (gCalendarData.IsOpen) AndAlso (Not IsNothing(xSelection)) Then
                        xSelection.SetCurrentSelection()
                    End If

                    ' Config record 85 equal to 1 allows open new, edit and filter windows to
                    ' reload their location lists ("L") from the newly opened calendar.
                    UpdateFormsObjects((LoadConfig(85, False, cFileConfig) = 1), "L")
                End If
            Else
                ' Placeholders #1 and #2 in the translated text are replaced with the file name
                ' and path before the two messages are joined by a line break.
                MsgBox(Translation.TranslateText(408, "Vybraný soubor kalendáře ""#1""<br>v cestě ""#2""<br>nebyl nalezen!", Nothing).Replace("#1", pCalendar & ".MDB").Replace("#2", pPath) & vbCrLf &
                       Translation.TranslateText(409, "Kalendář ""#"" nelze vybrat!", Nothing).Replace("#", pCalendar), MsgBoxStyle.Exclamation, Translation.gExclamation)
            End If
        Else
            MsgBox(Translation.TranslateText(410, "Pro vybraný soubor kalendáře ""#1""<br>cesta ""#2""<br>nebyla nalezena!", Nothing).Replace("#1", pCalendar & ".MDB").Replace("#2", pPath) & vbCrLf &
                   Translation.TranslateText(409, "Kalendář ""#"" nelze vybrat!", Nothing).Replace("#", pCalendar), MsgBoxStyle.Exclamation, Translation.gExclamation)
        End If
        Return xReturn
    End Function

    ''' <summary>
    ''' pWhat selects which lists each open window reloads: "L" locations, "T" types, "A"
    ''' attributes, and any other value a full Load. Because of Option Compare Text, lower-case
    ''' codes also match.
    ''' </summary>
    Public Sub UpdateFormsObjects(ByVal pUpdatePosible As Boolean, ByVal pWhat As String)
        If pUpdatePosible Then
            Dim xMainFrm As FrmMain = FrmMain.Instance

            ' The loop runs from 0 through CountNewEvents inclusive, and empty or hidden slots are
            ' skipped. New-event windows are refreshed only when they are still creating a new
            ' event, while edit windows below have no such condition.
            For xi As Integer = 0 To xMainFrm.CountNewEvents
                If (Not IsNothing(xMainFrm.FrmNewEvent(xi))) AndAlso xMainFrm.FrmNewEvent(xi).Visible AndAlso xMainFrm.FrmNewEvent(xi).IsNewEvent Then
                    Select Case pWhat
                        Case "L"
                            xMainFrm.FrmNewEvent(xi).LoadObjects.LoadLocations()
                        Case "T"
                            xMainFrm.FrmNewEvent(xi).LoadObjects.LoadTypes()
                        Case "A"
                            xMainFrm.FrmNewEvent(xi).LoadObjects.LoadAttributes()
                        Case Else
                            xMainFrm.FrmNewEvent(xi).LoadObjects.Load()
                    End Select
                End If
            Next

            For xi As Integer = 0 To xMainFrm.CountEditEvents
                If (Not IsNothing(xMainFrm.FrmEditEvent(xi))) AndAlso xMainFrm.FrmEditEvent(xi).Visible Then
                    Select Case pWhat
                        Case "L"
                            xMainFrm.FrmEditEvent(xi).LoadObjects.LoadLocations()
                        Case "T"
                            xMainFrm.FrmEditEvent(xi).LoadObjects.LoadTypes()
                        Case "A"
                            xMainFrm.FrmEditEvent(xi).LoadObjects.LoadAttributes()
                        Case Else
                            xMainFrm.FrmEditEvent(xi).LoadObjects.Load()
                    End Select
                End If
            Next

            If (Not IsNothing(xMainFrm.FrmFindFilter)) AndAlso xMainFrm.FrmFindFilter.Visible Then
                Select Case pWhat
                    Case "L"
                        xMainFrm.FrmFindFilter.LoadObjects.LoadLocations()
                    Case "T"
                        xMainFrm.FrmFindFilter.LoadObjects.LoadTypes()
                    Case "A"
                        xMainFrm.FrmFindFilter.LoadObjects.LoadAttributes()
                    Case Else
                        xMainFrm.FrmFindFilter.LoadObjects.Load()
                End Select
            End If
            xMainFrm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each record is Len(ConfigStructure) bytes, and sCol tags the stored type: 1 Boolean, 2
    ''' number, 3 date, 4 text. The fields that are not used get neutral values. For example,
    ''' SaveConfig(9, 18) sees the runtime type name "int32", falls to Case Else, and writes sCol=2
    ''' with sCol2=18.0. Errors, including a Nothing pCol failing at GetType, go to AlertError and
    ''' are not rethrown.
    ''' </summary>
    Public Sub SaveConfig(ByVal pFileRecord As Integer, ByVal pCol As Object, Optional ByVal pFile As String = cFileConfig)
        Try
            Dim xRec1 As ConfigStructure = New ConfigStructure()
            Dim xFile As Integer = FreeFile()
            FileOpen(xFile, (gUserPath & pFile), OpenMode.Random, OpenAccess.Write, OpenShare.LockWrite, Len(xRec1))

            ' The type is chosen from the lower-cased runtime type name. Enums such as
            ' FormWindowState therefore land in Case Else and are stored as their numeric value
            ' through CDbl.
            Select Case LCase(pCol.GetType().Name)
                Case "boolean"
                    xRec1.sCol = 1
                    xRec1.sCol1 = CBool(pCol)
                    xRec1.sCol2 = 0
                    xRec1.sCol3 = Now
                    xRec1.sCol4 = ""
                Case "date", "datetime"
                    xRec1.sCol = 3
                    xRec1.sCol1 = False
                    xRec1.sCol2 = 0
                    xRec1.sCol3 = CDate(pCol)
                    xRec1.sCol4 = ""
                Case "char", "string"
                    xRec1.sCol = 4
                    xRec1.sCol1 = False
                    xRec1.sCol2 = 0
                    xRec1.sCol3 = Now
                    xRec1.sCol4 = CStr(pCol)
                Case Else
                    xRec1.sCol = 2
                    xRec1.sCol1 = False
                    xRec1.sCol2 = CDbl(pCol)
                    xRec1.sCol3 = Now
                    xRec1.sCol4 = ""
            End Select

            ' Record numbers are 1-based. Writing a record beyond the current end lengthens the
            ' file, which is what CountFileConfigRows later measures.
            FilePut(xFile, xRec1, pFileRecord)
            FileClose(xFile)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A smaller variant for a second file that holds only Boolean (tag 1) or numeric (tag 2)
    ''' values. Any non-Boolean input goes through CDbl, so text that cannot be converted ends in
    ''' AlertError.
    ''' </summary>
    Public Sub Save2Config(ByVal pFileRecord As Integer, ByVal pCol As Object, Optional ByVal pFile As String = "VALUES2.CFG")
        Try
            Dim xRec1 As Config2Structure = New Config2Structure()
            Dim xFile As Integer = FreeFile()
            FileOpen(xFile, (gUserPath & pFile), OpenMode.Random, OpenAccess.Write, OpenShare.LockWrite, Len(xRec1))

            Select Case LCase(pCol.GetType().Name)
                Case "boolean"
                    xRec1.sCol = 1
                    xRec1.sCol1 = CBool(pCol)
                    xRec1.sCol2 = 0
                Case Else
                    xRec1.sCol = 2
                    xRec1.sCol1 = False
                    xRec1.sCol2 = CDbl(pCol)
            End Select

            FilePut(xFile, xRec1, pFileRecord)
            FileClose(xFile)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the file holds fewer records than pFileRecord, the default pCol is written first, so
    ''' the value returned is that default. Unlike SaveConfig, this method has no Try block, so open
    ''' or read errors propagate to the caller. The returned Object takes its type from the stored
    ''' tag, not from the type of pCol.
    ''' </summary>
    Public Function LoadConfig(ByVal pFileRecord As Integer, Optional ByVal pCol As Object = False, Optional ByVal pFile As String = cFileConfig) As Object
        Dim xRec1 As ConfigStructure = New ConfigStructure()

        If CountFileConfigRows(pFile) < pFileRecord Then SaveConfig(pFileRecord, pCol, pFile)
        Dim xFile As Integer = FreeFile()
        FileOpen(xFile, (gUserPath & pFile), OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(xRec1))

        FileGet(xFile, xRec1, pFileRecord)
        Select Case xRec1.sCol
            Case 1
                pCol = xRec1.sCol1
            Case 2
                pCol = xRec1.sCol2
            Case 3
                pCol = xRec1.sCol3
            ' Tag 4, and any unexpected tag, is read as text, with trailing spaces and embedded
            ' null characters stripped from the fixed-length string field.
            Case Else
                pCol = xRec1.sCol4.TrimEnd().Replace(vbNullChar, "")
        End Select
        FileClose(xFile)
        Return pCol
    End Function

    Public Function Load2Config(ByVal pFileRecord As Integer, Optional ByVal pCol As Object = False, Optional ByVal pFile As String = "VALUES2.CFG") As Object
        Dim xRec1 As Config2Structure = New Config2Structure()

        ' Same seeding rule as LoadConfig: if the record is missing, the default is written
        ' through Save2Config before it is read back.
        If CountFile2ConfigRows(pFile) < pFileRecord Then Save2Config(pFileRecord, pCol, pFile)
        Dim xFile As Integer = FreeFile()
        FileOpen(xFile, (gUserPath & pFile), OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(xRec1))

        FileGet(xFile, xRec1, pFileRecord)
        Select Case xRec1.sCol
            Case 1
                pCol = xRec1.sCol1
            Case Else
                pCol = xRec1.sCol2
        End Select

        FileClose(xFile)

        Return pCol
    End Function

    ''' <summary>
    ''' The record count is the file length divided by the record length, rounded by CInt using
    ''' banker's rounding. A file 2.5 records long counts as 2, and one 3.5 records long counts as
    ''' 4. A missing file counts as 0.
    ''' </summary>
    Public Function CountFileConfigRows(Optional ByVal pFile As String = cFileConfig) As Integer
        Dim xRec1 As ConfigStructure = New ConfigStructure()

        If File.Exists(gUserPath & pFile) Then
            Return CInt(FileLen(gUserPath & pFile) / Len(xRec1))
        Else
            Return 0
        End If
    End Function

    Public Function CountFile2ConfigRows(Optional ByVal pFile As String = "VALUES2.CFG") As Integer
        Dim xRec1 As Config2Structure = New Config2Structure()

        If File.Exists(gUserPath & pFile) Then
            Return CInt(FileLen(gUserPath & pFile) / Len(xRec1))
        Else
            Return 0
        End If
    End Function

    Public Function IsAutomatReminders() As Boolean
        ' Automatic reminders require the config file to contain record 115 at all (more than 114
        ' records) before that record is consulted through RegisterUserValue.
        Dim xReturn As Boolean = CountFileConfigRows(cFileConfig) > 114
        If xReturn Then xReturn = RegisterUserValue(115, Nothing, False, True) = 1
        Return xReturn
    End Function

    ''' <summary>
    ''' Seeds records 1 to 13 with their defaults through LoadConfig's write-if-missing rule. Values
    ''' that already exist are left untouched, because the loaded results are discarded, except
    ''' record 11, which is also passed to RegisterUserValue.
    ''' </summary>
    Public Sub InitSetting()
        LoadConfig(1, FormWindowState.Normal)
        LoadConfig(2, True)
        LoadConfig(3, True)
        LoadConfig(4, True)
        LoadConfig(5, True)
        LoadConfig(6, True)
        LoadConfig(7, False)
        LoadConfig(8, False)
        LoadConfig(9, 18)
        LoadConfig(10, 34)
        RegisterUserValue(11, LoadConfig(11, 1), False, True)
        LoadConfig(c60min, True)
        LoadConfig(13, True)
    End Sub

    Public Function GetCalendarPath() As String
        ' CreateDirectory does nothing when the folder already exists. If it still does not exist
        ' afterwards, gUserPath is returned, which callers use directly as a prefix, as in
        ' gUserPath & pFile.
        Directory.CreateDirectory(gCalendarPath)
        If Directory.Exists(gCalendarPath) Then
            Return gCalendarPath & "\"
        Else
            Return gUserPath
        End If
    End Function

    ''' <summary>
    ''' Upgrades an existing calendar file in place. It makes sure the Event table has a non-unique
    ''' cTabLocation index on the column of the same name, and creates the cTabAttribute2Color and
    ''' cTabConfigDatabase tables with an Id primary key when they are absent. Any exception ends
    ''' the method without a message.
    ''' </summary>
    Private Sub AddNewTab(ByVal pCalendarFullPath As String)
        Try
            Dim xADOXCatalog As ADOX.Catalog = New ADOX.Catalog()
            Dim xADOXTable As ADOX.Table = New ADOX.Table()
            Dim xADOXIndex As ADOX.Index = New ADOX.Index()
            Dim xUserLocationTab As Boolean = False
            Dim xUserAttributeTab As Boolean = False
            Dim xUserVersionTab As Boolean = False

            Dim xADODB_Conn As ADODB.Connection = New ADODB.Connection()
            xADODB_Conn.Open(cConnCreateMDB & pCalendarFullPath)
            ' Connect to the database
            xADOXCatalog.ActiveConnection = xADODB_Conn

            ' kontrola vytvoření Location indexu
            For Each xTable As ADOX.Table In xADOXCatalog.Tables
                Select Case xTable.Name
                    Case "Event"
                        ' test jestli existuje Index Locations, pokud ne tak ho přidá
                        For Each xIndex As ADOX.Index In xTable.Indexes
                            ' An index counts as present only if it is named cTabLocation and
                            ' contains a column with that same name; a same-named index on another
                            ' column does not count.
                            If xIndex.Name = cTabLocation Then
                                If xIndex.Columns.Count > 0 Then
                                    For xi As Integer = 0 To xIndex.Columns.Count - 1
                                        If xIndex.Columns(xi).Name = cTabLocation Then
                                            xUserLocationTab = True
                                        End If
                                    Next
                                End If
                            End If
                        Next

                        If Not xUserLocationTab Then
                            xADOXIndex = New ADOX.Index()
                            ' přidání indexu Location
                            With xADOXIndex
                                .Name = cTabLocation
                                .Unique = False
                                .Columns.Append(cTabLocation)
                            End With
                            xTable.Indexes.Append(xADOXIndex)
                        End If
                    Case cTabAttribute2Color
                        xUserAttributeTab = True
                    Case cTabConfigDatabase
                        xUserVersionTab = True
                End Select
            Next

            ' Each new table is appended to the catalog before its primary-key index is appended
            ' to it, so the index is created on a table that already exists in the database.
            If Not xUserAttributeTab Then
                xADOXTable = New ADOX.Table()
                With xADOXTable
                    .Name = cTabAttribute2Color
                    With .Columns
                        .Append("Id", ADOX.DataTypeEnum.adInteger)
                        .Append("Name", ADOX.DataTypeEnum.adVarWChar, 100)
                        .Append("Color", ADOX.DataTypeEnum.adInteger)
                    End With
                End With
                xADOXCatalog.Tables.Append(xADOXTable)

                xADOXIndex = New ADOX.Index()
                ' Pk name pro MS Access
                With xADOXIndex
                    .Name = "Id"
                    .Columns.Append("Id")
                    .PrimaryKey = True
                End With
                xADOXTable.Indexes.Append(xADOXIndex)
            End If

            ' This table holds the database version text in row Id=1, which RightVersionDatabase
            ' reads and updates.
            If Not xUserVersionTab Then
                xADOXTable = New ADOX.Table()
                With xADOXTable
                    .Name = cTabConfigDatabase
                    With .Columns
                        .Append("Id", ADOX.DataTypeEnum.adInteger)
                        .Append("Name", ADOX.DataTypeEnum.adVarWChar, 100)
                    End With
                End With
                xADOXCatalog.Tables.Append(xADOXTable)

                xADOXIndex = New ADOX.Index()
                ' Pk name pro MS Access
                With xADOXIndex
                    .Name = "Id"
                    .Columns.Append("Id")
                    .PrimaryKey = True
                End With
                xADOXTable.Indexes.Append(xADOXIndex)
            End If

            ' The connection is closed only if it is still open.
            If (Not IsNothing(xADODB_Conn)) AndAlso (xADODB_Conn.State = ADODB.ObjectStateEnum.adStateOpen) Then xADODB_Conn.Close()

            xADOXCatalog = Nothing
            xADOXTable = Nothing
            xADOXIndex = Nothing
            xADODB_Conn = Nothing
        Catch Excep As Exception
        End Try
    End Sub

    ''' <summary>
    ''' While the config file has fewer than 99 records, the check passes without testing the file.
    ''' After that, pPath &amp; pFile must exist. A failure message is shown only when pMsg is set:
    ''' as a MsgBox for the default calendar or when the tray icon is hidden, and otherwise as a
    ''' 10-second balloon tip.
    ''' </summary>
    Public Function IsCalendarFile(ByVal pPath As String, ByVal pFile As String, Optional ByVal pMsg As Boolean = True, Optional ByVal pDefaultCalendar As Boolean = False, Optional ByVal pManual As Boolean = True) As Boolean
        Dim xReturn As Boolean = ((CountFileConfigRows(cFileConfig) < 99) OrElse File.Exists(pPath & pFile))

        If Not xReturn Then
            Dim xMsgText As String
            Dim xIcon As NotifyIcon = FrmMain.Instance.TrayBar
            If pMsg Then
                xMsgText = Translation.TranslateText(82, "Aktuální soubor kalendáře ""#1""<br>v cestě ""#2""<br>nebyl nalezen!", Nothing).Replace("#1", pFile).Replace("#2", pPath)
                If pDefaultCalendar OrElse xIcon.Visible = False Then
                    MsgBox(xMsgText, MsgBoxStyle.Exclamation, Translation.gExclamation)
                Else
                    xIcon.ShowBalloonTip(10000, Translation.gExclamation, xMsgText, ToolTipIcon.Warning)
                End If
            End If
            xIcon = Nothing
        End If
        Return xReturn
    End Function

    ''' <summary>
    ''' Compares the version stored in ConfigDatabase row 1 with cAppVersion. If the first 8
    ''' characters match and the numeric tail from character 9 is positive but lower than the
    ''' application's, the row is upgraded to cAppVersion and True is returned. For example, stored
    ''' tail 3 against application tail 5 leads to an upgrade. Any other value that differs from
    ''' cAppVersion returns False, a missing row is inserted, and errors leave the result True.
    ''' </summary>
    Private Function RightVersionDatabase(ByVal pCalendarFile As String, ByVal pCalendarPath As String) As Boolean
        Dim xReturn As Boolean = True
        Dim xConfigName As String = Nothing

        Dim xODBC As OdbcConnection = Nothing
        Dim xRS As OdbcDataReader = Nothing

        Try
            OpenODBC(cConnectionMDB & pCalendarPath & pCalendarFile, xODBC)

            SelectODBC("SELECT Name FROM ConfigDatabase WHERE Id=1", xODBC, xRS, False)
            If xRS.Read() Then
                ' Val reads only a leading number and returns 0 for text that does not start with
                ' one, so a non-numeric tail fails the > 0 test and falls through to the
                ' exact-match check.
                If (Not IsDBNull(xRS("Name"))) AndAlso (Left(xRS("Name"), 8) = Left(cAppVersion, 8)) AndAlso
                   (Val(Mid(xRS("Name"), 9)) > 0) AndAlso (Val(Mid(xRS("Name"), 9)) < Val(Mid(cAppVersion, 9))) Then
                    CommandODBC("UPDATE ConfigDatabase SET Name=" & GetStrValue(cAppVersion, "'") & " WHERE Id=1", xODBC, False, False)
                Else
                    If IsDBNull(xRS("Name")) OrElse (xRS("Name") <> cAppVersion) Then
                        xReturn = False
                    End If
                End If
            Else
                xConfigName = cAppVersion
            End If

            ' The reader is closed before the INSERT so that the same ODBC connection is free to
            ' run another command.
            xRS.Close()
            If xConfigName = cAppVersion Then
                CommandODBC("INSERT INTO ConfigDatabase (Id, Name) VALUES (1, " & GetStrValue(xConfigName, "'") & ")", xODBC, False, False)
            End If
        Catch Excep As Exception
        Finally
            ' The connection is closed in Finally, so it is released on both the normal path and
            ' the exception path.
            If (Not IsNothing(xODBC)) AndAlso (xODBC.State = System.Data.ConnectionState.Open) Then xODBC.Close()
        End Try

        Return xReturn
    End Function

End Module
