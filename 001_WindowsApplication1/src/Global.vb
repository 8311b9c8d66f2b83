' Holds the state that the whole application shares: table names, config file names, text lengths,
' timers, ODBC connections and the XML templates used for recurring reminders. It also provides
' helper routines that forms call. SetTimer waits for a given time while the message loop keeps
' running. SetRefreshCalendar starts or stops the refresh timer from stored configuration. Two
' exchange sorts order Object arrays. SaveLocationsList, SaveLocation and ControlLocationIndex
' keep locations in the Location table and maintain a sorted random-access index over the location
' file. DayTerm and GetFamousError build display text. Option Compare Text makes every = and >
' string comparison here case-insensitive, and that includes the sorts.
Option Compare Text
Imports System.Web
Imports System.Runtime.InteropServices
Imports System.Data.Odbc
Imports System.IO
Imports XtremeCalendarControl

Partial Module [Global]
    'Application installation
    Public gReviewCalendar As Boolean
    Public gCopyEvent As New CopyEventType
    ''' <summary>
    ''' Initializers that read Now.Date run once, when the module is first used, so these fields
    ''' hold the start-up date rather than the current date.
    ''' </summary>
    Public gEndDateFindFilter As DateTime = Now.Date
    'application version
    Public Const cSubVersion As Integer = 0
    Public gCurrentVersion As Boolean = True
    Public Const cAppVersion As String = "Version=100"
    'application name and EXE file name
    Public Const cRegisterName As String = "BRARAVEL DayOrganizer"
    Public Const cApplicationFile As String = "dayorganizer.exe"
    Public Const cCrystalUpdateFile As String = "CRRedist2008_x86.msi" 'the file copied in installer
    'trial period
    Public gActualTrialPeriod As DateTime = Now.Date 'Date with trialPeriod
    Public Const cFree As String = "###FreeFreeFree###"
    Public Const cTrial As String = "97531"
    Public Const cTrialPeriodFirst As Integer = 50
    Public Const cTrialPeriodNewInstall As Integer = 40
    Public Const cTrialPeriodUpdateBig As Integer = 20
    Public Const cTrialPeriodUpdateSmall As Integer = 10
    Public Const cActivationPeriod As Integer = 20
    'information criteria
    Public Const cLimitToEnd As Integer = 15 'dayz
    Public Const cLimitToLastEnd As Integer = 8 'days
    'SQL variables
    Public Const cAnd As String = "&&"
    Public Const cOr As String = "||"
    Public Const cSqlAnd As String = " AND "
    Public Const cSqlOr As String = " OR "
    Public Const cEmptyValue As String = "$#$#$#"
    'database tables
    Public Const cTabAddition As String = "Addition"
    Public Const cTabLocation As String = "Location"
    Public Const cTabType As String = "Type"
    Public Const cTabType2 As String = "Type2"
    Public Const cTabAttribute As String = "Attribute"
    Public Const cTabAttribute2 As String = "Attribute2"
    Public Const cTabAttribute2Color As String = "Attribute2Color"
    Public Const cTabReminders As String = "Reminders"
    Public Const cTabReminders2 As String = "Reminders2"
    Public Const cTabPrint As String = "Print"
    Public Const cTabFilter As String = "Filter"
    Public Const cTabFilter2 As String = "Filter2"
    Public Const cTabFilter3 As String = "Filter3"
    Public Const cTabConfigDatabase As String = "ConfigDatabase"
    'configuration files
    Public Const cFilePrintOption As String = "PRINT.CFG"
    Public Const cFileConfig As String = "VALUES.CFG"
    Public Const cFile2Config As String = "VALUES2.CFG"
    'menu variables
    Public gActualIcon As Icon = My.Resources.DayOrganizer3
    Public gHelpIcon As Icon = My.Resources.help
    Public gActualDateGoToDate As DateTime = Now.Date
    Public gEventInProcess As Boolean = False
    Public gRefreshNoFinished As Boolean = False
    'menu folder variable
    Public gUserPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\BRARAVEL\DayOrganizer\"
    'serial number 
    Public Const cCorrectPeriodConfig As Integer = 953
    Public Const cCorrectPeriodRegister As Integer = 359
    Public Const cVariableSerialNumber As String = "oter"
    Public Const cVariableTrialStartDate As String = "satu"
    Public Const cVariableVersion As String = "aroh"
    Public Const cFolderControlSerialNumber1 As String = "Domes"
    Public Const cFolderControlSerialNumber2 As String = "Medos"
    Public Const cFolderControlSerialNumber3 As String = "Emdos"
    Public Const cSubFolderControlSerialNumber As String = "OptimizeFunction"
    Public Const cVariableControlSerialNumber As String = "Handler"
    Public Const cCorrectSerialNumber As Integer = 987654321
    'function parameters 
    Public Const cStart As Integer = Asc("0")
    Public Const cEnd As Integer = Asc("z")
    Public Const cKeyLength As Integer = 30
    'calendars main parameters
    Public Const cAutomatParameter As String = "/automat"
    Public Const cSelChar As String = "»"
    Public gCalendarPath As String
    Public gFileEventType As String
    Public gFileEventAttribute As String
    Public gFileReminders As String
    Public gFileAddition As String
    Public gFileError As String
    Public gFileLocation As String
    Public gFileLocationIndex As String
    Public gSoundsPath As String
    Public gReportFile As String
    Public gConfigFile As String
    Public gCalendarData As CalendarDataProvider 'global resprezentant of calendardata
    Public gMDB As OdbcConnection
    Public gMDB2 As OdbcConnection
    Public gMDBreport As OdbcConnection
    Public gMDBconfig As OdbcConnection
    'other parameters
    Public Const cDefaultCalendarFont As String = "Arial"
    Public Const cDefaultAnalogClockFont As String = "Tahoma"
    Public Const cDefaultCalendarSize As Integer = 10
    'special variable for IDEvent
    Public Const cTmpID As Integer = -999
    'system variables
    Public Const cExit As String = "EXIT"
    Public gDefinitionAlias As String
    Public gDefinitionName As String
    Public Const cInitLocationForm As Integer = -999
    'Default variables length
    Public Const cCountryLength As Integer = 3
    Public Const cTextLength As Integer = 100
    Public Const cTextLongLength As Integer = 200
    Public Const cPathLength As Integer = 100
    Public Const cFileLength As Integer = 44
    Public Const cConfigLength As Integer = 200
    Public Const cMaxHideWordLenght As Byte = 50
    'actual constant variables
    Public Const cConfigConstant As Byte = 6
    Public Const cRegisterConstant As Byte = 4
    Public gModifiedEditEvent As String
    Public gTabModifiedEventReminder(,) As Double
    Public gSaveEventTime As Double = 0
    Public Const cMaxSecondsFromLastSaveEvent As Integer = 5
    'refresh calendar variables
    Public gTabPathCalendars(,) As String
    ''' <summary>
    ''' Only SetRefreshCalendar in this module starts or stops this timer, using the stored
    ''' configuration.
    ''' </summary>
    Public gTimerRefresh As New System.Windows.Forms.Timer
    'trial period calendar
    Public gTimerControlTrialPeriod As New System.Windows.Forms.Timer
    Public gTimerReConnect As New System.Windows.Forms.Timer
    Public gTimerTrayBar As New System.Windows.Forms.Timer()
    Public gTimerCallDefinition As New System.Windows.Forms.Timer()

    'Occurrence constant of repeated events
    Public gRepeatPeriod As DateTime
    '*********************************************************
    'Public Constants
    '*********************************************************
    Public Const cTicks As Double = 3000000000.0# '300Sec = 5 mins
    ''' <summary>
    ''' The step constants count units of the 5-minute cTicks period: 3 units is 15 minutes, 6 is 30
    ''' and 12 is 60.
    ''' </summary>
    Public Const c5min As Integer = 1
    Public Const c15min As Integer = 3
    Public Const c30min As Integer = 6
    Public Const c60min As Integer = 12
    Public Const cMaxOccurences As Integer = 999
    'occurrence custom properties
    Public Const cCustomPropertiesNode As String = "CustomProperty"
    Public Const cCustomPropertySavedModified As String = "SavedModified"
    Public Const cNameItemStart As String = "occrmd_start["
    Public Const cNameItemCount As String = "occrmd_count"
    Public Const cNameValue As String = "Value="
    Public Const cNameVariantType As String = "VariantType="
    Public Const cBlockEndItems As String = "</CustomProperties>"
    ''' <summary>
    ''' The templates below contain the tokens OINDEX, VSTART and VEND, which match these constants,
    ''' so one template serves any occurrence once those tokens are substituted.
    ''' </summary>
    Public Const cBlockIndex As String = "OINDEX"
    Public Const cBlockEnd As String = "VEND"
    Public Const cBlockStart As String = "VSTART"
    Public Const cBlockAllItemsEnd As String = "<CustomProperty Name=""*xtp*occrmd_end[OINDEX]"""
    Public Const cBlockAllItemsStart As String = "<CustomProperty Name=""*xtp*occrmd_start[OINDEX]"""
    Public Const cBlockAllItemsIndex As String = "<CustomProperty Name=""*xtp*occrmd_isreminder[OINDEX]"" VariantType=""3""/>"
    ''' <summary>
    ''' Joins the end, start and isreminder entries for one occurrence index into a single fragment,
    ''' in that order.
    ''' </summary>
    Public Const cBlockAllItems As String = "<CustomProperty Name=""*xtp*occrmd_end[OINDEX]"" Value=""VEND"" VariantType=""7""/>" & _
                                     "<CustomProperty Name=""*xtp*occrmd_start[OINDEX]"" Value=""VSTART"" VariantType=""7""/>" & _
                                     "<CustomProperty Name=""*xtp*occrmd_isreminder[OINDEX]"" VariantType=""3""/>"
    'my timer
    Private TimerStop As Boolean
    Private TimerItem As New System.Windows.Forms.Timer
    Private CurrentDate As DateTime
    'application started
    Public AppStarted As Boolean = True
    Public AppId As Boolean = True
    'connection string
    Public Const cConnCreateMDB As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="
    Public Const cConnectionMDB As String = "Driver={Microsoft Access Driver (*.mdb)};DBQ="
    'installation
    Public InstallCrystalReport As Boolean = True

#Region "DayOrganizer TIMER ITEM"
    'Timer for refresh calendar
    Public Sub RefreshSelect(ByVal sender As Object)
        Dim i As Integer
        If Not IsNothing(sender.FocusedItem) AndAlso sender.FocusedItem.Index > -1 AndAlso sender.SelectedItems.Count = 0 Then i = 1
        ' i stays 0 unless the condition above held, and If treats the nonzero 1 as True.
        If i Then sender.Items(sender.FocusedItem.Index).Selected = False
    End Sub
    ''' <summary>
    ''' The first stored value decides whether auto-refresh is on, and the second becomes the
    ''' interval in milliseconds, because Timer.Interval uses milliseconds.
    ''' </summary>
    Public Sub SetRefreshCalendar()
        If LoadConfig(83, False, cFileConfig) Then
            gTimerRefresh.Interval = LoadConfig(84, False, cFileConfig)
            gTimerRefresh.Start()
        Else
            gTimerRefresh.Stop()
        End If
    End Sub
    ''' <summary>
    ''' Handles TimerItem's Tick. It stops the timer so it fires only once per wait, then releases
    ''' the loop in SetTimer.
    ''' </summary>
    Private Sub StopTimer(ByVal myObject As System.Object, ByVal myEventArgs As System.EventArgs)
        TimerItem.Stop()
        TimerStop = True
    End Sub
    ''' <summary>
    ''' pInterval is in milliseconds. In the busy-wait branch, DateAndTime.Timer counts seconds
    ''' since midnight, so a call with 1500 sets the finish time to the current seconds plus 1.5.
    ''' </summary>
    Public Sub SetTimer(ByVal pInterval As Integer, Optional ByVal pOtherwise As Boolean = False)
        '****************************************************************************
        'set timer item interval
        'if pOtherwise = True then timer is make by a waiting loop
        '****************************************************************************
        If pOtherwise Then
            Dim lFinishTimer As Double = DateAndTime.Timer + (pInterval / 1000)
            Do Until DateAndTime.Timer >= lFinishTimer
            Loop
        Else
            ' The handler is attached for this wait only and removed afterwards, so repeated calls
            ' never stack several handlers on the shared timer.
            AddHandler TimerItem.Tick, AddressOf StopTimer
            TimerStop = False
            TimerItem.Interval = pInterval
            TimerItem.Start()
            Do Until TimerStop
                ' DoEvents lets the Tick message arrive and keeps the UI responsive. Because of
                ' this, other event handlers can also run before SetTimer returns.
                System.Windows.Forms.Application.DoEvents()
            Loop
            RemoveHandler TimerItem.Tick, AddressOf StopTimer
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns " :" for French, which puts a space before a colon, and ":" for any other language.
    ''' </summary>
    Public Function Colon() As String
        Return IIf(gActualLanguage = "fr", " :", ":")
    End Function
    ''' <summary>
    ''' Each position i is compared with every later element, and the two are swapped when the
    ''' earlier is greater, so position i ends holding the smallest remaining value and the array
    ''' ends ascending. Example: {"b","A","c"} becomes {"A","b","c"} after the first pass.
    ''' Comparisons are late-bound, and strings compare case-insensitively. A Nothing array is left
    ''' untouched.
    ''' </summary>
    Public Sub BubbleSortSingl(ByRef pTab() As Object)
        '**********************************************************
        'setting order field in tabulator
        '**********************************************************
        If IsNothing(pTab) Then Exit Sub
        Dim i As Integer
        Dim ii As Integer
        Dim lTmp As Object
        For i = 0 To UBound(pTab)
            For ii = (i + 1) To UBound(pTab)
                If pTab(i) > pTab(ii) Then
                    'interchange
                    lTmp = pTab(ii)
                    pTab(ii) = pTab(i)
                    pTab(i) = lTmp
                End If
            Next ii
        Next i
    End Sub
    ''' <summary>
    ''' Sorts the columns of a two-dimensional array by their row-0 value, swapping every row of the
    ''' two columns at once so each column stays together. ControlLocationIndex relies on this to
    ''' keep a location text (row 0) paired with its record number (row 1).
    ''' </summary>
    Public Sub BubbleSort(ByRef pTab(,) As Object)
        '**********************************************************
        'setting order field in tabulator
        '**********************************************************
        If IsNothing(pTab) Then Exit Sub
        Dim i As Integer
        Dim ii As Integer
        Dim iii As Integer
        Dim lTmp As Object
        For i = 0 To UBound(pTab, 2)
            For ii = (i + 1) To UBound(pTab, 2)
                If pTab(0, i) > pTab(0, ii) Then
                    For iii = 0 To UBound(pTab, 1)
                        'interchange
                        lTmp = pTab(iii, ii)
                        pTab(iii, ii) = pTab(iii, i)
                        pTab(iii, i) = lTmp
                    Next iii
                End If
            Next ii
        Next i
    End Sub
    ''' <summary>
    ''' Passes pPath, or Nothing when it is omitted, to RegisterUserValue with selector 19 and
    ''' returns that result. DecodeFile does the same with selector 18.
    ''' </summary>
    Public Function DecodePath(Optional ByVal pPath As String = Nothing) As String
        If IsNothing(pPath) Then
            Return RegisterUserValue(19, Nothing, False, False)
        Else
            Return RegisterUserValue(19, pPath, False, False)
        End If
    End Function
    Public Function DecodeFile(Optional ByVal pFile As String = Nothing) As String
        If IsNothing(pFile) Then
            Return RegisterUserValue(18, Nothing, False, False)
        Else
            Return RegisterUserValue(18, pFile, False, False)
        End If
    End Function

    ''' <summary>
    ''' Replaces the entire Location table with the item texts from the box, sorted. An empty box
    ''' leaves the table empty. Each value is quoted through GetStrValue with a single quote.
    ''' UpdateFormsObjects(True, "L") runs afterwards in both cases, so forms reload the location
    ''' list.
    ''' </summary>
    Public Sub SaveLocationsList(ByRef pObjectBox As Object)
        '**************************************************************
        'save data from check list box for location definition part to table Location
        '**************************************************************
        Dim lRow As Integer
        Dim lLocation As ListViewItem
        Dim lTempTable() As String
        'first delete all items in location file
        CommandODBC("DELETE FROM Location", gMDBconfig, False, False)
        'count row of file
        If pObjectBox.Items.Count > 0 Then
            ReDim lTempTable(pObjectBox.Items.Count - 1)
            lRow = -1
            For Each lLocation In pObjectBox.Items
                lRow += 1
                lTempTable(lRow) = lLocation.Text
            Next
            'sorting all items of control
            Dim lTemp As Object() = lTempTable
            Call BubbleSortSingl(lTemp)
            lTempTable = lTemp
            For lRow = 0 To UBound(lTempTable)
                CommandODBC("INSERT INTO Location (Name) VALUES (" & GetStrValue(lTempTable(lRow), "'") & ")", gMDBconfig, False, False)
            Next
        End If
        UpdateFormsObjects(True, "L")
    End Sub
    ''' <summary>
    ''' Adds one location only when no row with that name exists yet. Empty names are ignored, and
    ''' forms are refreshed only when a row is inserted.
    ''' </summary>
    Public Sub SaveLocation(ByVal pLocation As String)
        '**************************************************************
        'add the location of a saved event to table Location when it is new
        '**************************************************************
        If pLocation = "" Then Exit Sub
        Dim lCommand As New OdbcCommand("SELECT count(*) FROM Location WHERE Name=?", gMDBconfig)
        lCommand.Parameters.AddWithValue("Name", pLocation)
        If lCommand.ExecuteScalar() = 0 Then
            ' The command is reused with its single positional parameter, so the same name value
            ' fills the ? in the INSERT.
            lCommand.CommandText = "INSERT INTO Location (Name) VALUES (?)"
            lCommand.ExecuteNonQuery()
            UpdateFormsObjects(True, "L")
        End If
    End Sub
    ''' <summary>
    ''' Keeps the index file consistent with the fixed-length location file. Record 1 of the index
    ''' is a header: sRow holds the total number of index records, including the header, and sLabel
    ''' is 0. Records 2 onward hold location record numbers in alphabetical order of their text. The
    ''' index is rebuilt whenever the header does not match the file sizes.
    ''' </summary>
    Private Sub ControlLocationIndex()
        '**************************************************************
        '//control binary file IDEXLOCATION.CTV
        '**************************************************************
        Dim lFileNumber As Integer
        Dim lEndFile As Boolean = True
        Dim lRowLocation As TextStructure
        ' FileLen divided by the record length gives the number of records, so this branch runs
        ' only when the location file has at least one record.
        If File.Exists(gFileLocation) AndAlso FileLen(gFileLocation) / Len(lRowLocation) > 0 Then
            'location file exist
            Dim lRowIndex As New TextStructureIndex
            Try
                If File.Exists(gFileLocationIndex) Then
                    'index file exist
                    lFileNumber = FreeFile()
                    FileOpen(lFileNumber, gFileLocationIndex, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(lRowIndex))
                    ' An index with only a header record is never accepted here, so it is always
                    ' rebuilt while locations exist.
                    If FileLen(gFileLocationIndex) / Len(lRowIndex) > 1 Then
                        'index file is over 1 row, test is more rows what locaatioindef
                        FileGet(lFileNumber, lRowIndex, 1)
                        ' For n locations, a valid index has n + 1 records, with header sRow = n +
                        ' 1 and sLabel = 0. Example: 4 locations need 5 index records, and the
                        ' header reads sRow = 5, giving 4 = 5 - 0 - 1.
                        If FileLen(gFileLocationIndex) / Len(lRowIndex) = lRowIndex.sRow AndAlso _
                        FileLen(gFileLocation) / Len(lRowLocation) = FileLen(gFileLocationIndex) / Len(lRowIndex) - lRowIndex.sLabel - 1 Then
                            'rows are equal, index file contains the same data as definition file
                            lEndFile = False
                        End If
                    End If
                    FileClose(lFileNumber)
                    If lEndFile Then
                        'control file is different from original, delete index file
                        File.Delete(gFileLocationIndex)
                    End If
                End If
            Catch ex As Exception
                '//control file location is more short -> is any error in index file
                lEndFile = True
            End Try
            If lEndFile Then
                ' Row 0 receives each location's trimmed text and row 1 its 1-based record number
                ' as a string, so sorting by text carries the original record number along.
                Dim lIndex(1, FileLen(gFileLocation) / Len(lRowLocation) - 1) As String
                '//index file is very short or definite file isn't same as index file
                '//create new index file
                '//open location defefinition
                lFileNumber = FreeFile()
                FileOpen(lFileNumber, gFileLocation, OpenMode.Random, OpenAccess.Read, OpenShare.LockRead, Len(lRowLocation))
                For i As Integer = 1 To UBound(lIndex, 2) + 1
                    FileGet(lFileNumber, lRowLocation, i)
                    lIndex(0, i - 1) = lRowLocation.sText.TrimEnd()
                    lIndex(1, i - 1) = CStr(i)
                Next
                FileClose(lFileNumber)
                'sorting all items of control
                BubbleSort(lIndex)
                '//open location index definition
                lFileNumber = FreeFile()
                FileOpen(lFileNumber, gFileLocationIndex, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockReadWrite, Len(lRowIndex))
                'new created file certainly doesn't contain 0 reccord
                lRowIndex.sRow = UBound(lIndex, 2) + 2
                lRowIndex.sLabel = 0
                FilePut(lFileNumber, lRowIndex, 1)
                'print to index file
                For i As Integer = 0 To UBound(lIndex, 2)
                    ' The record number is written in sorted text order into records 2 through n +
                    ' 1.
                    lRowIndex.sRow = lIndex(1, i)
                    lRowIndex.sLabel = 0
                    FilePut(lFileNumber, lRowIndex, i + 2)
                Next
                FileClose(lFileNumber)
            End If
        Else
            '//delete index file because no text exist
            If File.Exists(gFileLocationIndex) Then
                File.Delete(gFileLocationIndex)
            End If
            lFileNumber = FreeFile()
            Dim lRowIndex As New TextStructureIndex
            FileOpen(lFileNumber, gFileLocationIndex, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.LockReadWrite, Len(lRowIndex))
            'new created file certainly doesn't contain 0 reccord
            lRowIndex.sRow = 1
            lRowIndex.sLabel = 0
            FilePut(lFileNumber, lRowIndex, 1)
            FileClose(lFileNumber)
        End If
    End Sub
    Public Function DayTerm(ByVal pTerm As DateTime, ByVal pAllDayEvent As Boolean) As String
        Dim lTerm As String
        ' The integer parts of the OLE Automation dates give the difference in whole calendar
        ' days, ignoring the time of day. The result is stored as a string and read back with Val.
        lTerm = Int(pTerm.ToOADate) - Int(Now.ToOADate)
        'return value
        Select Case Val(lTerm)
            Case Is = 0
                lTerm = TranslateText(71, "dnes", Nothing) 'today
            Case Is = 1
                lTerm = TranslateText(72, "zítra", Nothing) 'tomorrow
            Case Is = 2
                lTerm = TranslateText(73, "pozítří", Nothing) 'after tommorow
            Case 3 To 4
                ' The translated template is expected to contain "#" after NumberToCross, and the
                ' day count replaces it. Example: an event 3 days ahead puts "3" into template 76.
                lTerm = NumberToCross(TranslateText(76, "za 3 dny", Nothing)).Replace("#", lTerm) 'after days
            Case Is > 4
                lTerm = NumberToCross(TranslateText(77, "za 5 dnů", Nothing)).Replace("#", lTerm) 'after days
            Case -1
                lTerm = TranslateText(74, "včera", Nothing) 'yesterday
            Case -2
                lTerm = TranslateText(75, "předevčírem", Nothing)  'yesterday before
            Case -4 To -3
                lTerm = NumberToCross(TranslateText(78, "před 3 dny", Nothing)).Replace("#", Math.Abs(Val(lTerm))) 'days ago
            ' Case Else covers differences of -5 and below, so every integer difference falls into
            ' exactly one case.
            Case Else
                lTerm = NumberToCross(TranslateText(79, "před 5 dny", Nothing)).Replace("#", Math.Abs(Val(lTerm))) 'days ago
        End Select
        ' All-day events show only the date, and other events show the full date and time. Both
        ' the weekday number and its short name use the system's first day of the week, so the two
        ' agree.
        lTerm = IIf(pAllDayEvent,
                pTerm.Date, pTerm) & " " & WeekdayName(Weekday(pTerm, vbUseSystemDayOfWeek), True, vbUseSystemDayOfWeek) & " (" & lTerm & ")"

        Return lTerm
    End Function
    ''' <summary>
    ''' pErr is late-bound and must expose StackTrace and Message. The text search ignores case.
    ''' When the failure came from FrmEvent.CopyNewEventToCalendars with an ODBC HY000 message, the
    ''' caller's text is replaced by translated text 360, which says there is no write permission on
    ''' the folder holding the calendar MDB files.
    ''' </summary>
    Private Function GetFamousError(ByVal pErr As Object, ByVal pVeta As String) As String
        '*****************************************************************************
        'forming error string
        '*****************************************************************************
        If (InStr(pErr.StackTrace, "FrmEvent.CopyNewEventToCalendars", CompareMethod.Text) > 0 AndAlso
            InStr(pErr.Message, "ERROR [HY000] [Microsoft]", CompareMethod.Text) > 0) Then _
            pVeta = TranslateText(360, "Nemáte povolen zápis do složky, kde máte založeny plánovací kalendáře (databázové soubory MDB), do kterých se kopíruje nově uložená událost. Pro tuto složku nastavte sdílení a zabezpečení pro čtení a zápis.", Nothing)
        ' The result is the explanation, a blank line, the translated origin heading with the
        ' stack trace, then the description heading with the exception message. Colon() adds a
        ' colon after each heading, with a space before it in French.
        Return pVeta & (vbCrLf + vbCrLf + TranslateText(35, "PŮVOD CHYBY", Nothing) & Colon() & vbCrLf) & pErr.StackTrace & vbCrLf & TranslateText(36, "POPIS CHYBY", Nothing) & Colon() & vbCrLf & pErr.Message
    End Function

End Module
