' Provides module-level helpers for a calendar application: a daily server check of the
' registration state, report printing, building SQL WHERE fragments from search text, and
' computing recurrence dates for calendar events. The SQL helpers append to a ByRef query string,
' and each fragment starts with an operand such as cSqlAnd. In the recurrence code,
' GetStartRecurrence moves a start date onto the pattern; when it has to search backwards, it
' calls GetTermRecurrence, which steps occurrence by occurrence until the result is past a cutoff
' and not on a date collected by GetTabExceptions or GetTabRemindersPast. GetEventObject finds a
' CalendarEvent in the calendar control, falling back to the events of the date given by
' GetEventDate. Option Compare Text makes the Visual Basic string comparisons here
' case-insensitive.
Option Compare Text

Imports System.Globalization
Imports XtremeCalendarControl
Imports System.Data.Odbc
Imports System.Runtime.Remoting
Imports System.Text
Imports System.Web
Imports System.Environment

Partial Module [Global]

    ''' <summary>
    ''' Runs only while user value 1003 is zero. It contacts the server when value 1001 is zero,
    ''' lies in the future, or is earlier than today, so after a successful reply it asks at most
    ''' once a day. An empty reply increments counter 1002; a second empty reply stores today in
    ''' 1001 and resets the counter, which also postpones the next attempt to tomorrow.
    ''' </summary>
    Public Sub CheckConsistence()
        ' Any exception is swallowed. The stored values stay as they were at the point of failure,
        ' and the next call tries again.
        Try
            If RegisterUserValue(1003, Nothing, False, True) = 0 Then
                If RegisterUserValue(1001, Nothing, False, True) = 0 OrElse Now.Date.ToOADate < RegisterUserValue(1001, Nothing, False, True) OrElse Now.Date.ToOADate - RegisterUserValue(1001, Nothing, False, True) > 0 Then
                    ' Every parameter value is URL-encoded as UTF-8 before being joined into the
                    ' form-style query; sub_version is always sent as 0.
                    Dim vValue As String = HttpProtocol("check_consistence_utf8.php", "app=" & HttpUtility.UrlEncode(cApplicationFile, Encoding.UTF8) & "&language=" & HttpUtility.UrlEncode(CStr(LoadConfig(118, False, cFileConfig)), Encoding.UTF8) & "&country=" & HttpUtility.UrlEncode(CultureInfo.CurrentCulture.TwoLetterISOLanguageName & " - " & CultureInfo.CurrentCulture.EnglishName, Encoding.UTF8) & "&version=" & HttpUtility.UrlEncode(GetAppVersion(CStr(FrmMain.Instance.Tag)), Encoding.UTF8) & "&sub_version=" & HttpUtility.UrlEncode(0.ToString(), Encoding.UTF8) & "&serial=" & HttpUtility.UrlEncode(RegisterControlValue(cVariableControlSerialNumber, Nothing), Encoding.UTF8) & "&register=" & HttpUtility.UrlEncode(ShowWord(CStr(LoadConfig(108, False, cFileConfig)), 5), Encoding.UTF8) & "&pc_name=" & HttpUtility.UrlEncode(MachineName, Encoding.UTF8) & "&os_platform=" & HttpUtility.UrlEncode(OSVersion.Platform.ToString, Encoding.UTF8) & "&os_name=" & HttpUtility.UrlEncode(OSVersion.VersionString, Encoding.UTF8), False, Nothing)
                    If vValue = cEmptyValue Then
                        RegisterUserValue(1002, RegisterUserValue(1002, Nothing, False, True) + 1, True, True)
                        If RegisterUserValue(1002, Nothing, False, True) > 1 Then
                            RegisterUserValue(1001, Now.Date.ToOADate, True, True)
                            RegisterUserValue(1002, 0, True, True)
                        End If
                    Else
                        ' Only the first character of the reply is examined. Val returns 0 for a
                        ' non-digit character, so such a reply takes the Case 0 branch.
                        Select Case Val(Mid(vValue, 1, 1)) '代碼
                            Case 0 '0: OK
                                RegisterUserValue(1001, Now.Date.ToOADate, True, True)
                                RegisterUserValue(1002, 0, True, True)

                            ' Case 0 is tested first, so this branch catches codes 1 and 2 only.
                            Case Is < 3 '1,2: registrace byla resetována, nastaveno opětovné zkušební období
                                ' Config entry 108 is read and copied here before entries 111 and
                                ' 112 are overwritten.
                                RegisterValue(cVariableSerialNumber, ShowWord(CStr(LoadConfig(108, False, cFileConfig)), 5))
                                SaveConfig(111, HideWord(CStr(CLng(Now.Date.AddDays(-300).ToOADate + 953)), 5), cFileConfig)
                                SaveConfig(112, HideWord(CStr(Now.Date.ToOADate), 6), cFileConfig)
                                ' Storing the non-zero code in value 1003 stops all later checks,
                                ' because the guard at the top requires it to be zero.
                                RegisterUserValue(1003, Val(Mid(vValue, 1, 1)), True, True)

                            ' Codes 3 to 9 clear the failure counter without recording today, so
                            ' the next call asks the server again.
                            Case Else
                                RegisterUserValue(1002, 0, True, True)

                        End Select
                    End If
                End If
            End If
        Catch vException As Exception
        End Try
    End Sub

    'Funkce pro vytisknutí sestavy
    Public Sub PrintReport(ByVal pReader As OdbcDataReader, ByVal pTitleReport As String, ByVal pMsg As String, ByVal pPrint As Boolean)
        ' Counts the rows of the event table through gMDBreport; the report is built only when
        ' that count is positive.
        SelectODBC("SELECT count(*) FROM event", gMDBreport, pReader, False)
        ' AndAlso stops at the first failing test, so a missing row or a NULL count gives False
        ' without reading further.
        Dim vTab As Boolean = pReader.Read AndAlso Not IsDBNull(pReader(0)) AndAlso pReader(0) > 0
        gMDBreport.Dispose()
        Dim vFrm As FrmReport
        If vTab Then
            vFrm = New FrmReport
            With vFrm
                If pPrint Then
                    ' The timer runs only while ConfigureCrystalReports executes and is stopped
                    ' before printing.
                    gTimerReConnect.Start()
                    .ConfigureCrystalReports()
                    gTimerReConnect.Stop()
                    .myCrystalReportViewer.PrintReport()
                    ' In print mode the report file is removed right after printing; preview mode
                    ' keeps the form open instead.
                    .RemoveReportFile()
                Else
                    'Předání hodnot náhledu tisku
                    .Text = TranslateText(84, "Náhled tisku", Nothing) & Colon() & " " & pTitleReport
                    .Show()
                End If
            End With
        Else
            MsgBox(pMsg, MsgBoxStyle.Information, gInformation)
        End If
        ' The calendar and reminders are refreshed whenever gReviewCalendar is set, whether a
        ' report was shown, printed or refused.
        If gReviewCalendar Then
            FrmMain.Instance.InitDiare(True, False)
            ActualReminder()
        End If
    End Sub

    ''' <summary>
    ''' Text that is empty after trimming adds nothing. gBlankText yields field='' and gFillText
    ''' yields field&lt;&gt;''. Any other text becomes a bracketed instr condition built by
    ''' AndOrQuerySQL. For example, with field Subject and text abc, the appended string is
    ''' pSqlOperand followed by (instr(Subject, Q)&gt;0), where Q is GetStrValue's form of abc.
    ''' </summary>
    Public Sub StrQuerySQL(ByRef pQuerySQL As String, ByVal pField As String, ByVal pFindTxt As String, Optional ByVal pSqlOperand As String = cSqlAnd)
        pFindTxt = pFindTxt.Trim
        If pFindTxt <> "" Then
            If pFindTxt = gBlankText Then
                pQuerySQL &= pSqlOperand & pField & "=''"
            ElseIf pFindTxt = gFillText Then
                pQuerySQL &= pSqlOperand & pField & "<>''"
            Else
                pQuerySQL &= pSqlOperand & "(" & AndOrQuerySQL(pField, pFindTxt) & ")"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the search text at the two-character operators cAnd and cOr and turns each term into
    ''' instr(field, term)&gt;0, joined by cSqlAnd or cSqlOr. For example, with x, cAnd, y (four
    ''' characters), position 2 matches cAnd, giving instr(F, x)&gt;0 followed by cSqlAnd; the tail
    ''' from position 4 then adds instr(F, y)&gt;0.
    ''' </summary>
    Private Function AndOrQuerySQL(ByVal pField As String, ByVal pFindTxt As String) As String
        'Get pHrase of pCriteria. The pHrase is defined with two or multi criteria.
        Dim vQuerySQL As String = Nothing
        Dim vIndex As Integer
        Dim vBegin As Integer
        Dim vPoz As Integer

        'Get pHrase of pCriteria
        pFindTxt = pFindTxt.Trim
        ' String.LastIndexOf compares case-sensitively, regardless of Option Compare Text, while
        ' the Mid comparison in GetAndOrSQL follows Option Compare Text.
        If pFindTxt.LastIndexOf(cAnd) > -1 Or pFindTxt.LastIndexOf(cOr) > -1 Then
            ' vBegin is the 1-based start of the current term. Scanning starts at position 2, so
            ' the first term has at least one character.
            vBegin = 1
            vPoz = 2
            For vIndex = vPoz To pFindTxt.Length
                ' cAnd is tried before cOr at each position. When a match succeeds, GetAndOrSQL
                ' advances vIndex by one through ByRef, and Next adds another, which moves past
                ' both characters of the operator.
                If Not GetAndOrSQL(pField, pFindTxt, cAnd, cSqlAnd, vIndex, vBegin, vQuerySQL) Then
                    GetAndOrSQL(pField, pFindTxt, cOr, cSqlOr, vIndex, vBegin, vQuerySQL)
                End If
            Next
            ' Whatever follows the last operator becomes the final term.
            If vBegin <= pFindTxt.Length Then
                vQuerySQL &= "instr(" & pField & ", " & GetStrValue(Mid(pFindTxt, vBegin).Trim, "'") & ")>0"
            End If
        End If

        'Get default pHrase SQL for field
        If IsNothing(vQuerySQL) Then
            ' Reached when no operator was found or no split was accepted; the whole text is then
            ' one term.
            vQuerySQL = "instr(" & pField & ", " & GetStrValue(pFindTxt, "'") & ")>0"
        Else
            ' Removes a trailing operand if the built fragment ends with one, so the result can be
            ' wrapped in brackets.
            If Right(vQuerySQL, cSqlAnd.Length) = cSqlAnd Then
                vQuerySQL = Mid(vQuerySQL, 1, vQuerySQL.Length - cSqlAnd.Length)
            ElseIf Right(vQuerySQL, cSqlOr.Length) = cSqlOr Then
                vQuerySQL = Mid(vQuerySQL, 1, vQuerySQL.Length - cSqlOr.Length)
            End If
        End If

        'Return value
        Return vQuerySQL
    End Function

    ''' <summary>
    ''' Accepts an operator at pPoz only if at least one character follows it and, after the first
    ''' split, the text since the previous split is not blank. On success it appends the term plus
    ''' pOperandOut, moves pFirstPoz just past the operator and returns True. Otherwise the function
    ''' returns the default False.
    ''' </summary>
    Private Function GetAndOrSQL(ByVal pField As String, ByVal pFindTxt As String, ByVal pOperandIn As String, ByVal pOperandOut As String, ByRef pPoz As Integer, ByRef pFirstPoz As Integer, ByRef pQuerySQL As String) As Boolean
        If Mid(pFindTxt, pPoz, 2) = pOperandIn AndAlso pPoz < pFindTxt.Length - 1 AndAlso (IsNothing(pQuerySQL) OrElse (pPoz > pFirstPoz AndAlso Mid(pFindTxt, pFirstPoz, pPoz - pFirstPoz).Trim <> "")) Then
            pQuerySQL &= "instr(" & pField & ", " & GetStrValue(Mid(pFindTxt, pFirstPoz, pPoz - pFirstPoz).Trim, "'") & ")>0" & pOperandOut
            pFirstPoz = pPoz + 2
            pPoz = pPoz + 1
            Return True
        End If
    End Function

    ''' <summary>
    ''' An indeterminate checkbox adds no filter. Checked gives field=1, and unchecked gives
    ''' field&lt;&gt;1, which also matches values other than 0. The operand is always cSqlAnd.
    ''' </summary>
    Public Sub BoolQuerySQL(ByRef pQuerySQL As String, ByVal pField As String, ByVal pFindBool As CheckBox)
        If pFindBool.CheckState <> CheckState.Indeterminate Then
            pQuerySQL &= cSqlAnd & pField & IIf(pFindBool.Checked, "=", "<>") & "1"
        End If
    End Sub

    Public Sub GetTabExceptions(ByVal pEventID As Integer, ByRef pTab As DateTime())
        Dim vReaderEx As OdbcDataReader
        ' Reads the original start times of the exception rows (RecurrenceState=3) that belong to
        ' the given pattern.
        SelectODBC("SELECT RExceptionStartTimeOrig FROM event WHERE RecurrenceState=3 AND RecurrencePatternID=" & pEventID, gMDB2, vReaderEx, False)
        ' Reading stops at the first NULL value as well as at the end of the rows.
        While vReaderEx.Read AndAlso Not IsDBNull(vReaderEx(0))
            ' Appends to pTab rather than replacing it, growing the array by one element per row;
            ' a Nothing array is created with one slot.
            If IsNothing(pTab) Then
                ReDim pTab(0)
            Else
                ReDim Preserve pTab(UBound(pTab) + 1)
            End If
            pTab(UBound(pTab)) = vReaderEx(0)
        End While
        vReaderEx.Close()
    End Sub

    ''' <summary>
    ''' Appends to pTab the starts of the pattern's occurrences whose reminders are past: the Value
    ''' of each occrmd_start[i] item in the pattern's custom properties (see cBlockAllItems).
    ''' </summary>
    Public Sub GetTabRemindersPast(ByVal pPatternID As Integer, ByRef pTab As DateTime())
        Dim vCommand As New OdbcCommand("SELECT CustomPropertiesXMLData FROM recurrencepattern WHERE RecurrencePatternID=?", gMDB2)
        vCommand.Parameters.AddWithValue("RecurrencePatternID", pPatternID)
        Dim vXml As Object = vCommand.ExecuteScalar()
        ' With no pattern row or a NULL XML value, pTab is left unchanged.
        If IsNothing(vXml) OrElse IsDBNull(vXml) Then Exit Sub
        Dim vPoz As Integer = InStr(vXml, cNameItemStart)
        While vPoz > 0
            ' The value starts after Value=" and ends at the next quote.
            vPoz = InStr(vPoz, vXml, cNameValue) + Len(cNameValue) + 1
            If IsNothing(pTab) Then
                ReDim pTab(0)
            Else
                ReDim Preserve pTab(UBound(pTab) + 1)
            End If
            ' CDate parses the quoted text with the current culture's date rules.
            pTab(UBound(pTab)) = CDate(Mid(vXml, vPoz, InStr(vPoz, vXml, """") - vPoz))
            ' The next search starts from the current value, so each item is read once, in
            ' document order.
            vPoz = InStr(vPoz, vXml, cNameItemStart)
        End While
    End Sub

    ''' <summary>
    ''' Moves pStart onto the pattern and keeps its time of day. For weekly and monthly patterns it
    ''' first searches forward within the current week or month. If nothing matches there, it
    ''' searches backwards from the day before pStart, and GetTermRecurrence then steps forward one
    ''' interval from that earlier match.
    ''' </summary>
    Public Function GetStartRecurrence(ByVal pEvent As CalendarEvent, ByVal pStart As DateTime) As DateTime
        Dim vSign As Integer = 1
        Dim vIndex As Integer
        Dim vValue As DateTime = pStart
        Dim vTermRecurrence As Boolean = True

        'Get next recurrence
        With pEvent.RecurrencePattern.Options
            Select Case .RecurrenceType
                Case CalendarRecurrenceType.xtpCalendarRecurrenceDaily 'Denně
                    If .DailyEveryWeekDayOnly Then
                        ' For weekday-only daily patterns, a start on a weekend is moved forward
                        ' to Monday.
                        While vValue.DayOfWeek = DayOfWeek.Saturday Or vValue.DayOfWeek = DayOfWeek.Sunday
                            vValue = vValue.AddDays(1)
                        End While
                    End If
                Case CalendarRecurrenceType.xtpCalendarRecurrenceWeekly 'Týdně
                    Do
                        If Not vTermRecurrence Then
                            vTermRecurrence = True
                            vSign = -1
                        End If
                        ' Example: mask Monday only, start Wednesday. The forward search reaches
                        ' Sunday without a match, restarts at Tuesday and steps back to Monday.
                        ' GetTermRecurrence then returns the Monday one interval later.
                        While Not GetWeekDayCalendar(vValue, .WeeklyDayOfWeekMask)
                            If vSign = 1 AndAlso vValue.DayOfWeek = DayOfWeek.Sunday Then
                                vTermRecurrence = False
                                vValue = pStart.AddDays(-1)
                                Exit While
                            End If
                            vValue = vValue.AddDays(vSign)
                        End While
                    Loop While Not vTermRecurrence
                Case CalendarRecurrenceType.xtpCalendarRecurrenceMonthly 'Měsíčně
                    Do
                        If Not vTermRecurrence Then
                            vTermRecurrence = True
                            vSign = -1
                        End If
                        ' A MonthlyDayOfMonth of 31 matches the last day of any month, which is
                        ' detected by the next day having a smaller day number.
                        While Not ((.MonthlyDayOfMonth = 31 AndAlso vValue.Day > vValue.AddDays(1).Day) OrElse vValue.Day = .MonthlyDayOfMonth)
                            ' Example: day 10, start on the 15th. The forward search hits the
                            ' month end, restarts on the 14th, finds the 10th going back, and
                            ' GetTermRecurrence yields the 10th of the month after.
                            If vSign = 1 AndAlso vValue.AddDays(1).Month <> pStart.Month Then
                                vTermRecurrence = False
                                vValue = pStart.AddDays(-1)
                                Exit While
                            End If
                            vValue = vValue.AddDays(vSign)
                        End While
                    Loop While Not vTermRecurrence
                Case CalendarRecurrenceType.xtpCalendarRecurrenceMonthNth 'N-tý den v měsíci
                    ' Ordinal patterns are counted from the first day of the month.
                    If vValue.Day > 1 Then
                        vValue = vValue.AddDays(-vValue.Day + 1)
                    End If
                    ' WhichDay 5 means the last matching weekday: go to the first of the next
                    ' month, then step back until the mask matches.
                    If .MonthNthWhichDay = 5 Then
                        vValue = vValue.AddMonths(1)
                        Do
                            vValue = vValue.AddDays(-1)
                        Loop While Not GetWeekDayCalendar(vValue, .MonthNthWhichDayMask)
                    Else
                        vIndex = 0
                        ' OccurenceOK runs only on mask-matching days because of AndAlso, so
                        ' vIndex counts matching weekdays, not all days.
                        While Not (GetWeekDayCalendar(vValue, .MonthNthWhichDayMask) AndAlso OccurenceOK(vIndex, .MonthNthWhichDay))
                            vValue = vValue.AddDays(1)
                        End While
                    End If
                    ' An ordinal day earlier in the month than pStart makes the function step on
                    ' to the next occurrence at the end.
                    If vValue < pStart Then
                        vSign = -1
                    End If
                Case CalendarRecurrenceType.xtpCalendarRecurrenceYearly 'Ročně
                    ' If the target month and day already passed in pStart's year, next year is
                    ' used. Example: month 3 day 5 with a start on day 1 of month 6 gives day 5 of
                    ' month 3 of the following year.
                    vValue = New DateTime((vValue.AddYears(IIf(.YearlyMonthOfYear < vValue.Month Or (.YearlyMonthOfYear = vValue.Month And .YearlyDayOfMonth < vValue.Day), 1, 0))).Year, .YearlyMonthOfYear, .YearlyDayOfMonth, vValue.Hour, vValue.Minute, vValue.Second)
                Case CalendarRecurrenceType.xtpCalendarRecurrenceYearNth
                    ' The loop repeats with the next year until the nth or last weekday of the
                    ' target month falls on or after pStart.
                    Do
                        If vValue < pStart Then
                            vValue = vValue.AddYears(1)
                        End If
                        vValue = New DateTime((vValue.AddYears(IIf(.YearNthMonthOfYear < vValue.Month, 1, 0))).Year, .YearNthMonthOfYear, 1, vValue.Hour, vValue.Minute, vValue.Second)
                        If .YearNthWhichDay = 5 Then
                            vValue = vValue.AddMonths(1)
                            Do
                                vValue = vValue.AddDays(-1)
                            Loop While Not GetWeekDayCalendar(vValue, .YearNthWhichDayMask)
                        Else
                            vIndex = 0
                            While Not (GetWeekDayCalendar(vValue, .YearNthWhichDayMask) AndAlso OccurenceOK(vIndex, .YearNthWhichDay))
                                vValue = vValue.AddDays(1)
                            End While
                        End If
                    Loop While vValue < pStart
                Case Else
            End Select
        End With
        ' Only reached after a backward search; the earlier match serves as both start and cutoff,
        ' so the result is the first later occurrence.
        If vSign = -1 Then
            vValue = GetTermRecurrence(Nothing, pEvent, vValue, vValue)
        End If
        Return vValue
    End Function

    ''' <summary>
    ''' Advances at least one occurrence from pStart and keeps advancing while the result is before
    ''' pLastModification or its date appears in either date array. Only date parts are compared,
    ''' and Nothing arrays never match.
    ''' </summary>
    Public Function GetTermRecurrence(ByVal pTabExceptions As DateTime(), ByVal pEvent As CalendarEvent, ByVal pStart As DateTime, ByVal pLastModification As DateTime, Optional ByVal pTabRemindersPast As DateTime() = Nothing) As DateTime
        Dim vIndex As Integer
        Dim vValue As DateTime = pStart

        'Get next recurrence
        With pEvent.RecurrencePattern.Options
            ' If RecurrenceType is none of the listed cases, the value never changes inside the
            ' loop.
            Do
                Select Case .RecurrenceType
                    Case CalendarRecurrenceType.xtpCalendarRecurrenceDaily
                        If .DailyEveryWeekDayOnly Then
                            Do
                                ' Weekday-only patterns keep adding the interval until the result
                                ' is not a Saturday or Sunday.
                                vValue = vValue.AddDays(.DailyIntervalDays)
                            Loop While vValue.DayOfWeek = DayOfWeek.Saturday Or vValue.DayOfWeek = DayOfWeek.Sunday
                        Else
                            vValue = vValue.AddDays(.DailyIntervalDays)
                        End If
                    Case CalendarRecurrenceType.xtpCalendarRecurrenceWeekly 'Týdně
                        Do
                            ' Weeks run Monday to Sunday. After Sunday, the value goes back to
                            ' that week's Monday and then jumps WeeklyIntervalWeeks weeks;
                            ' otherwise it moves one day, until a day in the mask is reached.
                            If vValue.DayOfWeek = DayOfWeek.Sunday Then
                                vValue = vValue.AddDays(-6)
                                vValue = vValue.AddDays(.WeeklyIntervalWeeks * 7)
                            Else
                                vValue = vValue.AddDays(1)
                            End If
                        Loop While Not GetWeekDayCalendar(vValue, .WeeklyDayOfWeekMask)
                    Case CalendarRecurrenceType.xtpCalendarRecurrenceMonthly 'Měsíčně
                        Do
                            ' From a matching day it jumps MonthlyIntervalMonths; AddMonths clamps
                            ' to the month's length. With day 31, the 31st of one month becomes
                            ' the last day of a shorter month, which still matches. With day 30, a
                            ' jump into February lands on its last day, and the day-by-day walk
                            ' carries on to the 30th of the next month.
                            If .MonthlyDayOfMonth = 31 AndAlso vValue.Day > vValue.AddDays(1).Day OrElse vValue.Day = .MonthlyDayOfMonth Then
                                vValue = vValue.AddMonths(.MonthlyIntervalMonths)
                            Else
                                vValue = vValue.AddDays(1)
                            End If
                        Loop While Not ((.MonthlyDayOfMonth = 31 AndAlso vValue.Day > vValue.AddDays(1).Day) OrElse vValue.Day = .MonthlyDayOfMonth)
                    Case CalendarRecurrenceType.xtpCalendarRecurrenceMonthNth 'N-tý den v měsíci
                        If vValue.Day > 1 Then
                            vValue = vValue.AddDays(-vValue.Day + 1)
                        End If
                        If .MonthNthWhichDay = 5 Then
                            ' Last-weekday case: jump to the first of the month after the target
                            ' month, then step back to the mask.
                            vValue = vValue.AddMonths(.MonthNthIntervalMonths + 1)
                            Do
                                vValue = vValue.AddDays(-1)
                            Loop While Not GetWeekDayCalendar(vValue, .MonthNthWhichDayMask)
                        Else
                            vIndex = 0
                            vValue = vValue.AddMonths(.MonthNthIntervalMonths)
                            While Not (GetWeekDayCalendar(vValue, .MonthNthWhichDayMask) AndAlso OccurenceOK(vIndex, .MonthNthWhichDay))
                                vValue = vValue.AddDays(1)
                            End While
                        End If
                    Case CalendarRecurrenceType.xtpCalendarRecurrenceYearly 'Ročně
                        ' AddYears keeps month and day, clamping the 29th of February to the 28th
                        ' in a non-leap year.
                        vValue = vValue.AddYears(1)
                    Case CalendarRecurrenceType.xtpCalendarRecurrenceYearNth
                        If vValue.Day > 1 Then
                            vValue = vValue.AddDays(-vValue.Day + 1)
                        End If
                        If .YearNthWhichDay = 5 Then
                            ' Going one month ahead and then one year ahead, before stepping back,
                            ' finds the last matching weekday of the same month next year.
                            Dim vDate As DateTime = vValue.AddMonths(1)
                            vValue = vDate.AddYears(1)
                            Do
                                vValue = vValue.AddDays(-1)
                            Loop While Not GetWeekDayCalendar(vValue, .YearNthWhichDayMask)
                        Else
                            vIndex = 0
                            vValue = vValue.AddYears(1)
                            While Not (GetWeekDayCalendar(vValue, .YearNthWhichDayMask) AndAlso OccurenceOK(vIndex, .YearNthWhichDay))
                                vValue = vValue.AddDays(1)
                            End While
                        End If
                    Case Else
                End Select
            Loop While vValue < pLastModification OrElse (ExistException(pTabExceptions, vValue) OrElse ExistException(pTabRemindersPast, vValue))
        End With

        'Return value
        Return vValue
    End Function

    'Vím, že je stejná, jako v core v objektu Event
    Private Function OccurenceOK(ByRef pAmountOccurence As Integer, ByVal pWhichDay As Integer) As Boolean
        ' The counter is ByRef and persists across calls; the result is True exactly when it
        ' reaches the requested ordinal.
        pAmountOccurence = pAmountOccurence + 1
        Return pAmountOccurence = pWhichDay
    End Function

    ''' <summary>
    ''' Tests whether the bit for the date's weekday is set in the CalendarWeekDay mask.
    ''' </summary>
    Private Function GetWeekDayCalendar(ByVal pDate As DateTime, ByVal pWeekMask As CalendarWeekDay) As Boolean
        Dim vResultGetCalendarWeekDay As Boolean
        Select Case pDate.DayOfWeek '( 0 = Sunday, 1 = Monday, ... , 6 = Saturday).
            Case DayOfWeek.Monday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDayMonday))
            Case DayOfWeek.Tuesday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDayTuesday))
            Case DayOfWeek.Wednesday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDayWednesday))
            Case DayOfWeek.Thursday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDayThursday))
            Case DayOfWeek.Friday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDayFriday))
            Case DayOfWeek.Saturday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDaySaturday))
            Case DayOfWeek.Sunday
                vResultGetCalendarWeekDay = CBool(CInt(pWeekMask) And CInt(CalendarWeekDay.xtpCalendarDaySunday))
            Case Else
                vResultGetCalendarWeekDay = False
        End Select
        Return vResultGetCalendarWeekDay
    End Function

    Public Function ExistException(ByVal pTabExceptions As DateTime(), ByVal pGetTermRecurrence As DateTime) As Boolean
        Dim vIndex As Integer
        'Test existing exception
        ExistException = False
        If Not IsNothing(pTabExceptions) Then
            For vIndex = 0 To UBound(pTabExceptions)
                ' Only the date parts are compared, so any time on the same day counts as an
                ' exception.
                If pTabExceptions(vIndex).Date = pGetTermRecurrence.Date Then
                    ExistException = True
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Tries a direct lookup by id first. Otherwise it scans the events of the date from
    ''' GetEventDate. An event matches by equal id or, for a negative id with pEvent given, when
    ''' both are exceptions or both occurrences and they share a master event id. Without a pattern,
    ''' subject, times, busy status, label and reminder settings must all be equal instead.
    ''' </summary>
    Public Function GetEventObject(ByRef pEventItem As CalendarEvent, ByVal pEventID As Integer, Optional ByVal pEvent As CalendarEvent = Nothing) As Boolean
        Dim vFrm As FrmMain
        vFrm = FrmMain.Instance
        If IsNothing(vFrm.CalendarControl.DataProvider.GetEvent(pEventID)) Then
            ' pEventItem is the loop variable and is ByRef. When nothing matches, it is left set
            ' to the last event scanned, and the function returns False.
            For Each pEventItem In vFrm.CalendarControl.DataProvider.RetrieveDayEvents(GetEventDate(pEventID, pEvent))
                If pEventItem.Id = pEventID _
                        OrElse (pEventID < 0 AndAlso Not IsNothing(pEvent) AndAlso _
                                ((pEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException AndAlso pEventItem.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceException) _
                                OrElse (pEvent.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence AndAlso pEventItem.RecurrenceState = CalendarEventRecurrenceState.xtpCalendarRecurrenceOccurrence)) AndAlso _
                                ((Not IsNothing(pEvent.RecurrencePattern) AndAlso pEvent.RecurrencePattern.MasterEventId = pEventItem.RecurrencePattern.MasterEventId) _
                                OrElse (IsNothing(pEvent.RecurrencePattern) AndAlso pEvent.Subject = pEventItem.Subject AndAlso pEvent.StartTime = pEventItem.StartTime AndAlso pEvent.EndTime = pEventItem.EndTime AndAlso pEvent.BusyStatus = pEventItem.BusyStatus AndAlso pEvent.Label = pEventItem.Label AndAlso pEvent.Reminder = pEventItem.Reminder AndAlso pEvent.ReminderMinutesBeforeStart = pEventItem.ReminderMinutesBeforeStart))) Then
                    GetEventObject = True
                    Exit For
                End If
            Next
        Else
            'Define CalendarEvent for return value
            GetEventObject = True
            pEventItem = vFrm.CalendarControl.DataProvider.GetEvent(pEventID)
        End If
        vFrm = Nothing
    End Function

    Private Function GetEventDate(ByVal pEventID As Integer, ByVal pEvent As CalendarEvent) As DateTime
        If IsNothing(pEvent) Then
            Dim vConnect As OdbcConnection
            ' Opens its own connection when no event is given and closes it after reading.
            OpenODBC(cConnectionMDB & DecodePath(Nothing) & DecodeFile(Nothing), vConnect) 'Otevře databázi
            Dim vReader As OdbcDataReader
            SelectODBC("SELECT StartDateTime FROM event WHERE EventID=" & pEventID, vConnect, vReader, False)
            If vReader.Read Then
                GetEventDate = CDate(vReader("StartDateTime"))
            Else
                ' If no row exists for the id, the current time is used, so the day's events are
                ' searched for today.
                GetEventDate = Now
            End If
            vReader.Close()
            If Not IsNothing(vConnect) AndAlso vConnect.State = ConnectionState.Open Then
                vConnect.Close()
            End If
        Else
            GetEventDate = pEvent.StartTime
        End If
    End Function

End Module
