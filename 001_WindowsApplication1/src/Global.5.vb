' Helpers for a calendar program: they search the events database into a sorted table of
' occurrences, copy an event into the shared gCopyEvent buffer, check that an event still exists,
' post to a web script, and keep per-user registry values that the trial check compares.
' GetFindEvents reads the query rows and expands each recurring master occurrence by occurrence
' through GetStartRecurrence and GetTermRecurrence, then sorts the rows with BubbleSort.
' EventStartProcess and EventEndProcess share the gEventInProcess and gRefreshNoFinished flags, so
' callers use them as a pair around an event action. Option Compare Text makes every string "="
' and InStr in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Data.Odbc
Imports XtremeCalendarControl

Partial Module [Global]

#Region "Constants"

#End Region

#Region "Variables"

#End Region

#Region "Data"

    ''' <summary>
    ''' Takes the character at index DayOfWeek (Sunday 0 to Saturday 6) of the find form's
    ''' WeekString and passes the date when it is "1". For example, a Monday reads index 1, so
    ''' "0111110" lets only Monday to Friday through. It reads the form's WeekString, not the
    ''' pWeekString parameter, and GetFindEvents stores that value on the form only in its
    ''' pCorectForm branch.
    ''' </summary>
    Private Function CheckDayOfWeek(ByVal pDate As Date) As Boolean

        Return (CBool(FrmMain.Instance.FrmFindEvents.WeekString.Substring(CType(pDate.DayOfWeek, Integer), 1) = "1"))

    End Function

    ''' <summary>
    ''' Appends one row per matching occurrence to pTabRecurrence, which is indexed (column, row).
    ''' Column 0 holds a sort key, 1 the event id, 2 the subject, 3 the all-day flag, 4 the
    ''' occurrence date, 5 the master id and 6 the label. The array is not cleared first, so rows
    ''' the caller passes in stay, are sorted with the new ones and count toward the True result.
    ''' </summary>
    Friend Function GetFindEvents(ByRef pTabRecurrence(,) As Object, _
                                                pQuerySQL As String, _
                                                pStartDate As Date, _
                                                pEndDate As Date, _
                                                pCorectForm As Boolean, _
                                                pReminderStatus As Byte, _
                                                pWeekString As String, _
                                                Optional ByRef pProgBar As ProgressBar = Nothing) As Boolean

        Dim connMDB As OdbcConnection
        Dim dr As OdbcDataReader
        Dim OccuranceDate As Date
        Dim lEvent As CalendarEvent
        Dim lStartIDxxx As String
        Dim lEndIDxxx As String
        Dim lStartID As String
        Dim lEndID As String
        Dim lEventID As Integer
        Dim lMasterID As Integer
        Dim lTabExceptions() As Date, lTabRemindersPast() As Date
        Dim lPercent As Integer
        Dim lRecordCount As Integer
        Dim lCount As Integer
        Dim lInProcess As Boolean

        ' Opens the shared gMDB2 and a local connection to the same database file. Both are closed
        ' once the reader loop ends. connMDB carries the count and the main query.
        OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), gMDB2)
        OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), connMDB)

        If pCorectForm Then

            ' Replaces everything before the first " FROM" with a count, so "SELECT EventID,
            ' Modified FROM event WHERE x" becomes "SELECT count(*) FROM event WHERE x". The count
            ' only scales the progress bar.
            SelectODBC("SELECT count(*)" & Mid(pQuerySQL, InStr(pQuerySQL, " FROM", CompareMethod.Text)), connMDB, dr, False)
            If dr.Read Then lRecordCount = CInt(dr(0))

            dr.Close()

        End If

        SelectODBC(pQuerySQL, connMDB, dr, False)

        Do While dr.Read

            ' A row whose event cannot be loaded is skipped. It adds nothing and does not move the
            ' progress bar.
            If GetEventObject(lEvent, CInt(dr("EventID")), Nothing) Then
                If pCorectForm Then
                    With FrmMain.Instance
                        ' The first loaded row resets the bar. It either clears the visible find
                        ' form's list or creates a new FrmReminders tagged "FIND". It then stores
                        ' the search parameters on that form, where CheckDayOfWeek reads the
                        ' weekday mask.
                        If Not lInProcess Then
                            lInProcess = True
                            pProgBar.Value = 0
                            pProgBar.Visible = True
                            pProgBar.Update()
                            If Not IsNothing(.FrmFindEvents) AndAlso .FrmFindEvents.Visible Then
                                .FrmFindEvents.TabEvents.Items.Clear()
                            Else
                                .FrmFindEvents = New FrmReminders()
                                .FrmFindEvents.Tag = "FIND"
                            End If

                            With .FrmFindEvents
                                .QuerySQL = pQuerySQL
                                .StartDate = pStartDate
                                .EndDate = pEndDate
                                .ReminderStatus = pReminderStatus
                                .WeekString = pWeekString
                            End With

                        End If
                    End With

                    lCount += 1

                    ' The bar is scaled to half its range (2 * lRecordCount) and only moves after
                    ' a gain of more than 5 points. With 20 records each row is worth 2.5. Row 3
                    ' gives 7.5 and sets the bar to 8. Row 6 gives 15, which is the next value
                    ' above 13.
                    If lPercent + 5 < 100 / (2 * lRecordCount) * lCount Then
                        lPercent = CInt(100 / (2 * lRecordCount) * lCount)
                        pProgBar.Parent.Update()
                        pProgBar.Update()
                        pProgBar.Value = lPercent
                    End If
                End If

                With lEvent
                    ' A non-recurring event uses its own id for both values. A recurring one takes
                    ' lEventID from the pattern's master, and lMasterID is the master id only for
                    ' the master itself, otherwise its own id.
                    If IsNothing(.RecurrencePattern) Then
                        lEventID = .Id
                        lMasterID = .Id
                    Else
                        lEventID = .RecurrencePattern.MasterEventId
                        If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then
                            lMasterID = .RecurrencePattern.MasterEventId
                        Else
                            lMasterID = .Id
                        End If

                    End If

                    ' Rows are produced only when the resolved event id is positive.
                    If lEventID > 0 Then

                        ' Only masters are expanded into occurrences. A non-recurring event and an
                        ' occurrence or exception row each give at most one entry, dated by its
                        ' own StartTime.
                        If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster Then

                            ' Resetting both lists to Nothing keeps the exception and reminder
                            ' dates of the previous master out of this expansion.
                            Erase lTabExceptions
                            Erase lTabRemindersPast

                            With .RecurrencePattern

                                ' Joins the pattern's start date with its start time of day to
                                ' seed the first occurrence.
                                OccuranceDate = CDate(GetStartRecurrence(.MasterEvent, New Date(CInt(.StartDate.Year), CInt(.StartDate.Month), CInt(.StartDate.Day), CInt(.StartTime.Hour), CInt(.StartTime.Minute), CInt(.StartTime.Second))))

                            End With

                            GetTabExceptions(.RecurrencePattern.Id, lTabExceptions)

                            ' The past-reminder list is loaded only when filtering by reminder
                            ' status. With status 0 it stays empty.
                            If pReminderStatus > 0 Then GetTabRemindersPast(.RecurrencePattern.Id, lTabRemindersPast)

                            Do While True

                                ' Keeps going while the occurrence date is not after pEndDate and
                                ' still inside the master's end. An occurrence ending the same day
                                ' compares its date with EndTime. One crossing midnight compares
                                ' it with the date of EndTime moved back by the duration, so a
                                ' 120-minute event at 23:00 is measured two hours earlier. Any
                                ' other case stops the loop.
                                If OccuranceDate.Date <= pEndDate AndAlso (OccuranceDate.AddMinutes(.RecurrencePattern.DurationMinutes).Date = OccuranceDate.Date AndAlso OccuranceDate.Date <= .EndTime OrElse OccuranceDate.AddMinutes(.RecurrencePattern.DurationMinutes).Date > OccuranceDate.Date AndAlso OccuranceDate.Date <= .EndTime.AddMinutes(-.RecurrencePattern.DurationMinutes).Date) Then

                                    ' Besides the start date and exception dates, the reminder
                                    ' status filters the rows. Status 0 keeps everything. Status 1
                                    ' keeps occurrences at or after the row's Modified time that
                                    ' are not in the past-reminder list. Status 2 keeps exactly
                                    ' the other ones.
                                    If OccuranceDate.Date >= pStartDate AndAlso Not ExistException(lTabExceptions, OccuranceDate) AndAlso _
                                        (pReminderStatus = 0 OrElse (pReminderStatus = 1 AndAlso dr("Modified") <= OccuranceDate AndAlso Not ExistException(lTabRemindersPast, OccuranceDate)) OrElse (pReminderStatus = 2 AndAlso (dr("Modified") > OccuranceDate OrElse ExistException(lTabRemindersPast, OccuranceDate)))) Then
                                        If CheckDayOfWeek(OccuranceDate) Then

                                            ' ReDim Preserve can only grow the last dimension,
                                            ' which is why rows are the second index. The first
                                            ' append creates row 0.
                                            If IsNothing(pTabRecurrence) Then
                                                ReDim pTabRecurrence(6, 0)
                                            Else
                                                ReDim Preserve pTabRecurrence(6, UBound(pTabRecurrence, 2) + 1)
                                            End If

                                            pTabRecurrence(1, UBound(pTabRecurrence, 2)) = lEventID
                                            pTabRecurrence(2, UBound(pTabRecurrence, 2)) = .Subject
                                            pTabRecurrence(3, UBound(pTabRecurrence, 2)) = .AllDayEvent
                                            pTabRecurrence(4, UBound(pTabRecurrence, 2)) = OccuranceDate
                                            ' The day part is the whole OLE date plus 10^10, and
                                            ' the time part is (1 + fraction of the day) * 10^10,
                                            ' so both are fixed 11-digit strings. For example, 1
                                            ' Jan 2020 12:00 has OADate 43831.5 and gives
                                            ' "10000043831" & "15000000000" & subject. Compared as
                                            ' text, the key orders by date, then time, then
                                            ' subject.
                                            lStartIDxxx = Math.Truncate(OccuranceDate.ToOADate) + 10 ^ 10
                                            lEndIDxxx = Math.Round((1 + OccuranceDate.ToOADate - Math.Truncate(OccuranceDate.ToOADate)) * 10 ^ 10)
                                            pTabRecurrence(0, UBound(pTabRecurrence, 2)) = lStartIDxxx & lEndIDxxx & .Subject
                                            pTabRecurrence(5, UBound(pTabRecurrence, 2)) = lMasterID   '--> pro aktualizace obrazovky, kdy se nemusi offline prace zapisovat 
                                            pTabRecurrence(6, UBound(pTabRecurrence, 2)) = .Label
                                        End If

                                    End If

                                Else
                                    Exit Do
                                End If

                                ' The next occurrence comes from GetTermRecurrence, which is given
                                ' the exception list, the master event, the current occurrence and
                                ' pStartDate.
                                OccuranceDate = GetTermRecurrence(lTabExceptions, .RecurrencePattern.MasterEvent, OccuranceDate, pStartDate, Nothing)

                            Loop

                        Else
                            ' A single-dated entry is kept for reminder status 0 or 1 when its
                            ' start date is in range. Modified is not compared here, but the
                            ' weekday mask still applies.
                            If pReminderStatus < 2 AndAlso (.StartTime.Date >= pStartDate AndAlso .StartTime.Date <= pEndDate) Then
                                If CheckDayOfWeek(.StartTime) Then
                                    If IsNothing(pTabRecurrence) Then
                                        ReDim pTabRecurrence(6, 0)
                                    Else
                                        ReDim Preserve pTabRecurrence(6, UBound(pTabRecurrence, 2) + 1)
                                    End If

                                    pTabRecurrence(1, UBound(pTabRecurrence, 2)) = lEventID
                                    pTabRecurrence(2, UBound(pTabRecurrence, 2)) = .Subject
                                    pTabRecurrence(3, UBound(pTabRecurrence, 2)) = .AllDayEvent
                                    pTabRecurrence(4, UBound(pTabRecurrence, 2)) = .StartTime
                                    ' Builds the same fixed-width key as in the recurring branch,
                                    ' so both kinds of rows sort together.
                                    lStartID = Math.Truncate(.StartTime.ToOADate) + 10 ^ 10
                                    lEndID = Math.Round((1 + .StartTime.ToOADate - Math.Truncate(.StartTime.ToOADate)) * 10 ^ 10)
                                    pTabRecurrence(0, UBound(pTabRecurrence, 2)) = lStartID & lEndID & .Subject
                                    pTabRecurrence(5, UBound(pTabRecurrence, 2)) = lMasterID   '--> pro aktualizace obrazovky, kdy se nemusi offline prace zapisovat 
                                    pTabRecurrence(6, UBound(pTabRecurrence, 2)) = .Label

                                End If
                            End If
                        End If


                    End If
                End With
            End If

        Loop


        If Not IsNothing(connMDB) AndAlso connMDB.State = ConnectionState.Open Then connMDB.Close()
        If Not IsNothing(gMDB2) AndAlso gMDB2.State = ConnectionState.Open Then gMDB2.Close()

        ' The whole table is sorted after loading, including rows that were in the array before
        ' the call.
        BubbleSort(pTabRecurrence)

        Return (Not IsNothing(pTabRecurrence))

    End Function

    ''' <summary>
    ''' Copies an event's fields into the global gCopyEvent and enables the insert menu items. When
    ''' pCopyForm is False, start, end and all-day come straight from the passed event. When it is
    ''' True, they come from the branches below, and for recurring events they are rebuilt from the
    ''' master and the pattern duration.
    ''' </summary>
    Friend Sub RefreshCopyEvent(ByVal pEventObject As CalendarEvent, ByVal pCopyForm As Boolean)

        With FrmMain.Instance
            With pEventObject

                gCopyEvent.Subject = .Subject
                gCopyEvent.Location = .Location
                gCopyEvent.Body = .Body
                If Not pCopyForm Then
                    gCopyEvent.StartTime = .StartTime
                    gCopyEvent.EndTime = .EndTime
                    gCopyEvent.AllDayEvent = .AllDayEvent
                End If
                gCopyEvent.ReminderMinutesBeforeStart = .ReminderMinutesBeforeStart
                gCopyEvent.Label = .Label
                gCopyEvent.BusyStatus = CInt(.BusyStatus)

                ' Non-recurring events and exceptions keep their own reminder and times.
                If .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceNotRecurring OrElse .RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException Then

                    gCopyEvent.Reminder = .Reminder
                    If pCopyForm Then
                        gCopyEvent.StartTime = .StartTime
                        gCopyEvent.EndTime = .EndTime
                        gCopyEvent.AllDayEvent = .AllDayEvent
                    End If

                Else

                    ' If the recurring event has no loaded master, its own start is used and the
                    ' end is that start plus the pattern duration.
                    If IsNothing(.RecurrencePattern.MasterEvent) Then

                        gCopyEvent.Reminder = .Reminder
                        If pCopyForm Then
                            gCopyEvent.StartTime = .StartTime
                            gCopyEvent.EndTime = gCopyEvent.StartTime.AddMinutes(.RecurrencePattern.DurationMinutes)
                            gCopyEvent.AllDayEvent = .AllDayEvent
                        End If

                    Else
                        ' Takes the reminder from the event when pCopyForm is True, otherwise from
                        ' the master. The times follow the master, so a master starting at 9:00
                        ' with 90 minutes gives an end of 10:30.
                        gCopyEvent.Reminder = If(pCopyForm, .Reminder, .RecurrencePattern.MasterEvent.Reminder)
                        If pCopyForm Then
                            gCopyEvent.StartTime = .RecurrencePattern.MasterEvent.StartTime
                            gCopyEvent.EndTime = gCopyEvent.StartTime.AddMinutes(.RecurrencePattern.DurationMinutes)
                            gCopyEvent.AllDayEvent = .RecurrencePattern.MasterEvent.AllDayEvent
                        End If
                    End If

                End If

            End With

            ' The insert menus are enabled only after the buffer has been filled.
            .mnuInsertEvent.Enabled = True
            .mnuInsertEventPeriod.Enabled = True

        End With

    End Sub

    ''' <summary>
    ''' Counts event rows with this id that are not deleted recurrence exceptions, on a separate
    ''' connection. The result is True only when the count is exactly 1. A count of 0 or more than
    ''' 1, an empty result or a DBNull gives False and shows pMsg, which defaults to translated text
    ''' 86. pID is an Integer, so the SQL gets only digits.
    ''' </summary>
    Friend Function ControlEventExist(ByVal pID As Integer, Optional ByVal pMsg As String = Nothing) As Boolean

        Dim LrConn As OdbcConnection
        Dim LrDR As OdbcDataReader

        If IsNothing(pMsg) Then pMsg = TranslateText(86, "Vámi zvolená událost již neexistuje! Aktualizujte plánovací kalendář!", Nothing)

        OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), LrConn)

        SelectODBC("SELECT count(*) FROM event WHERE ISRecurrenceExceptionDeleted=0 AND EventID=" & pID, LrConn, LrDR, False)

        If LrDR.Read AndAlso Not IsDBNull(LrDR(0)) Then
            ControlEventExist = CBool(LrDR(0) = 1)
        Else
            ControlEventExist = False
        End If

        If Not IsNothing(LrConn) AndAlso LrConn.State = ConnectionState.Open Then LrConn.Close()

        ' Every False result shows the message, so callers that test silently must not use this
        ' function.
        If Not ControlEventExist Then MsgBox(pMsg, MsgBoxStyle.Information, gInformation)

    End Function

#End Region

#Region "Registers"

    ''' <summary>
    ''' Posts pParam as UTF-8 form data to gDomain &amp; "/application/" &amp; pScript, with
    ''' 5-second timeouts. It returns the response body. It returns cEmptyValue when the body
    ''' contains that marker anywhere or when any exception occurs.
    ''' </summary>
    Friend Function HttpProtocol(ByVal pScript As String, ByVal pParam As String, Optional ByVal pManual As Boolean = True, Optional ByVal pForm As Form = Nothing) As String

        Dim lReq As Net.HttpWebRequest
        Dim lResp As Net.HttpWebResponse
        Dim lStr As String
        Dim lByte As Byte()
        Dim lRead As StreamReader

        Try
            lReq = CType(Net.WebRequest.Create(gDomain & "/application/" & pScript), Net.HttpWebRequest)
            With lReq
                .ContentType = "application/x-www-form-urlencoded"
                .ContentLength = pParam.Length
                .Method = "POST"
                .AllowAutoRedirect = True
                .ReadWriteTimeout = 5000
                .Timeout = 5000
                lByte = System.Text.Encoding.UTF8.GetBytes(pParam)
                .GetRequestStream().Write(lByte, 0, lByte.Length)
                .GetRequestStream().Close()
                lResp = CType(.GetResponse, Net.HttpWebResponse)
            End With

            lRead = New StreamReader(lResp.GetResponseStream, System.Text.Encoding.UTF8)
            Using lRead
                lStr = lRead.ReadToEnd
            End Using
            lResp.Close()

            ' The marker only has to appear somewhere in the body, not as the whole body, for the
            ' result to become cEmptyValue.
            If InStr(lStr, cEmptyValue) > 0 Then

                HttpProtocol = cEmptyValue

            Else
                HttpProtocol = lStr
            End If


        Catch ex As Exception
            HttpProtocol = cEmptyValue

        Finally
            '------------------------------------------------
            If Not IsNothing(pForm) AndAlso pForm.Visible Then pForm.Close()

            ' Finally runs after the Try or Catch has set the return value, so it sees the failure
            ' marker. It closes pForm if shown, then reports the failure only when pManual is
            ' True.
            If HttpProtocol = cEmptyValue AndAlso pManual Then
                MsgBox(
                       TranslateText(412, "Nelze navázat spojení na internetový server ""#""!", Nothing).Replace("#", gApplicationLink),
                       MsgBoxStyle.Exclamation,
                       gExclamation
                       )
            End If
        End Try

    End Function

    ''' <summary>
    ''' Works on HKCU\Software\cRegisterName and creates that key when it is missing. A given pValue
    ''' is written only when the name is absent or pWrite is True, so without pWrite it only seeds a
    ''' default. Reads return 0 or "" when absent, depending on pInt. Otherwise they return Val of
    ''' the value as Long ("12abc" gives 12) or the raw value.
    ''' </summary>
    Friend Function RegisterUserValue(ByVal pVariable As String, Optional ByVal pValue As String = Nothing, Optional ByVal pWrite As Boolean = False, Optional ByVal pInt As Boolean = True) As Object

        Dim lControl As Boolean
        Dim lReg As Microsoft.Win32.RegistryKey
        Dim lName As String

        lReg = Microsoft.Win32.Registry.CurrentUser

        With lReg

            lReg = .OpenSubKey("Software", True)

            ' The key is looked up by name first because OpenSubKey on a missing key gives no key
            ' to write to.
            For Each lName In lReg.GetSubKeyNames
                If lName = cRegisterName Then
                    lControl = True
                    Exit For
                End If
            Next

            If Not lControl Then lReg.CreateSubKey(cRegisterName)

            lReg = lReg.OpenSubKey(cRegisterName, True)

            If Not IsNothing(pValue) AndAlso (lReg.GetValue(pVariable, "null") = "null" OrElse pWrite) Then
                lReg.SetValue(pVariable, pValue)
            End If

            ' The "null" default marks an absent value. Because comparison is case-insensitive, a
            ' stored "null" or "NULL" also reads as absent.
            If lReg.GetValue(pVariable, "null") = "null" Then
                If pInt Then
                    RegisterUserValue = 0
                Else
                    RegisterUserValue = ""
                End If
            Else
                If pInt Then
                    RegisterUserValue = CLng(Val(lReg.GetValue(pVariable, "0")))
                Else
                    RegisterUserValue = lReg.GetValue(pVariable, "")
                End If
            End If

        End With

    End Function

    ''' <summary>
    ''' Uses the same key as RegisterUserValue. A value is stored through HideWord(…, 4) and read
    ''' back through ShowWord(…, 4). An absent value or a stored "0" returns "0" without going
    ''' through ShowWord.
    ''' </summary>
    Friend Function RegisterValue(ByVal pVariable As String, Optional ByVal pValue As String = Nothing) As String

        Dim lControl As Boolean
        Dim lReg As Microsoft.Win32.RegistryKey
        Dim lName As String

        lReg = Microsoft.Win32.Registry.CurrentUser

        With lReg

            lReg = .OpenSubKey("Software", True)

            For Each lName In lReg.GetSubKeyNames
                If lName = cRegisterName Then
                    lControl = True
                    Exit For
                End If
            Next

            If Not lControl Then lReg.CreateSubKey(cRegisterName)

            lReg = lReg.OpenSubKey(cRegisterName, True)

            If Not IsNothing(pValue) Then lReg.SetValue(pVariable, HideWord(pValue, 4))
            If lReg.GetValue(pVariable, "0") = "0" Then
                RegisterValue = "0"
            Else
                RegisterValue = ShowWord(CStr(lReg.GetValue(pVariable, "0")), 4)
            End If

        End With

    End Function

    ''' <summary>
    ''' Looks under HKCU\Software\Microsoft for the first of three candidate keys that has the
    ''' cSubFolderControlSerialNumber child. While searching, the return variable collects the names
    ''' of candidates that exist without that child. It serves only as scratch until it is
    ''' overwritten at the end.
    ''' </summary>
    Friend Function RegisterControlValue(ByVal pVariable As String, Optional ByVal pValue As String = Nothing) As String

        Dim lControl As Boolean
        Dim lValue As String
        Dim lReg As Microsoft.Win32.RegistryKey
        Dim lName As String

        lReg = Microsoft.Win32.Registry.CurrentUser
        ' Software is opened read-only, and only Microsoft is opened writable for creating keys.
        lReg = lReg.OpenSubKey("Software", False).OpenSubKey("Microsoft", True)

        For Each lName In lReg.GetSubKeyNames

            If (lName = cFolderControlSerialNumber1 OrElse lName = cFolderControlSerialNumber2 OrElse lName = cFolderControlSerialNumber3) Then
                For Each lValue In lReg.OpenSubKey(lName, False).GetSubKeyNames
                    If lValue = cSubFolderControlSerialNumber Then
                        lControl = True
                        Exit For
                    End If
                Next

                If lControl Then
                    Exit For
                Else
                    RegisterControlValue += lName
                End If

            End If


        Next

        If Not lControl Then
            ' When no candidate has the child, this picks the first candidate not already present,
            ' in order 1, 2, 3. It is Nothing when none existed, which gives candidate 1.
            If IsNothing(RegisterControlValue) OrElse InStr(RegisterControlValue, cFolderControlSerialNumber1) = 0 Then
                lName = cFolderControlSerialNumber1
            ElseIf InStr(RegisterControlValue, cFolderControlSerialNumber2) = 0 Then
                lName = cFolderControlSerialNumber2
            Else
                lName = cFolderControlSerialNumber3
            End If

            lReg.CreateSubKey(lName)

        End If

        lReg = lReg.OpenSubKey(lName, True)

        lControl = False
        For Each lName In lReg.GetSubKeyNames
            If lName = cSubFolderControlSerialNumber Then
                lControl = True
                Exit For
            End If
        Next

        If Not lControl Then
            lReg.CreateSubKey(cSubFolderControlSerialNumber)
        End If

        lReg = lReg.OpenSubKey(cSubFolderControlSerialNumber, True)

        ' Stores the number minus a fixed offset, and reading adds the offset back. "1000000000"
        ' is stored as 12345679 and read back as "1000000000". An absent value or a stored "0"
        ' reads as "0".
        If Not IsNothing(pValue) Then lReg.SetValue(pVariable, CLng(CDbl(pValue) - 987654321))
        If lReg.GetValue(pVariable, "0") = "0" Then
            RegisterControlValue = "0"
        Else
            RegisterControlValue = CStr(CType(Val(lReg.GetValue(pVariable, "0")), Long) + 987654321)
        End If

    End Function

#End Region

    ''' <summary>
    ''' Returns False when pStart is set and AppId is False, or when InstallCrystalReport is False
    ''' and FrmFreeWin is missing or hidden. Otherwise it returns True. AndAlso binds tighter than
    ''' OrElse here.
    ''' </summary>
    Friend Function IsStartEndTrial(Optional ByVal pStart As Boolean = True) As Boolean

        With FrmMain.Instance

            IsStartEndTrial = Not (pStart AndAlso Not AppId OrElse Not InstallCrystalReport AndAlso (IsNothing(.FrmFreeWin) OrElse Not .FrmFreeWin.Visible))

        End With

    End Function

    ''' <summary>
    ''' If an action is already running, this returns True at once, so nested calls pass through.
    ''' Otherwise it sets gEventInProcess before any check, so even a False result needs
    ''' EventEndProcess to clear it.
    ''' </summary>
    Friend Function EventStartProcess() As Boolean

        EventStartProcess = True

        If Not gEventInProcess Then

            gEventInProcess = True
            gRefreshNoFinished = False

            EventStartProcess = IsActiveCalendar(True, True)

            With FrmMain.Instance

                ' A recurring-type context event with no pattern is reloaded by id. If that fails,
                ' the context is dropped and the result is False.
                If EventStartProcess AndAlso Not IsNothing(.ContextEvent) AndAlso _
                (.ContextEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceMaster OrElse .ContextEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence OrElse .ContextEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException) AndAlso IsNothing(.ContextEvent.RecurrencePattern) Then

                    If Not GetEventObject(.ContextEvent, .ContextEvent.Id, .ContextEvent) Then

                        EventStartProcess = False
                        .ContextEvent = Nothing

                    End If

                End If

            End With

        End If

    End Function

    ''' <summary>
    ''' Runs a deferred refresh if gRefreshNoFinished is set, then clears the context event and both
    ''' flags.
    ''' </summary>
    Friend Sub EventEndProcess()

        With FrmMain.Instance
            If gRefreshNoFinished Then FrmMain.Instance.RefreshActualCalendar(True, True)
            .ContextEvent = Nothing
        End With

        gRefreshNoFinished = False
        gEventInProcess = False

    End Sub

    Friend Function IsActiveCalendar(Optional ByVal pMessage As Boolean = True, _
                                                Optional ByVal pRefresh As Boolean = True) As Boolean

        ' The file check shows its own message only when pMessage is set and pRefresh is not. With
        ' pRefresh, the message choice passes to RefreshActualCalendar, whose result becomes the
        ' answer.
        IsActiveCalendar = (IsCalendarFile(DecodePath(Nothing), DecodeFile(Nothing), pMessage AndAlso Not pRefresh, False, True) AndAlso Not IsNothing(gCalendarData) AndAlso gCalendarData.IsOpen)
        If Not IsActiveCalendar AndAlso pRefresh Then IsActiveCalendar = FrmMain.Instance.RefreshActualCalendar(pMessage, True)

    End Function

    ''' <summary>
    ''' Copies a default file from gLocalPath to gUserPath only when the source exists and the user
    ''' copy does not, so a user copy is never overwritten. The paths are joined by plain
    ''' concatenation, so both must end with a separator.
    ''' </summary>
    Friend Sub CopyConfigFile(ByVal pFile As String)

        If File.Exists(gLocalPath & pFile) AndAlso File.Exists(gUserPath & pFile) = False Then
            File.Copy(gLocalPath & pFile, gUserPath & pFile)
        End If

    End Sub

    ''' <summary>
    ''' Returns True if any check fails: the trial constant, a length other than 10, either registry
    ''' copy of the serial number differing, or IsNewVersionHigher(109, False). Reading the copies
    ''' creates their registry keys when they are missing.
    ''' </summary>
    Friend Function IsTrial(ByVal pRegisterNumber As String, ByVal pSerialNumber As String) As Boolean

        'Kontrola na nalezeni vazby s registraci a ovladacim cislem
        IsTrial = (pRegisterNumber = cTrial _
                        OrElse pRegisterNumber.Length <> 10 _
                        OrElse pSerialNumber <> RegisterValue(cVariableSerialNumber, Nothing) _
                        OrElse pSerialNumber <> RegisterControlValue(cVariableControlSerialNumber, Nothing) _
                        OrElse IsNewVersionHigher(109, False))

    End Function

End Module
