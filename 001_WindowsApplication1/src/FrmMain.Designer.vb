Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuRemindersSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackupCalendar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompressionCalendar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRestoreCalendar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCZ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuES As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSK As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContextHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuText As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSetEventType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetEventAttribute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNavigationPane As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMakeUCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakeLCase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusBarRemindersActual As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusBarFullPath As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ContextMenuPanelRight As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCalendarSelectShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWeekShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSmallMonthlyCalendar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu1month As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2months As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu3months As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnalogClock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Clock1 As AnalogClock.Clock
    Friend WithEvents ContextMenuAnalogClock As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ImagesType As System.Windows.Forms.ImageList
    Friend WithEvents ImagesAttribute As System.Windows.Forms.ImageList

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                ' Under Mono a tray icon that is still shown when disposed hangs or breaks the exit.
                TrayBar.Visible = False
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ImagesType = New System.Windows.Forms.ImageList(Me.components)
        Me.ImagesAttribute = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.mnuCalendar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWorkWeek = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWeek = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMonth = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCalendarSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCalendarPrintOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCalendarPrintPriview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCalendarPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGoToDate = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEvents = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimePeriod = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu5min = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu15min = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu30min = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu1hour = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEventType = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEventAttribute = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLocations = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEventSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReminders = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemindersAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemindersActual = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemindersPeriod = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRemindersSetting = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBackupCalendar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCompressionCalendar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRestoreCalendar = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLanguage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCZ = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDE = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuES = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFR = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuIT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSK = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRU = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTranslation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNavigationPane = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRight = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStatusBar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuContextHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBar = New System.Windows.Forms.ToolStrip
        Me.tbrDay = New System.Windows.Forms.ToolStripButton
        Me.tbrWorkWeek = New System.Windows.Forms.ToolStripButton
        Me.tbrWeek = New System.Windows.Forms.ToolStripButton
        Me.tbrMonth = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tbrCalendarSelect = New System.Windows.Forms.ToolStripButton
        Me.tbrRefresh = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tbrCalendarPrintOptions = New System.Windows.Forms.ToolStripButton
        Me.tbrCalendarPrintPriview = New System.Windows.Forms.ToolStripButton
        Me.tbrCalendarPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tbrFind = New System.Windows.Forms.ToolStripSplitButton
        Me.tbrReminders = New System.Windows.Forms.ToolStripSplitButton
        Me.mnuQuickRemindersAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuickRemindersActual = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tbrBackupCalendar = New System.Windows.Forms.ToolStripButton
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.StatusBarRemindersActual = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBarFullPath = New System.Windows.Forms.ToolStripStatusLabel
        Me.ContextMenuColor = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuControlText = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGrayText = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelRight = New System.Windows.Forms.Panel
        Me.ContextMenuPanelRight = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCalendarSelectShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuWeekShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSmallMonthlyCalendar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu1month = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2months = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu3months = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAnalogClock = New System.Windows.Forms.ToolStripMenuItem
        Me.DatePicker = New AxXtremeCalendarControl.AxDatePicker
        Me.LblActualCalendar = New System.Windows.Forms.Label
        Me.CmbActualCalendar = New System.Windows.Forms.ComboBox
        Me.LblWeekNumber = New System.Windows.Forms.Label
        Me.Clock1 = New AnalogClock.Clock
        Me.ContextMenuAnalogClock = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSecondHand = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSizeAnalogClock = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBigAnalogClock = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSmallAnalogClock = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuColorAnalogClock = New System.Windows.Forms.ToolStripMenuItem
        Me.ProgBar = New System.Windows.Forms.ProgressBar
        Me.PanelTop = New System.Windows.Forms.Panel
        Me.lblCalendar = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.CalendarControl = New AxXtremeCalendarControl.AxCalendarControl
        Me.ContextMenuCalendar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNewEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertEventPeriod = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPriviewEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteEvent = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSetEventType = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetEventAttribute = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuText = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMakeUCase = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMakeLCase = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuTrayBar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowHideApp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseApp = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayBar = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.MainMenu.SuspendLayout()
        Me.ToolBar.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.PanelRight.SuspendLayout()
        Me.PanelTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCalendar, Me.mnuEvents, Me.mnuReminders, Me.mnuTools, Me.mnuHelp})
        Me.MainMenu.Name = "MainMenu"
        '
        'mnuCalendar
        '
        Me.mnuCalendar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChangeView, Me.mnuCalendarSelect, Me.mnuRefresh, Me.ToolStripSeparator12, Me.mnuCalendarPrintOptions, Me.mnuCalendarPrintPriview, Me.mnuCalendarPrint, Me.ToolStripSeparator13, Me.mnuGoToDate, Me.ToolStripSeparator5, Me.mnuSetting})
        Me.mnuCalendar.Name = "mnuCalendar"
        Me.mnuCalendar.Text = "&Kalendář"
        '
        'mnuChangeView
        '
        Me.mnuChangeView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDay, Me.mnuWorkWeek, Me.mnuWeek, Me.mnuMonth})
        Me.mnuChangeView.Name = "mnuChangeView"
        Me.mnuChangeView.Text = "&Změna náhledu"
        Me.mnuDay.Name = "mnuDay"
        Me.mnuDay.Text = "&Den"
        Me.mnuWorkWeek.Name = "mnuWorkWeek"
        Me.mnuWorkWeek.Text = "&Pracovní týden"
        Me.mnuWeek.Name = "mnuWeek"
        Me.mnuWeek.Text = "&Týden"
        Me.mnuMonth.Name = "mnuMonth"
        Me.mnuMonth.Text = "&Měsíc"
        Me.mnuCalendarSelect.Name = "mnuCalendarSelect"
        Me.mnuCalendarSelect.Text = "&Výběr kalendáře"
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Text = "&Aktualizovat"
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.mnuCalendarPrintOptions.Name = "mnuCalendarPrintOptions"
        Me.mnuCalendarPrintOptions.Text = "Vzhled &stránky"
        Me.mnuCalendarPrintPriview.Name = "mnuCalendarPrintPriview"
        Me.mnuCalendarPrintPriview.Text = "Ná&hled tisku aktuálního zobrazení"
        Me.mnuCalendarPrint.Name = "mnuCalendarPrint"
        Me.mnuCalendarPrint.Text = "&Tisk aktuálního zobrazení"
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.mnuGoToDate.Name = "mnuGoToDate"
        Me.mnuGoToDate.Text = "&Přejít na datum ..."
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.mnuSetting.Name = "mnuSetting"
        Me.mnuSetting.Text = "&Nastavení"
        '
        'mnuEvents
        '
        Me.mnuEvents.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTimePeriod, Me.mnuEventType, Me.mnuEventAttribute, Me.mnuLocations, Me.mnuFind, Me.ToolStripSeparator6, Me.mnuEventSetting})
        Me.mnuEvents.Name = "mnuEvents"
        Me.mnuEvents.Text = "&Událost"
        Me.mnuTimePeriod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu5min, Me.mnu15min, Me.mnu30min, Me.mnu1hour})
        Me.mnuTimePeriod.Name = "mnuTimePeriod"
        Me.mnuTimePeriod.Text = "Časová &perioda"
        Me.mnu5min.Name = "mnu5min"
        Me.mnu5min.Text = "5 minut"
        Me.mnu15min.Name = "mnu15min"
        Me.mnu15min.Text = "15 minut"
        Me.mnu30min.Name = "mnu30min"
        Me.mnu30min.Text = "30 minut"
        Me.mnu1hour.Name = "mnu1hour"
        Me.mnu1hour.Text = "1 hodina"
        Me.mnuEventType.Name = "mnuEventType"
        Me.mnuEventType.Text = "&Druhy"
        Me.mnuEventAttribute.Name = "mnuEventAttribute"
        Me.mnuEventAttribute.Text = "&Vlastnosti"
        Me.mnuLocations.Name = "mnuLocations"
        Me.mnuLocations.Text = "&Místa konání"
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Text = "&Hledání událostí"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.mnuEventSetting.Name = "mnuEventSetting"
        Me.mnuEventSetting.Text = "&Nastavení"
        '
        'mnuReminders
        '
        Me.mnuReminders.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemindersAll, Me.mnuRemindersActual, Me.mnuRemindersPeriod, Me.ToolStripSeparator7, Me.mnuRemindersSetting})
        Me.mnuReminders.Name = "mnuReminders"
        Me.mnuReminders.Text = "&Připomenutí"
        Me.mnuRemindersAll.Name = "mnuRemindersAll"
        Me.mnuRemindersAll.Text = "&Vše"
        Me.mnuRemindersActual.Name = "mnuRemindersActual"
        Me.mnuRemindersActual.Text = "&Aktuální"
        Me.mnuRemindersPeriod.Name = "mnuRemindersPeriod"
        Me.mnuRemindersPeriod.Text = "&Období"
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.mnuRemindersSetting.Name = "mnuRemindersSetting"
        Me.mnuRemindersSetting.Text = "&Nastavení"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStart, Me.mnuBackupCalendar, Me.mnuCompressionCalendar, Me.mnuRestoreCalendar, Me.ToolStripSeparator11, Me.mnuLanguage, Me.mnuNavigationPane, Me.mnuToolBar, Me.mnuStatusBar})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Nástroje"
        Me.mnuStart.Name = "mnuStart"
        Me.mnuStart.Text = "&Spouštění aplikace"
        Me.mnuBackupCalendar.Name = "mnuBackupCalendar"
        Me.mnuBackupCalendar.Text = "&Zálohování kalendáře"
        Me.mnuCompressionCalendar.Name = "mnuCompressionCalendar"
        Me.mnuCompressionCalendar.Text = "&Komprimace kalendáře"
        Me.mnuRestoreCalendar.Name = "mnuRestoreCalendar"
        Me.mnuRestoreCalendar.Text = "&Obnova kalendáře"
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'mnuLanguage: the Tag of each language item is its language code (SetTranslation).
        '
        Me.mnuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCZ, Me.mnuDE, Me.mnuEN, Me.mnuES, Me.mnuFR, Me.mnuIT, Me.mnuSK, Me.mnuRU, Me.mnuTranslation})
        Me.mnuLanguage.Name = "mnuLanguage"
        Me.mnuLanguage.Text = "&Jazyk"
        Me.mnuCZ.Name = "mnuCZ"
        Me.mnuCZ.Tag = "cz"
        Me.mnuCZ.Text = "Česky"
        Me.mnuDE.Name = "mnuDE"
        Me.mnuDE.Tag = "de"
        Me.mnuDE.Text = "Deutsch"
        Me.mnuEN.Name = "mnuEN"
        Me.mnuEN.Tag = "en"
        Me.mnuEN.Text = "English"
        Me.mnuES.Name = "mnuES"
        Me.mnuES.Tag = "es"
        Me.mnuES.Text = "Español"
        Me.mnuFR.Name = "mnuFR"
        Me.mnuFR.Tag = "fr"
        Me.mnuFR.Text = "Français"
        Me.mnuIT.Name = "mnuIT"
        Me.mnuIT.Tag = "it"
        Me.mnuIT.Text = "Italiano"
        Me.mnuSK.Name = "mnuSK"
        Me.mnuSK.Tag = "sk"
        Me.mnuSK.Text = "Slovensky"
        Me.mnuRU.Name = "mnuRU"
        Me.mnuRU.Tag = "ru"
        Me.mnuRU.Text = "Русский"
        Me.mnuTranslation.Name = "mnuTranslation"
        Me.mnuTranslation.Text = "Translation ..."
        '
        'mnuNavigationPane: the Name of the clicked side is stored (record 126).
        '
        Me.mnuNavigationPane.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeft, Me.mnuRight})
        Me.mnuNavigationPane.Name = "mnuNavigationPane"
        Me.mnuNavigationPane.Text = "Panel &navigace"
        Me.mnuLeft.Name = "mnuLeft"
        Me.mnuLeft.Text = "&Vlevo"
        Me.mnuRight.Name = "mnuRight"
        Me.mnuRight.Text = "Vprav&o"
        Me.mnuToolBar.Name = "mnuToolBar"
        Me.mnuToolBar.Text = "&Panel nástrojů"
        Me.mnuStatusBar.Name = "mnuStatusBar"
        Me.mnuStatusBar.Text = "St&avový řádek"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContextHelp, Me.mnuUpdate, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "Nápově&da"
        Me.mnuContextHelp.Name = "mnuContextHelp"
        Me.mnuContextHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuContextHelp.Text = "Nápově&da"
        Me.mnuUpdate.Name = "mnuUpdate"
        Me.mnuUpdate.Text = "Zkontrolovat &aktualizace"
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&O aplikaci ..."
        '
        'ToolBar (the buttons' art is missing, so they show no image)
        '
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbrDay, Me.tbrWorkWeek, Me.tbrWeek, Me.tbrMonth, Me.ToolStripSeparator1, Me.tbrCalendarSelect, Me.tbrRefresh, Me.ToolStripSeparator2, Me.tbrCalendarPrintOptions, Me.tbrCalendarPrintPriview, Me.tbrCalendarPrint, Me.ToolStripSeparator3, Me.tbrFind, Me.tbrReminders, Me.ToolStripSeparator4, Me.tbrBackupCalendar})
        Me.ToolBar.Name = "ToolBar"
        Me.tbrDay.Name = "tbrDay"
        Me.tbrDay.ToolTipText = "Den"
        Me.tbrWorkWeek.Name = "tbrWorkWeek"
        Me.tbrWorkWeek.ToolTipText = "Pracovní týden"
        Me.tbrWeek.Name = "tbrWeek"
        Me.tbrWeek.ToolTipText = "Týden"
        Me.tbrMonth.Name = "tbrMonth"
        Me.tbrMonth.ToolTipText = "Měsíc"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.tbrCalendarSelect.Name = "tbrCalendarSelect"
        Me.tbrCalendarSelect.ToolTipText = "Výběr kalendáře"
        Me.tbrRefresh.Name = "tbrRefresh"
        Me.tbrRefresh.ToolTipText = "Aktualizovat kalendář"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.tbrCalendarPrintOptions.Name = "tbrCalendarPrintOptions"
        Me.tbrCalendarPrintOptions.ToolTipText = "Vzhled stránky kalendáře"
        Me.tbrCalendarPrintPriview.Name = "tbrCalendarPrintPriview"
        Me.tbrCalendarPrintPriview.ToolTipText = "Náhled tisku aktuálního zobrazení kalendáře"
        Me.tbrCalendarPrint.Name = "tbrCalendarPrint"
        Me.tbrCalendarPrint.ToolTipText = "Tisk aktuálního zobrazení kalendáře"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.tbrFind.Name = "tbrFind"
        Me.tbrFind.ToolTipText = "Hledání událostí"
        Me.tbrReminders.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQuickRemindersAll, Me.mnuQuickRemindersActual})
        Me.tbrReminders.Name = "tbrReminders"
        Me.tbrReminders.ToolTipText = "Připomenutí událostí"
        Me.mnuQuickRemindersAll.Name = "mnuQuickRemindersAll"
        Me.mnuQuickRemindersAll.Text = "Vše"
        Me.mnuQuickRemindersActual.Name = "mnuQuickRemindersActual"
        Me.mnuQuickRemindersActual.Text = "Aktuální"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.tbrBackupCalendar.Name = "tbrBackupCalendar"
        Me.tbrBackupCalendar.ToolTipText = "Zálohování kalendáře"
        '
        'StatusBar (Tag: VALUES2 record of its text colour)
        '
        Me.StatusBar.ContextMenuStrip = Me.ContextMenuColor
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBarRemindersActual, Me.StatusBarFullPath})
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Tag = 9
        Me.StatusBarRemindersActual.Name = "StatusBarRemindersActual"
        Me.StatusBarRemindersActual.Tag = 0
        Me.StatusBarFullPath.Name = "StatusBarFullPath"
        Me.StatusBarFullPath.Spring = True
        Me.StatusBarFullPath.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ContextMenuColor (Tag: KnownColor of the text)
        '
        Me.ContextMenuColor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuControlText, Me.mnuGrayText})
        Me.ContextMenuColor.Name = "ContextMenuColor"
        Me.mnuControlText.Name = "mnuControlText"
        Me.mnuControlText.Tag = System.Drawing.KnownColor.ControlText
        Me.mnuControlText.Text = "Černá"
        Me.mnuGrayText.Name = "mnuGrayText"
        Me.mnuGrayText.Tag = System.Drawing.KnownColor.GrayText
        Me.mnuGrayText.Text = "Šedá"
        '
        'PanelRight
        '
        Me.PanelRight.ContextMenuStrip = Me.ContextMenuPanelRight
        Me.PanelRight.Controls.Add(Me.ProgBar)
        Me.PanelRight.Controls.Add(Me.Clock1)
        Me.PanelRight.Controls.Add(Me.LblWeekNumber)
        Me.PanelRight.Controls.Add(Me.CmbActualCalendar)
        Me.PanelRight.Controls.Add(Me.LblActualCalendar)
        Me.PanelRight.Controls.Add(Me.DatePicker)
        Me.PanelRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelRight.Name = "PanelRight"
        Me.PanelRight.Size = New System.Drawing.Size(180, 500)
        '
        'ContextMenuPanelRight (Tag: VALUES2 record of the item; months: VALUES.CFG record 125 and its value)
        '
        Me.ContextMenuPanelRight.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCalendarSelectShow, Me.mnuWeekShow, Me.mnuSmallMonthlyCalendar, Me.mnuAnalogClock})
        Me.ContextMenuPanelRight.Name = "ContextMenuPanelRight"
        Me.mnuCalendarSelectShow.Name = "mnuCalendarSelectShow"
        Me.mnuCalendarSelectShow.Tag = 1
        Me.mnuCalendarSelectShow.Text = "Výběr kalendáře"
        Me.mnuWeekShow.Name = "mnuWeekShow"
        Me.mnuWeekShow.Tag = 2
        Me.mnuWeekShow.Text = "Týden"
        Me.mnuSmallMonthlyCalendar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu1month, Me.mnu2months, Me.mnu3months})
        Me.mnuSmallMonthlyCalendar.Name = "mnuSmallMonthlyCalendar"
        Me.mnuSmallMonthlyCalendar.Tag = 125
        Me.mnuSmallMonthlyCalendar.Text = "Malý měsíční kalendář"
        Me.mnu1month.Name = "mnu1month"
        Me.mnu1month.Tag = 0
        Me.mnu1month.Text = "1 měsíc"
        Me.mnu2months.Name = "mnu2months"
        Me.mnu2months.Tag = 1
        Me.mnu2months.Text = "2 měsíce"
        Me.mnu3months.Name = "mnu3months"
        Me.mnu3months.Tag = 2
        Me.mnu3months.Text = "3 měsíce"
        Me.mnuAnalogClock.Name = "mnuAnalogClock"
        Me.mnuAnalogClock.Tag = 3
        Me.mnuAnalogClock.Text = "Analogové hodiny"
        '
        'DatePicker
        '
        Me.DatePicker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatePicker.ContextMenuStrip = Me.ContextMenuPanelRight
        Me.DatePicker.Location = New System.Drawing.Point(0, 0)
        Me.DatePicker.Name = "DatePicker"
        Me.DatePicker.Size = New System.Drawing.Size(180, 173)
        '
        'LblActualCalendar (Tag: VALUES2 record of its text colour)
        '
        Me.LblActualCalendar.ContextMenuStrip = Me.ContextMenuColor
        Me.LblActualCalendar.Location = New System.Drawing.Point(4, 176)
        Me.LblActualCalendar.Name = "LblActualCalendar"
        Me.LblActualCalendar.Size = New System.Drawing.Size(172, 20)
        Me.LblActualCalendar.Tag = 7
        Me.LblActualCalendar.Text = "&Výběr kalendáře:"
        Me.LblActualCalendar.Visible = False
        '
        'CmbActualCalendar
        '
        Me.CmbActualCalendar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbActualCalendar.Location = New System.Drawing.Point(4, 200)
        Me.CmbActualCalendar.Name = "CmbActualCalendar"
        Me.CmbActualCalendar.Size = New System.Drawing.Size(172, 23)
        Me.CmbActualCalendar.Visible = False
        '
        'LblWeekNumber (Tag: VALUES2 record of its text colour)
        '
        Me.LblWeekNumber.ContextMenuStrip = Me.ContextMenuColor
        Me.LblWeekNumber.Location = New System.Drawing.Point(4, 235)
        Me.LblWeekNumber.Name = "LblWeekNumber"
        Me.LblWeekNumber.Size = New System.Drawing.Size(172, 20)
        Me.LblWeekNumber.Tag = 8
        Me.LblWeekNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblWeekNumber.Visible = False
        '
        'Clock1
        '
        Me.Clock1.ContextMenuStrip = Me.ContextMenuAnalogClock
        Me.Clock1.Location = New System.Drawing.Point(15, 278)
        Me.Clock1.Name = "Clock1"
        Me.Clock1.Size = New System.Drawing.Size(150, 150)
        Me.Clock1.Visible = False
        '
        'ContextMenuAnalogClock (Tag: VALUES2 record of the item; sizes: the clock's edge in pixels)
        '
        Me.ContextMenuAnalogClock.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSecondHand, Me.mnuSizeAnalogClock, Me.mnuColorAnalogClock})
        Me.ContextMenuAnalogClock.Name = "ContextMenuAnalogClock"
        Me.mnuSecondHand.Name = "mnuSecondHand"
        Me.mnuSecondHand.Tag = 4
        Me.mnuSecondHand.Text = "Vteřinová ručička"
        Me.mnuSizeAnalogClock.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBigAnalogClock, Me.mnuSmallAnalogClock})
        Me.mnuSizeAnalogClock.Name = "mnuSizeAnalogClock"
        Me.mnuSizeAnalogClock.Tag = 5
        Me.mnuSizeAnalogClock.Text = "Velikost"
        Me.mnuBigAnalogClock.Name = "mnuBigAnalogClock"
        Me.mnuBigAnalogClock.Tag = 150
        Me.mnuBigAnalogClock.Text = "Velké"
        Me.mnuSmallAnalogClock.Name = "mnuSmallAnalogClock"
        Me.mnuSmallAnalogClock.Tag = 100
        Me.mnuSmallAnalogClock.Text = "Malé"
        Me.mnuColorAnalogClock.Name = "mnuColorAnalogClock"
        Me.mnuColorAnalogClock.Tag = 6
        Me.mnuColorAnalogClock.Text = "Barva"
        '
        'ProgBar
        '
        Me.ProgBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Visible = False
        '
        'PanelTop
        '
        Me.PanelTop.Controls.Add(Me.lblDate)
        Me.PanelTop.Controls.Add(Me.lblCalendar)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(700, 26)
        '
        'lblCalendar (Tag: VALUES2 record of its text colour)
        '
        Me.lblCalendar.AutoSize = True
        Me.lblCalendar.ContextMenuStrip = Me.ContextMenuColor
        Me.lblCalendar.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblCalendar.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCalendar.Name = "lblCalendar"
        Me.lblCalendar.Padding = New System.Windows.Forms.Padding(4)
        Me.lblCalendar.Tag = 10
        '
        'lblDate (Tag: VALUES2 record of its text colour)
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.ContextMenuStrip = Me.ContextMenuColor
        Me.lblDate.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblDate.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Padding = New System.Windows.Forms.Padding(4)
        Me.lblDate.Tag = 10
        '
        'CalendarControl
        '
        Me.CalendarControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CalendarControl.Name = "CalendarControl"
        '
        'ContextMenuCalendar (Tag "N": shown on an empty part of the calendar too)
        '
        Me.ContextMenuCalendar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewEvent, Me.mnuInsertEvent, Me.mnuInsertEventPeriod, Me.mnuEditEvent, Me.mnuCopyEvent, Me.mnuPriviewEvent, Me.mnuPrintEvent, Me.mnuDeleteEvent, Me.ToolStripSeparator10, Me.mnuSetEventType, Me.mnuSetEventAttribute})
        Me.ContextMenuCalendar.Name = "ContextMenuCalendar"
        Me.mnuNewEvent.Name = "mnuNewEvent"
        Me.mnuNewEvent.Tag = "N"
        Me.mnuNewEvent.Text = "Nová událost"
        Me.mnuInsertEvent.Enabled = False
        Me.mnuInsertEvent.Name = "mnuInsertEvent"
        Me.mnuInsertEvent.Tag = "N"
        Me.mnuInsertEvent.Text = "Vložit událost"
        Me.mnuInsertEventPeriod.Enabled = False
        Me.mnuInsertEventPeriod.Name = "mnuInsertEventPeriod"
        Me.mnuInsertEventPeriod.Tag = "N"
        Me.mnuInsertEventPeriod.Text = "Vložit událost (doba z kopie)"
        Me.mnuEditEvent.Font = New System.Drawing.Font(Me.ContextMenuCalendar.Font, System.Drawing.FontStyle.Bold)
        Me.mnuEditEvent.Name = "mnuEditEvent"
        Me.mnuEditEvent.Text = "Oprava"
        Me.mnuCopyEvent.Name = "mnuCopyEvent"
        Me.mnuCopyEvent.Text = "Kopírovat"
        Me.mnuPriviewEvent.Name = "mnuPriviewEvent"
        Me.mnuPriviewEvent.Text = "Náhled tisku"
        Me.mnuPrintEvent.Name = "mnuPrintEvent"
        Me.mnuPrintEvent.Text = "Tisk"
        Me.mnuDeleteEvent.Name = "mnuDeleteEvent"
        Me.mnuDeleteEvent.Text = "Smazat"
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.mnuSetEventType.Name = "mnuSetEventType"
        Me.mnuSetEventType.Text = "Druh"
        Me.mnuSetEventAttribute.Name = "mnuSetEventAttribute"
        Me.mnuSetEventAttribute.Text = "Vlastnost"
        '
        'ContextMenuText
        '
        Me.ContextMenuText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.ToolStripSeparator8, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.ToolStripSeparator9, Me.mnuSelectAll, Me.ToolStripSeparator14, Me.mnuMakeUCase, Me.mnuMakeLCase})
        Me.ContextMenuText.Name = "ContextMenuText"
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.Text = "&Zpět"
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.Text = "O&dvolat zpět"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Text = "Vyjmo&ut"
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Text = "&Kopírovat"
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Text = "Vl&ožit"
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.Text = "Vybr&at vše"
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.mnuMakeUCase.Name = "mnuMakeUCase"
        Me.mnuMakeUCase.Text = "Převod na &velká písmena"
        Me.mnuMakeLCase.Name = "mnuMakeLCase"
        Me.mnuMakeLCase.Text = "Převod na &malá písmena"
        '
        'ContextMenuTrayBar
        '
        Me.ContextMenuTrayBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowHideApp, Me.mnuCloseApp})
        Me.ContextMenuTrayBar.Name = "ContextMenuTrayBar"
        Me.mnuShowHideApp.Name = "mnuShowHideApp"
        Me.mnuShowHideApp.Text = "Skrýt"
        Me.mnuCloseApp.Name = "mnuCloseApp"
        Me.mnuCloseApp.Text = "Ukončit"
        '
        'TrayBar
        '
        Me.TrayBar.ContextMenuStrip = Me.ContextMenuTrayBar
        Me.TrayBar.Icon = gActualIcon
        '
        'FrmMain
        '
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.CalendarControl)
        Me.Controls.Add(Me.PanelTop)
        Me.Controls.Add(Me.PanelRight)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.ToolBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = gActualIcon
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.PanelRight.ResumeLayout(False)
        Me.PanelTop.ResumeLayout(False)
        Me.PanelTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
