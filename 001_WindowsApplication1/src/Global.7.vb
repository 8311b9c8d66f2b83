' Configuration, licensing and UI helpers shared through the global module. They seed translated
' lookup rows for types, attributes and reminders, and keep typed settings as text rows in ODBC
' tables. They encode licence data, compute the displayed week number, and create or clean up
' temporary report databases. The inserts and settings helpers all write through CommandODBC and
' SelectODBC against gMDBconfig. Option Compare Text makes plain string comparisons in this file
' case-insensitive, such as the menu name check in SetNavigationPane and the type-name Select Case
' in SaveTabConfig.
Option Compare Text
Imports XtremeCalendarControl
Imports System.IO

Partial Module [Global]

    '########################################################################################################################
    Private Sub InsertAllReminders(Optional pActualLanguage As String = Nothing)
        ' With no language given, rows go to Reminders2 and are tagged with gActualLanguage. With
        ' a language, rows go to Reminders, which has no Country column. Both branches insert the
        ' same minute values with labels translated for the chosen language.
        If IsNothing(pActualLanguage) Then
            ' The translated sample label has its digits collapsed to "#", which is then replaced
            ' by the real count: "5 minut" becomes "# minut", then "0 minut". This keeps the
            ' grammatical form of the translation while changing the number.
            InsertReminder2(0, NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", 0))
            InsertReminder2(5, NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", 5))
            InsertReminder2(cLimitToEnd, NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", cLimitToEnd))
            InsertReminder2(cKeyLength, NumberToCross(TranslateText(59, "5 minut", Nothing)).Replace("#", cKeyLength))
            ' Singular units are built as "1 " plus the bare unit word, because the plural samples
            ' would give the wrong grammatical form for one.
            InsertReminder2(60, "1 " & TranslateText(64, "hodina", Nothing))
            InsertReminder2(120, NumberToCross(TranslateText(65, "3 hodiny", Nothing)).Replace("#", 2))
            InsertReminder2(240, NumberToCross(TranslateText(65, "3 hodiny", Nothing)).Replace("#", 4))
            InsertReminder2(480, NumberToCross(TranslateText(63, "5 hodin", Nothing)).Replace("#", 8))
            InsertReminder2(600, NumberToCross(TranslateText(63, "5 hodin", Nothing)).Replace("#", 10))

            ' Minute values grow by unit: 1440 is one day, 10080 is one week, and 40320 is 4 ×
            ' 10080.
            InsertReminder2(1440, "1 " & TranslateText(66, "den", Nothing))
            InsertReminder2(2880, TranslateText(67, "2 dny", Nothing))
            InsertReminder2(7200, TranslateText(68, "5 dnů", Nothing))

            InsertReminder2(10080, "1 " & TranslateText(69, "týden", Nothing))
            InsertReminder2(20160, NumberToCross(TranslateText(70, "3 týdny", Nothing)).Replace("#", 2))
            InsertReminder2(30240, NumberToCross(TranslateText(70, "3 týdny", Nothing)).Replace("#", 3))
            InsertReminder2(40320, NumberToCross(TranslateText(70, "3 týdny", Nothing)).Replace("#", 4))
        Else
            ' Same list as the branch above, but translated for pActualLanguage and written
            ' without a Country value.
            InsertReminder(0, NumberToCross(TranslateText(59, "5 minut", pActualLanguage)).Replace("#", 0))
            InsertReminder(5, NumberToCross(TranslateText(59, "5 minut", pActualLanguage)).Replace("#", 5))
            InsertReminder(cLimitToEnd, NumberToCross(TranslateText(59, "5 minut", pActualLanguage)).Replace("#", cLimitToEnd))
            InsertReminder(cKeyLength, NumberToCross(TranslateText(59, "5 minut", pActualLanguage)).Replace("#", cKeyLength))
            InsertReminder(60, "1 " & TranslateText(64, "hodina", pActualLanguage))
            InsertReminder(120, NumberToCross(TranslateText(65, "3 hodiny", pActualLanguage)).Replace("#", 2))
            InsertReminder(240, NumberToCross(TranslateText(65, "3 hodiny", pActualLanguage)).Replace("#", 4))
            InsertReminder(480, NumberToCross(TranslateText(63, "5 hodin", pActualLanguage)).Replace("#", 8))
            InsertReminder(600, NumberToCross(TranslateText(63, "5 hodin", pActualLanguage)).Replace("#", 10))

            InsertReminder(1440, "1 " & TranslateText(66, "den", pActualLanguage))
            InsertReminder(2880, TranslateText(67, "2 dny", pActualLanguage))
            InsertReminder(7200, TranslateText(68, "5 dnů", pActualLanguage))

            InsertReminder(10080, "1 " & TranslateText(69, "týden", pActualLanguage))
            InsertReminder(20160, NumberToCross(TranslateText(70, "3 týdny", pActualLanguage)).Replace("#", 2))
            InsertReminder(30240, NumberToCross(TranslateText(70, "3 týdny", pActualLanguage)).Replace("#", 3))
            InsertReminder(40320, NumberToCross(TranslateText(70, "3 týdny", pActualLanguage)).Replace("#", 4))
        End If
    End Sub

    ''' <summary>
    ''' Each language-tagged insert stores the current gActualLanguage as Country. Repeated calls
    ''' for another language therefore add parallel rows with the same Id.
    ''' </summary>
    Private Sub InsertType2(pId As Integer, pName As String)
        CommandODBC("INSERT INTO Type2 (Id, Name, Country) VALUES " _
                  & "(" _
                  & pId _
                  & ", " & GetStrValue(pName, "'") _
                  & ", " & GetStrValue(gActualLanguage, "'") _
                  & ")", gMDBconfig, False, False)
    End Sub
    Private Sub InsertAttribute2(pId As Integer, pName As String)
        CommandODBC("INSERT INTO Attribute2 (Id, Name, Country) VALUES " _
                  & "(" _
                  & pId _
                  & ", " & GetStrValue(pName, "'") _
                  & ", " & GetStrValue(gActualLanguage, "'") _
                  & ")", gMDBconfig, False, False)
    End Sub
    Private Sub InsertReminder2(pMinutes As Integer, pName As String)
        CommandODBC("INSERT INTO Reminders2 (Minutes, Name, Country) VALUES " _
                  & "(" _
                  & pMinutes _
                  & ", " & GetStrValue(pName, "'") _
                  & ", " & GetStrValue(gActualLanguage, "'") _
                  & ")", gMDBconfig, False, False)
    End Sub

    ''' <summary>
    ''' Untagged counterparts of the inserts above, for tables that hold a single language.
    ''' </summary>
    Private Sub InsertType(pId As Integer, pName As String)
        CommandODBC("INSERT INTO Type (Id, Name) VALUES " _
                  & "(" _
                  & pId _
                  & ", " & GetStrValue(pName, "'") _
                  & ")", gMDBconfig, False, False)
    End Sub
    Private Sub InsertAttribute(pId As Integer, pName As String)
        CommandODBC("INSERT INTO Attribute (Id, Name) VALUES " _
                  & "(" _
                  & pId _
                  & ", " & GetStrValue(pName, "'") _
                  & ")", gMDBconfig, False, False)
    End Sub
    Private Sub InsertReminder(pMinutes As Integer, pName As String)
        CommandODBC("INSERT INTO Reminders (Minutes, Name) VALUES " _
                  & "(" _
                  & pMinutes _
                  & ", " & GetStrValue(pName, "'") _
                  & ")", gMDBconfig, False, False)
    End Sub
    '########################################################################################################################
    Private Sub WriteTabConfig(pId As Integer, pType As Byte, pName As String, Optional pTab As String = cTabPrint)
        Dim gRS As Odbc.OdbcDataReader
        ' Upsert step: counting rows with this Id decides between UPDATE and INSERT.
        SelectODBC("SELECT count(*) FROM " & pTab & " WHERE Id=" & pId, gMDBconfig, gRS, False)
        Dim pExist As Integer
        ' Only a successful read with a zero count leads to INSERT. A failed read falls through to
        ' UPDATE.
        If gRS.Read AndAlso gRS(0) = 0 Then
            pExist = 0
        Else
            pExist = 1
        End If
        ' The reader is closed in both branches before the write command is issued.
        If pExist Then
            gRS.Close()
            CommandODBC("UPDATE " & pTab & " SET TypeItem=" & pType & ", Item=" & GetStrValue(pName, "'") & " WHERE Id=" & pId, gMDBconfig, False, False)
        Else
            gRS.Close()
            CommandODBC("INSERT INTO " & pTab & " (Id, TypeItem, Item) VALUES " _
                      & "(" _
                      & pId _
                      & ", " & pType _
                      & ", " & GetStrValue(pName, "'") _
                      & ")", gMDBconfig, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Reads a setting stored by SaveTabConfig and converts it back from text using the TypeItem
    ''' code. If the Id has no row, pCol is saved as the default and returned, so the first load
    ''' creates the row.
    ''' </summary>
    Public Function LoadTabConfig(pId As Integer, pCol As Object, Optional pTab As String = cTabPrint) As Object
        Dim gRS As Odbc.OdbcDataReader
        SelectODBC("SELECT * FROM " & pTab & " WHERE Id=" & pId, gMDBconfig, gRS, False)
        If gRS.Read Then
            Select Case gRS("TYPEITEM")
                Case 1
                    ' Type 1 is a boolean stored as 1 or 0, so "1" gives True and anything else
                    ' gives False.
                    LoadTabConfig = Val(gRS("ITEM")) = 1
                Case 2
                    ' Val only accepts "." as a decimal separator. A value like 1.5 that was
                    ' written as "1,5" under a comma culture is normalised back to 1.5 here.
                    LoadTabConfig = Val(gRS("ITEM").Replace(",", "."))
                Case 3
                    ' Type 3 is a date stored as an OLE Automation number, for example 45000.5,
                    ' which is converted back with FromOADate.
                    LoadTabConfig = Date.FromOADate(Val(gRS("ITEM").Replace(",", ".")))
                Case Else
                    LoadTabConfig = gRS("ITEM")
            End Select
            gRS.Close()
        Else
            ' The reader is closed before SaveTabConfig opens its own reader on the same table.
            gRS.Close()
            SaveTabConfig(pId, pCol, pTab)
            LoadTabConfig = pCol
        End If
    End Function

    Public Sub SaveTabConfig(pId As Integer, pCol As Object, Optional pTab As String = cTabPrint)
        Dim pTyp As Byte
        ' The runtime type name chooses the TypeItem code: a Boolean gives 1, a DateTime gives 3,
        ' Char or String gives 4, and any other type gives 2.
        Dim pStr As String = LCase(pCol.GetType().Name)

        Select Case pStr
            Case "boolean"
                pTyp = 1
                ' Booleans are stored as 1 or 0, which matches the Val(...) = 1 test in
                ' LoadTabConfig.
                pCol = IIf(pCol, 1, 0)
            Case "date", "datetime"
                pTyp = 3
                ' Dates are stored as OA numbers so they survive the text column and can be
                ' restored with FromOADate.
                pCol = pCol.ToOADate
            Case "char", "string"
                pTyp = 4
            Case Else
                ' Numbers and any other type become text through the implicit conversion to
                ' WriteTabConfig's String parameter. This is why LoadTabConfig swaps commas for
                ' dots.
                pTyp = 2
        End Select
        WriteTabConfig(pId, pTyp, pCol, pTab)
    End Sub
    '########################################################################################################################
    Public Sub ActivateApplication()
        ' Entry 110 takes the numeric value of the registered serial number plus the decoded value
        ' of entry 108. Both are read through Val and CLng, and the sum is encoded again with
        ' HideWord using the same second argument, 5.
        SaveConfig(110, HideWord(CLng(Val(RegisterControlValue(cVariableControlSerialNumber, Nothing))) + CLng(Val(ShowWord(LoadConfig(108, False, cFileConfig), 5))), 5), cFileConfig)
        SaveConfig(111, HideWord(CLng(Now.Date.AddDays(-300).ToOADate + 953), 5), cFileConfig)
        SaveConfig(112, HideWord(Now.Date.ToOADate, 6), cFileConfig)
        ' Removes the not-activated marker from the main window caption once the activation values
        ' are written.
        FrmMain.Instance.Text = FrmMain.Instance.Text.Replace(gNoActivateApplication, "")
    End Sub
    '########################################################################################################################
    Public Function SetLicenceType(pLicenceType As Char) As String
        Dim vString1 As String
        Dim vString2 As String
        Dim vString3 As String

        Randomize()

        ' Each block is a random integer below 100000000, zero-padded to eight digits, so the
        ' Substring calls below always have enough characters.
        vString1 = Format(Int(Rnd(1) * 100000000), "00000000")
        vString2 = Format(Int(Rnd(1) * 100000000), "00000000")
        vString3 = Format(Int(Rnd(1) * 100000000), "00000000")

        ' Layout before encoding: 7 random digits, then the three-digit character code at
        ' positions 7–9, then 10 more random digits. For example, 'S' is stored as "083".
        ' GetLicenceType reads it back from those same positions.
        SetLicenceType = vString1.Substring(0, 7) & Format(Asc(pLicenceType), "000") & vString2.Substring(0, 5) & vString3.Substring(0, 5)
        SetLicenceType = HideWord(SetLicenceType, 6)
    End Function

    Public Function GetLicenceType() As String
        Dim vString As String = ShowWord(LoadConfig(121, False, cFileConfig), 6)
        ' Takes the three-digit character code that SetLicenceType placed at offset 7, after
        ' decoding entry 121 with the same second argument, 6.
        Dim pKey As Integer = Val(vString.Substring(7, 3))

        ' Cases are tested in order, so 83 and 77 are matched before the numeric ranges.
        Select Case pKey
            Case 83 'S
                GetLicenceType = gLicenceSingle
            Case 77 'M
                GetLicenceType = gLicenceMulti
            ' Codes below 51 give pKey − 46 users, so code 48 gives 2 and code 50 gives 4. The
            ' text is taken from the "2 users" translation so its grammatical form fits.
            Case Is < 51
                GetLicenceType = ModifyLicenceType(TranslateText(430, "licence pro 2 uživatele", Nothing), pKey - 46)
            ' Codes 51–56 and the other values below 58 use the "5 users" wording. For example,
            ' code 53 gives 7 users.
            Case Is < 58
                GetLicenceType = ModifyLicenceType(TranslateText(431, "licence pro 5 uživatelů", Nothing), pKey - 46)
            Case Else
                GetLicenceType = ModifyLicenceType(TranslateText(431, "licence pro 5 uživatelů", Nothing), pKey - 85) 'nepovoleno!!!
        End Select
    End Function

    Public Function NumberToCross(pText As String) As String
        Dim vI As Integer

        NumberToCross = ""
        For vI = 0 To pText.Length - 1
            ' Every digit is tested, but only the first one adds "#". Later digits are dropped, so
            ' "10 hodin" becomes "# hodin", and "2 dny 5" becomes "# dny ".
            If IsNumeric(pText.Substring(vI, 1)) Then
                If InStr(NumberToCross, "#") = 0 Then NumberToCross = NumberToCross & "#"
            Else
                NumberToCross = NumberToCross & pText.Substring(vI, 1)
            End If
        Next
    End Function

    Public Function ModifyLicenceType(pText As String, pNumber As Integer) As String
        ' The number in the translated text is replaced by the real count. For example, "licence
        ' pro 2 uživatele" with 4 gives "(licence pro 4 uživatele)".
        ModifyLicenceType = NumberToCross(pText)
        ' A translation without any digit has no "#" to replace, so an English phrase with the
        ' count is appended, using "user" for 1 and "users" otherwise.
        If InStr(ModifyLicenceType, "#") = 0 Then ModifyLicenceType = ModifyLicenceType & " / license for " & pNumber & " user" & IIf(pNumber = 1, "", "s")
        ModifyLicenceType = "(" & ModifyLicenceType.Replace("#", pNumber) & ")"
    End Function

    Private Function GetLastWeekDay(pFirstWeekDay As Byte, pDate As Date) As Date
        Dim vDay As Byte

        ' pFirstWeekDay is 1-based with 1 meaning Sunday, while DayOfWeek is 0-based from Sunday.
        ' The first part is the offset back to the week's first day, and adding 6 reaches its last
        ' day. The result always lies between 0 and 6. For example, with Monday first (2) and a
        ' Wednesday: 1 − 3 + 6 = 4, which is that week's Sunday.
        vDay = IIf((pFirstWeekDay - 1) = pDate.DayOfWeek, 0, (pFirstWeekDay - 1) - IIf((pFirstWeekDay - 1) > pDate.DayOfWeek, 7 + pDate.DayOfWeek, pDate.DayOfWeek)) + 6
        Return pDate.AddDays(vDay)
    End Function

    Public Sub ActualWeekNumber()
        Try
            Dim pCanSelect As Boolean
            Dim pToDate As Date
            Dim pFromDate As Date
            Dim vWeekDay As Byte
            Dim vLastDay As Date
            Dim vLastDay2 As Date
            Dim vActivate As Boolean
            Dim vActualCorrection As Integer

            ' The week label's visibility follows setting 2 in the second config file, but the
            ' text is recalculated whenever there is a valid selection.
            vActivate = Load2Config(2, False, cFile2Config)

            With FrmMain.Instance
                .LblWeekNumber.Visible = vActivate

                If .CalendarControl.ActiveView.Selection.IsValid Then
                    .CalendarControl.ActiveView.GetSelection(pFromDate, pToDate, pCanSelect)

                    vWeekDay = LoadConfig(20, False, cFileConfig) 'první den v týdnu
                    ' The number is based on the week's last day, so a week that spans New Year
                    ' counts in the year where it ends.
                    vLastDay = GetLastWeekDay(vWeekDay, pFromDate)

                    ' The ISO correction applies only when setting 117 is on and weeks start on
                    ' Monday. Week 1 is the week containing 4 January.
                    If LoadConfig(117, False, cFileConfig) = 1 AndAlso vWeekDay = 2 Then
                        'zobrazení aktuálního čísla týdne podle ISO i když nezačíná pondělím

                        vLastDay2 = New Date(vLastDay.Year, 1, 4)

                        vLastDay2 = GetLastWeekDay(vWeekDay, vLastDay2)
                        ' The correction is the ceiling-based number of 4 January's week, minus
                        ' one. It is 0 when that week ends by 7 January and 1 when it ends on the
                        ' 8th, 9th or 10th.
                        vActualCorrection = Math.Ceiling(vLastDay2.DayOfYear / 7) - 1

                        If vActualCorrection = 1 Then
                            ' The week ending 1–3 January belongs to the previous ISO year. Its
                            ' number is computed from the week before, with that year's correction
                            ' applied: 52 plus 1 or 0.
                            If Math.Ceiling(vLastDay.DayOfYear / 7) - vActualCorrection = 0 Then
                                vLastDay = vLastDay.AddDays(-7)
                                vLastDay2 = New Date(vLastDay.Year, 1, 4)
                                vLastDay2 = GetLastWeekDay(vWeekDay, vLastDay2)
                                If Math.Ceiling(vLastDay2.DayOfYear / 7) = 2 Then vActualCorrection = 0
                            Else
                                ' Later weeks are shifted down. For example, if 4 January is a
                                ' Tuesday, the week ending 16 January gives ceiling(16/7) = 3,
                                ' minus 1, which is week 2.
                                vActualCorrection = -1
                            End If
                        End If
                    Else
                        vActualCorrection = 0
                    End If
                    ' + binds tighter than &, so the correction is added to the week number before
                    ' the text is appended.
                    .LblWeekNumber.Text = vActualCorrection + Math.Ceiling(vLastDay.DayOfYear / 7) & ". " & TranslateText(69, "týden", Nothing)
                End If
            End With
        Catch ex As System.Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '########################################################################################################################
    Public Function CalendarFillingControl(pFile As String, Optional ByRef pMsg As String = Nothing) As Boolean
        ' Pomocí testu zkontroluje zdali lze otevřít kalendář
        If (File.Exists(pFile)) Then
            ' The result stays False if the file does not exist. It is False if the event table is
            ' empty, and True if events exist or the count cannot be obtained.
            Dim vValidate As Odbc.OdbcConnection
            Dim vRS As Odbc.OdbcDataReader
            Try
                OpenODBC(cConnectionMDB & pFile, vValidate)
                SelectODBC("SELECT count(*) FROM event", vValidate, vRS, False)
                If vRS.Read And Not IsDBNull(vRS(0)) Then
                    CalendarFillingControl = vRS(0) > 0
                Else
                    CalendarFillingControl = True
                End If
            Catch ex As System.Exception
                ' When the open or query fails, the file still counts as a calendar, and the
                ' optional message is shown.
                CalendarFillingControl = True
                If Not IsNothing(pMsg) Then
                    MsgBox(pMsg, MsgBoxStyle.Exclamation, gExclamation)
                    ' Because pMsg is ByRef, clearing it tells the caller that the message has
                    ' already been shown.
                    pMsg = Nothing
                End If
            Finally
                If Not IsNothing(vValidate) AndAlso vValidate.State = ConnectionState.Open Then vValidate.Close()
            End Try
        End If
    End Function

    Public Sub GenerateReportFile()
        Randomize()
        Do
            ' The "#" format adds no leading zeros, so names have from one to seven digits. The
            ' loop repeats until a name not already on disk is found.
            gReportFile = gUserPath & "REPORT" & Format(Int(Rnd(1) * 10000000), "#######") & ".MDB"
        Loop While File.Exists(gReportFile)

        Dim vCatalog As New ADOX.Catalog
        Dim vTable As New ADOX.Table
        Dim vTableHead As New ADOX.Table

        ' Create builds the Access file and returns its connection, which the catalog needs before
        ' tables can be appended.
        vCatalog.ActiveConnection = vCatalog.Create(cConnCreateMDB & gReportFile)

        With vTable
            .Name = "Event"
            With .Columns
                .Append("StartDateTime", ADOX.DataTypeEnum.adDate)
                .Append("EndDateTime", ADOX.DataTypeEnum.adDate)
                .Append("IsAllDayEvent", ADOX.DataTypeEnum.adSmallInt)
                .Append("Subject", ADOX.DataTypeEnum.adLongVarWChar)
                .Append(cTabLocation, ADOX.DataTypeEnum.adLongVarWChar)
                .Append("Body", ADOX.DataTypeEnum.adLongVarWChar)
            End With
        End With

        vCatalog.Tables.Append(vTable)

        With vTableHead
            .Name = "Head"
            With .Columns
                .Append("Name", ADOX.DataTypeEnum.adVarWChar, 255)
                .Append("Calendar", ADOX.DataTypeEnum.adVarWChar, cFileLength)
                .Append("Subject", ADOX.DataTypeEnum.adVarWChar, cTrialPeriodNewInstall)
                .Append(cTabLocation, ADOX.DataTypeEnum.adVarWChar, cTrialPeriodNewInstall)
                .Append("Start", ADOX.DataTypeEnum.adVarWChar, cTrialPeriodNewInstall)
                .Append("End", ADOX.DataTypeEnum.adVarWChar, cTrialPeriodNewInstall)
            End With
        End With

        vCatalog.Tables.Append(vTableHead)

        ' Releasing the COM references ends the use of the new file here.
        vCatalog = Nothing
        vTable = Nothing
        vTableHead = Nothing
    End Sub

    Private Function IsCalenderFile(pFullPath As String) As Boolean
        Dim vRs As Odbc.OdbcDataReader

        ' A match is a substring test against path + file, so a registered entry whose combined
        ' path contains this full path also counts.
        SelectODBC("SELECT count(*) FROM Addition" _
                & " WHERE instr(path + file, " & GetStrValue(pFullPath, "'") & ")>0", gMDBconfig, vRs, False)

        ' AndAlso stops at a failed read or a null count, and the result is then False.
        IsCalenderFile = (vRs.Read AndAlso Not IsDBNull(vRs(0)) AndAlso vRs(0) > 0)
        vRs.Close()
    End Function

    Public Sub DeleteReportFiles()
        Dim vFile As String
        ' Dir with a pattern starts the listing, and Dir() with no arguments returns the next
        ' match. An empty string ends the loop.
        vFile = Dir(gUserPath & "REPORT*.MDB")
        While vFile > ""
            ' Errors are swallowed per file, so a locked or registered report does not stop the
            ' cleanup of the rest.
            Try
                If IO.File.Exists(gUserPath & vFile) Then
                    ' Report files registered as calendars in the Addition table are kept.
                    If Not IsCalenderFile(gUserPath & vFile) Then
                        IO.File.Delete(gUserPath & vFile) 'Smazání vytvořeného souboru
                        ' The matching lock file is removed along with the database.
                        If IO.File.Exists(gUserPath & vFile.Replace(".MDB", ".LDB")) Then IO.File.Delete(gUserPath & vFile.Replace(".MDB", ".LDB")) 'Smazání vytvořeného souboru
                    End If
                End If
            Catch ex As Exception
            End Try

            vFile = Dir()
        End While
    End Sub
    '########################################################################################################################
    Public Sub SetNavigationPane(pCurrentSide As String)
        Try
            With FrmMain.Instance
                Dim gLB As ToolStripMenuItem

                ' Only the menu item whose name matches pCurrentSide stays checked. The match
                ' ignores case under Option Compare Text.
                For Each gLB In .mnuNavigationPane.DropDownItems
                    gLB.Checked = (gLB.Name = pCurrentSide)
                Next
                ' Only the left option docks the panel left; every other value docks it right.
                If pCurrentSide = .mnuLeft.Name Then
                    .PanelRight.Dock = DockStyle.Left
                Else
                    .PanelRight.Dock = DockStyle.Right
                End If
            End With
        Catch ex As System.Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '########################################################################################################################
    Public Sub SetStatusBar(Optional pAmount As Integer = -1)
        Try
            With FrmMain.Instance
                ' Tag holds the last count. Calling with the default −1 redraws the text, for
                ' example in a new language, without changing the number.
                If pAmount > -1 Then .StatusBarRemindersActual.Tag = pAmount
                .StatusBarRemindersActual.Text = TranslateText(344, "Události s aktuálním připomenutím", Nothing) & Colon() & " " & .StatusBarRemindersActual.Tag
                ' The path is shown only while a calendar data object exists and reports it is
                ' open. Otherwise the field is blank.
                .StatusBarFullPath.Text = IIf(Not (IsNothing(gCalendarData) OrElse Not gCalendarData.IsOpen), DecodePath(Nothing) & DecodeFile(Nothing), "")
            End With
        Catch ex As System.Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '########################################################################################################################
    Private Function GetCurrentMonthSetting() As Integer
        Dim vActualChoice As Object

        ' Setting 125 value 1 returns 146, value 2 returns 292, and any other value returns 0.
        vActualChoice = LoadConfig(125, False, cFileConfig)
        If vActualChoice = 1 Then
            Return 146
        ElseIf vActualChoice = 2 Then
            Return 292
        Else
            Return 0
        End If
    End Function

End Module
