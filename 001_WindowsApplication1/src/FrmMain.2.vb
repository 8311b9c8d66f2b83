Imports System.Data.OleDb


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        Instance = Me
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Slot 0 of the event windows and both entries of EventMoving are read before any is set.
        ReDim FrmNewEvent(0)
        ReDim FrmEditEvent(0)
        ReDim EventMoving(1)
        ' The version is read back from the Tag as the text after its last space.
        Text = My.Application.Info.Title
        Tag = Text & " " & My.Application.Info.Version.ToString(3)
    End Sub

#End Region

    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            InitApplication()
            ' The trial check and its window come before the first activation (IsStartEndTrial); it
            ' also starts the timer of the daily check.
            FreeWin(False, True)
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Start-up, in the order of the VALUES.CFG records: InitSetting writes 1-13, the window 14-17 and
    ''' the default calendar 18-19. A record read past the end of the file leaves the records it skips
    ''' blank, and a blank record reads back as empty text, so the later records of a new file are
    ''' written here in order before anything reads them.
    ''' </summary>
    Friend Sub InitApplication()
        ' Files of the user under gUserPath; the config template and the sounds beside the program.
        gCalendarPath = gUserPath & "Calendars"
        gConfigFile = gUserPath & "CONFIG.MDB"
        gFileAddition = gUserPath & "ADDITION.CTV"
        gFileEventType = gUserPath & "TYPE.CTV"
        gFileEventAttribute = gUserPath & "ATTRIBUTE.CTV"
        gFileReminders = gUserPath & "REMINDERS.CTV"
        gFileLocation = gUserPath & "LOCATION.CTV"
        gFileLocationIndex = gUserPath & "IDEXLOCATION.CTV"
        gFileError = gUserPath & "ERROR.LOG"
        gSoundsPath = gLocalPath & "Sounds\"
        ' The report engine comes with the program, so no installation of it is pending.
        InstallCrystalReport = False
        AutomatStart = My.Application.CommandLineArgs.Contains(cAutomatParameter)

        IO.Directory.CreateDirectory(gUserPath)
        Dim vNewConfig As Boolean = Not IO.File.Exists(gConfigFile)
        CopyConfigFile(IO.Path.GetFileName(gConfigFile))
        If vNewConfig Then InitNewConfigFile() : InsertActualColorAttributes() Else OpenODBC(cConnectionMDB & gConfigFile, gMDBconfig)
        InitSetting()

        StartWinState = IIf(AutomatStart, FormWindowState.Minimized, LoadConfig(1))
        Size = New Size(LoadConfig(14, Width), LoadConfig(15, Height))
        Location = New Point(LoadConfig(16, Left), LoadConfig(17, Top))
        WindowState = StartWinState
        ' Hooked only now, so applying the stored geometry does not write it straight back.
        AddHandler Resize, AddressOf FrmMain_Resize
        AddHandler LocationChanged, AddressOf FrmMain_LocationChanged
        mnuToolBar.Checked = LoadConfig(12) : ToolBar.Visible = mnuToolBar.Checked
        mnuStatusBar.Checked = LoadConfig(13) : StatusBar.Visible = mnuStatusBar.Checked

        Dim vCalendar As Boolean = InitCalendar(True)
        DatePicker.AttachToCalendar(CalendarControl)

        For vRecord As Integer = 20 To 128
            Select Case vRecord
                Case 107 To 112, 116, 121                                   ' licence records: left to the licence code
                Case 20 : LoadConfig(vRecord, 2)                            ' first day of the week (1 = Sunday)
                Case 21 : LoadConfig(vRecord, c30min)                       ' time scale
                Case 22 : LoadConfig(vRecord, 30)                           ' minutes of a new event
                Case 23 : LoadConfig(vRecord, 10)                           ' occurrences of a new recurrence
                Case 24 : LoadConfig(vRecord, 1)                            ' a new recurrence has no end
                Case 26 To 29, 45 To 48, 102 To 105 : LoadConfig(vRecord, -999)  ' window geometry not stored yet
                Case 118 : LoadConfig(vRecord, GetDefaultLanguage())
                Case 119 : LoadConfig(vRecord, gMainCalendar)
                Case 123 : LoadConfig(vRecord, 96)                          ' work day 8:00-16:00 in 5-minute steps
                Case 124 : LoadConfig(vRecord, 192)
                Case 126 : LoadConfig(vRecord, mnuRight.Name)
                Case Else : LoadConfig(vRecord, False)
            End Select
        Next
        ' Clock size and colour, and the text colours of the right panel, status bar and labels.
        Load2Config(5, mnuBigAnalogClock.Tag) : Load2Config(6, Color.Black.ToArgb)
        For vRecord As Integer = 7 To 10 : Load2Config(vRecord, KnownColor.ControlText) : Next

        SetTranslation(LoadConfig(118), False)
        If vNewConfig Then InsertActualTypes(gActualLanguage) : InsertActualAttributes(gActualLanguage) : InsertActualReminders(gActualLanguage)

        If vCalendar Then InitDiare(True, True) : ActualReminder()
        SetNavigationPane(LoadConfig(126))
        SetForeColor()
        CheckTimePeriod()
        LastSettingCalendar(True)
        LoadListCalendars()
        FindEventsDefinitions()
        SetStatusBar(-1)
        ActualWeekNumber()
    End Sub

End Class
