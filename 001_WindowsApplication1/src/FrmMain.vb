' Declares the main form's menus, toolbar, tray icon, calendar, date picker and labels, along with
' the state fields that the other partial parts of FrmMain share. Each control is a Friend
' WithEvents field. Handlers elsewhere in the class can therefore attach through Handles clauses,
' and assigning a new object to a field moves those handlers to it. Next to the controls sit
' public references to child forms, a Shared Instance reference, counters, flags and a private
' array. Each of these starts as Nothing, zero or False until other code assigns it.
#Region " Imports "

Imports AnalogClock
Imports AxXtremeCalendarControl

#End Region

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Deklarations "

    ''' <summary>
    ''' Because these fields are WithEvents, their Handles-based click handlers work only while a
    ''' menu item object is assigned. Setting a field to Nothing detaches those handlers.
    ''' </summary>
    Friend WithEvents ContextMenuCalendar As ContextMenuStrip
    Friend WithEvents mnuNewEvent As ToolStripMenuItem
    Friend WithEvents mnuInsertEvent As ToolStripMenuItem
    Friend WithEvents mnuEditEvent As ToolStripMenuItem
    Friend WithEvents mnuCopyEvent As ToolStripMenuItem
    Friend WithEvents mnuPriviewEvent As ToolStripMenuItem
    Friend WithEvents mnuPrintEvent As ToolStripMenuItem
    Friend WithEvents mnuDeleteEvent As ToolStripMenuItem
    Friend WithEvents ContextMenuTrayBar As ContextMenuStrip
    Friend WithEvents mnuShowHideApp As ToolStripMenuItem
    Friend WithEvents mnuCloseApp As ToolStripMenuItem
    Friend WithEvents ToolBar As ToolStrip
    Friend WithEvents tbrDay As ToolStripButton
    Friend WithEvents tbrWorkWeek As ToolStripButton
    Friend WithEvents tbrWeek As ToolStripButton
    Friend WithEvents tbrMonth As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents tbrCalendarSelect As ToolStripButton
    Friend WithEvents tbrRefresh As ToolStripButton
    Friend WithEvents tbrCalendarPrintOptions As ToolStripButton
    Friend WithEvents tbrCalendarPrintPriview As ToolStripButton
    Friend WithEvents tbrCalendarPrint As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tbrBackupCalendar As ToolStripButton
    ''' <summary>
    ''' A ToolStripSplitButton raises ButtonClick for its main button part, separately from the
    ''' Click events of any items in its drop-down.
    ''' </summary>
    Friend WithEvents tbrReminders As ToolStripSplitButton
    Friend WithEvents mnuQuickRemindersAll As ToolStripMenuItem
    Friend WithEvents mnuQuickRemindersActual As ToolStripMenuItem
    Friend WithEvents MainMenu As MenuStrip
    Friend WithEvents mnuCalendar As ToolStripMenuItem
    Friend WithEvents mnuEvents As ToolStripMenuItem
    Friend WithEvents mnuReminders As ToolStripMenuItem
    Friend WithEvents mnuTools As ToolStripMenuItem
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuChangeView As ToolStripMenuItem
    Friend WithEvents mnuDay As ToolStripMenuItem
    Friend WithEvents mnuWorkWeek As ToolStripMenuItem
    Friend WithEvents mnuWeek As ToolStripMenuItem
    Friend WithEvents mnuMonth As ToolStripMenuItem
    Friend WithEvents mnuCalendarSelect As ToolStripMenuItem
    Friend WithEvents mnuRefresh As ToolStripMenuItem
    Friend WithEvents mnuCalendarPrintOptions As ToolStripMenuItem
    Friend WithEvents mnuCalendarPrintPriview As ToolStripMenuItem
    Friend WithEvents mnuCalendarPrint As ToolStripMenuItem
    Friend WithEvents mnuGoToDate As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents mnuSetting As ToolStripMenuItem
    Friend WithEvents mnuTimePeriod As ToolStripMenuItem
    Friend WithEvents mnuEventType As ToolStripMenuItem
    Friend WithEvents mnuEventAttribute As ToolStripMenuItem
    Friend WithEvents mnuLocations As ToolStripMenuItem
    Friend WithEvents mnuFind As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents mnuEventSetting As ToolStripMenuItem
    Friend WithEvents mnu5min As ToolStripMenuItem
    Friend WithEvents mnu15min As ToolStripMenuItem
    Friend WithEvents mnu30min As ToolStripMenuItem
    Friend WithEvents mnu1hour As ToolStripMenuItem
    Friend WithEvents mnuRemindersAll As ToolStripMenuItem
    Friend WithEvents mnuRemindersActual As ToolStripMenuItem
    Friend WithEvents mnuRemindersPeriod As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents mnuSecondHand As ToolStripMenuItem
    Friend WithEvents mnuSizeAnalogClock As ToolStripMenuItem
    Friend WithEvents mnuBigAnalogClock As ToolStripMenuItem
    Friend WithEvents mnuSmallAnalogClock As ToolStripMenuItem
    Friend WithEvents mnuColorAnalogClock As ToolStripMenuItem
    Friend WithEvents ColorDialog As ColorDialog
    Friend WithEvents ContextMenuColor As ContextMenuStrip
    Friend WithEvents mnuControlText As ToolStripMenuItem
    Friend WithEvents mnuGrayText As ToolStripMenuItem
    Friend WithEvents mnuInsertEventPeriod As ToolStripMenuItem
    Friend WithEvents tbrFind As ToolStripSplitButton
    Friend WithEvents ProgBar As ProgressBar
    Friend WithEvents mnuRU As ToolStripMenuItem
    Friend WithEvents mnuTranslation As ToolStripMenuItem
    Friend WithEvents CmbActualCalendar As ComboBox
    Friend WithEvents LblActualCalendar As Label
    ''' <summary>
    ''' CalendarControl and DatePicker are ActiveX wrapper types from the imported
    ''' AxXtremeCalendarControl namespace. ContextEvent below instead holds an event object from the
    ''' underlying XtremeCalendarControl library.
    ''' </summary>
    Friend WithEvents CalendarControl As AxCalendarControl
    Friend WithEvents PanelRight As Panel
    Friend WithEvents DatePicker As AxDatePicker
    Friend WithEvents PanelTop As Panel
    Friend WithEvents lblCalendar As Label
    Friend WithEvents lblDate As Label
    Friend WithEvents TrayBar As NotifyIcon
    Friend WithEvents LblWeekNumber As Label

    ''' <summary>
    ''' Typed only as the IContainer interface, this field is Nothing until something assigns a
    ''' container to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Public FrmFreeWin As FrmFreeWin 'Deklarace Formuláře, který může být volný
    Public ContextEvent As XtremeCalendarControl.CalendarEvent    'Pro uložení lokace, kde je volána pravé tlačítko myši

    ''' <summary>
    ''' Being Shared, this single reference is common to every FrmMain object and can be read
    ''' without one. It is Nothing until code stores a form in it.
    ''' </summary>
    Public Shared Instance As FrmMain
    ''' <summary>
    ''' These arrays are declared without bounds, so they are Nothing until ReDim or an assignment
    ''' gives them storage. Indexing them or reading Length before that throws
    ''' NullReferenceException.
    ''' </summary>
    Public FrmEditEvent() As FrmEvent
    Public FrmNewEvent() As FrmEvent
    ''' <summary>
    ''' The three fields share the FrmReminders type but are independent references, so each can
    ''' point at its own window of that form or at none.
    ''' </summary>
    Public FrmReminders As FrmReminders
    Public FrmTasks As FrmReminders
    Public FrmFindEvents As FrmReminders
    Public FrmFindFilter As FrmFindFilter
    ''' <summary>
    ''' Both counters start at 0 and are plain public fields, so any code in the program can change
    ''' them.
    ''' </summary>
    Public CountEditEvents As Integer
    Public CountNewEvents As Integer
    ''' <summary>
    ''' Starts as False until some code sets it.
    ''' </summary>
    Public AutomatStart As Boolean
    ''' <summary>
    ''' Holds 64-bit Long values. Like the FrmEvent arrays, it is Nothing until it is sized.
    ''' </summary>
    Private EventMoving() As Long
    ''' <summary>
    ''' Declared as Byte, so it can hold only values from 0 to 255.
    ''' </summary>
    Private StartWinState As Byte

    ''' <summary>
    ''' Indicates if the date was changed because of the new value was selected in calendar combobox.
    ''' </summary>
    Private CalendarChoiceByMouse As Boolean


#End Region

End Class
