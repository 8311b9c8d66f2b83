<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRecurrence
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblStartDate As System.Windows.Forms.Label
    Friend WithEvents CmbStartTime As System.Windows.Forms.ComboBox
    Friend WithEvents LblEndDate As System.Windows.Forms.Label
    Friend WithEvents CmbEndTime As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtYearly As System.Windows.Forms.RadioButton
    Friend WithEvents RbtWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents RbtDaily As System.Windows.Forms.RadioButton
    Friend WithEvents pnlYearly As System.Windows.Forms.Panel
    Friend WithEvents lblYearlyOf As System.Windows.Forms.Label
    Friend WithEvents pnlWeekly As System.Windows.Forms.Panel
    Friend WithEvents lblWeeklyWeekOn As System.Windows.Forms.Label
    Friend WithEvents lblWeeklyRecurEvery As System.Windows.Forms.Label
    Friend WithEvents pnlDaily As System.Windows.Forms.Panel
    Friend WithEvents optDailyDays As System.Windows.Forms.Label
    Friend WithEvents pnlMonthly As System.Windows.Forms.Panel
    Friend WithEvents lblmonthlyMonthsMonths As System.Windows.Forms.Label
    Friend WithEvents lblMonthlyOfEveryMonth As System.Windows.Forms.Label
    Friend WithEvents lblMonthlyMonths As System.Windows.Forms.Label
    Friend WithEvents lblMonthlyOfEvery As System.Windows.Forms.Label
    Friend WithEvents lblOccurences As System.Windows.Forms.Label
    Friend WithEvents lblRangeStart As System.Windows.Forms.Label
    Friend WithEvents RbtYearlyThe As System.Windows.Forms.RadioButton
    Friend WithEvents RbtYearlyDay As System.Windows.Forms.RadioButton
    Friend WithEvents RbtDailyEveryWorkDay As System.Windows.Forms.RadioButton
    Friend WithEvents RbtDailyEvery As System.Windows.Forms.RadioButton
    Friend WithEvents RbtMonthlyThe As System.Windows.Forms.RadioButton
    Friend WithEvents RbtMonthlyDay As System.Windows.Forms.RadioButton
    Friend WithEvents RbtEndBy As System.Windows.Forms.RadioButton
    Friend WithEvents RbtEndAfter As System.Windows.Forms.RadioButton
    Friend WithEvents RbtNoEndDate As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents dtStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ChbWeeklyMonday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWeeklySunday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWeeklySaturday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWeeklyFriday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWeeklyThursday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWeeklyWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWeeklyTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents TxtDailyEveryDay As System.Windows.Forms.TextBox
    Friend WithEvents TxtMonthlyOfEveryTheMonths As System.Windows.Forms.TextBox
    Friend WithEvents TxtMonthlyEveryMonth As System.Windows.Forms.TextBox
    Friend WithEvents TxtOccurences As System.Windows.Forms.TextBox
    Friend WithEvents RbtMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents CmbYearlyTheMonth As System.Windows.Forms.ComboBox
    Friend WithEvents CmbYearlyDate As System.Windows.Forms.ComboBox
    Friend WithEvents CmbYearlyTheDay As System.Windows.Forms.ComboBox
    Friend WithEvents CmbYearlyThePartOfWeek As System.Windows.Forms.ComboBox
    Friend WithEvents CmbYearlyEveryDate As System.Windows.Forms.ComboBox
    Friend WithEvents CmbMonthlyDayOfWeek As System.Windows.Forms.ComboBox
    Friend WithEvents CmbMonthlyDay As System.Windows.Forms.ComboBox
    Friend WithEvents CmbMonthlyDayOfMonth As System.Windows.Forms.ComboBox
    Friend WithEvents TxtWeeklyRecurEveryWeek As System.Windows.Forms.TextBox
    Friend WithEvents CmdRemoveRecurrence As System.Windows.Forms.Button
    Friend WithEvents ChbAllDayEvent As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ChbAllDayEvent = New System.Windows.Forms.CheckBox
        Me.CmbEndTime = New System.Windows.Forms.ComboBox
        Me.LblEndDate = New System.Windows.Forms.Label
        Me.CmbStartTime = New System.Windows.Forms.ComboBox
        Me.LblStartDate = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.pnlYearly = New System.Windows.Forms.Panel
        Me.CmbYearlyTheMonth = New System.Windows.Forms.ComboBox
        Me.CmbYearlyDate = New System.Windows.Forms.ComboBox
        Me.lblYearlyOf = New System.Windows.Forms.Label
        Me.CmbYearlyTheDay = New System.Windows.Forms.ComboBox
        Me.CmbYearlyThePartOfWeek = New System.Windows.Forms.ComboBox
        Me.RbtYearlyThe = New System.Windows.Forms.RadioButton
        Me.CmbYearlyEveryDate = New System.Windows.Forms.ComboBox
        Me.RbtYearlyDay = New System.Windows.Forms.RadioButton
        Me.pnlWeekly = New System.Windows.Forms.Panel
        Me.TxtWeeklyRecurEveryWeek = New System.Windows.Forms.TextBox
        Me.ChbWeeklyMonday = New System.Windows.Forms.CheckBox
        Me.ChbWeeklySunday = New System.Windows.Forms.CheckBox
        Me.ChbWeeklySaturday = New System.Windows.Forms.CheckBox
        Me.ChbWeeklyFriday = New System.Windows.Forms.CheckBox
        Me.ChbWeeklyThursday = New System.Windows.Forms.CheckBox
        Me.ChbWeeklyWednesday = New System.Windows.Forms.CheckBox
        Me.ChbWeeklyTuesday = New System.Windows.Forms.CheckBox
        Me.lblWeeklyWeekOn = New System.Windows.Forms.Label
        Me.lblWeeklyRecurEvery = New System.Windows.Forms.Label
        Me.pnlDaily = New System.Windows.Forms.Panel
        Me.RbtDailyEveryWorkDay = New System.Windows.Forms.RadioButton
        Me.optDailyDays = New System.Windows.Forms.Label
        Me.TxtDailyEveryDay = New System.Windows.Forms.TextBox
        Me.RbtDailyEvery = New System.Windows.Forms.RadioButton
        Me.pnlMonthly = New System.Windows.Forms.Panel
        Me.lblmonthlyMonthsMonths = New System.Windows.Forms.Label
        Me.TxtMonthlyOfEveryTheMonths = New System.Windows.Forms.TextBox
        Me.lblMonthlyOfEveryMonth = New System.Windows.Forms.Label
        Me.CmbMonthlyDayOfWeek = New System.Windows.Forms.ComboBox
        Me.CmbMonthlyDay = New System.Windows.Forms.ComboBox
        Me.RbtMonthlyThe = New System.Windows.Forms.RadioButton
        Me.lblMonthlyMonths = New System.Windows.Forms.Label
        Me.TxtMonthlyEveryMonth = New System.Windows.Forms.TextBox
        Me.lblMonthlyOfEvery = New System.Windows.Forms.Label
        Me.CmbMonthlyDayOfMonth = New System.Windows.Forms.ComboBox
        Me.RbtMonthlyDay = New System.Windows.Forms.RadioButton
        Me.RbtYearly = New System.Windows.Forms.RadioButton
        Me.RbtMonthly = New System.Windows.Forms.RadioButton
        Me.RbtWeekly = New System.Windows.Forms.RadioButton
        Me.RbtDaily = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.dtEndDate = New System.Windows.Forms.DateTimePicker
        Me.lblOccurences = New System.Windows.Forms.Label
        Me.TxtOccurences = New System.Windows.Forms.TextBox
        Me.RbtEndBy = New System.Windows.Forms.RadioButton
        Me.RbtEndAfter = New System.Windows.Forms.RadioButton
        Me.RbtNoEndDate = New System.Windows.Forms.RadioButton
        Me.dtStartDate = New System.Windows.Forms.DateTimePicker
        Me.lblRangeStart = New System.Windows.Forms.Label
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdRemoveRecurrence = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlYearly.SuspendLayout()
        Me.pnlWeekly.SuspendLayout()
        Me.pnlDaily.SuspendLayout()
        Me.pnlMonthly.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ChbAllDayEvent)
        Me.GroupBox1.Controls.Add(Me.CmbEndTime)
        Me.GroupBox1.Controls.Add(Me.LblEndDate)
        Me.GroupBox1.Controls.Add(Me.CmbStartTime)
        Me.GroupBox1.Controls.Add(Me.LblStartDate)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(649, 64)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Čas události"
        '
        'ChbAllDayEvent
        '
        Me.ChbAllDayEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbAllDayEvent.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbAllDayEvent.Location = New System.Drawing.Point(504, 24)
        Me.ChbAllDayEvent.Name = "ChbAllDayEvent"
        Me.ChbAllDayEvent.Size = New System.Drawing.Size(135, 24)
        Me.ChbAllDayEvent.TabIndex = 4
        Me.ChbAllDayEvent.Text = "&Celý den"
        '
        'CmbEndTime
        '
        Me.CmbEndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbEndTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEndTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbEndTime.Location = New System.Drawing.Point(276, 24)
        Me.CmbEndTime.MaxDropDownItems = 16
        Me.CmbEndTime.Name = "CmbEndTime"
        Me.CmbEndTime.Size = New System.Drawing.Size(220, 23)
        Me.CmbEndTime.TabIndex = 3
        '
        'LblEndDate
        '
        Me.LblEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblEndDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblEndDate.Location = New System.Drawing.Point(206, 22)
        Me.LblEndDate.Name = "LblEndDate"
        Me.LblEndDate.Size = New System.Drawing.Size(65, 24)
        Me.LblEndDate.TabIndex = 2
        Me.LblEndDate.Text = "&Konec:"
        Me.LblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbStartTime
        '
        Me.CmbStartTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStartTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbStartTime.Location = New System.Drawing.Point(77, 24)
        Me.CmbStartTime.MaxDropDownItems = 16
        Me.CmbStartTime.Name = "CmbStartTime"
        Me.CmbStartTime.Size = New System.Drawing.Size(125, 23)
        Me.CmbStartTime.TabIndex = 1
        '
        'LblStartDate
        '
        Me.LblStartDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblStartDate.Location = New System.Drawing.Point(5, 22)
        Me.LblStartDate.Name = "LblStartDate"
        Me.LblStartDate.Size = New System.Drawing.Size(67, 24)
        Me.LblStartDate.TabIndex = 0
        Me.LblStartDate.Text = "&Začátek:"
        Me.LblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.pnlYearly)
        Me.GroupBox2.Controls.Add(Me.pnlWeekly)
        Me.GroupBox2.Controls.Add(Me.pnlDaily)
        Me.GroupBox2.Controls.Add(Me.pnlMonthly)
        Me.GroupBox2.Controls.Add(Me.RbtYearly)
        Me.GroupBox2.Controls.Add(Me.RbtMonthly)
        Me.GroupBox2.Controls.Add(Me.RbtWeekly)
        Me.GroupBox2.Controls.Add(Me.RbtDaily)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 82)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(649, 326)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Způsob opakování"
        '
        'GroupBox4
        '
        Me.GroupBox4.Location = New System.Drawing.Point(145, 22)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(2, 96)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        '
        'pnlYearly
        '
        Me.pnlYearly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlYearly.Controls.Add(Me.CmbYearlyTheMonth)
        Me.pnlYearly.Controls.Add(Me.CmbYearlyDate)
        Me.pnlYearly.Controls.Add(Me.lblYearlyOf)
        Me.pnlYearly.Controls.Add(Me.CmbYearlyTheDay)
        Me.pnlYearly.Controls.Add(Me.CmbYearlyThePartOfWeek)
        Me.pnlYearly.Controls.Add(Me.RbtYearlyThe)
        Me.pnlYearly.Controls.Add(Me.CmbYearlyEveryDate)
        Me.pnlYearly.Controls.Add(Me.RbtYearlyDay)
        Me.pnlYearly.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlYearly.Location = New System.Drawing.Point(154, 246)
        Me.pnlYearly.Name = "pnlYearly"
        Me.pnlYearly.Size = New System.Drawing.Size(487, 72)
        Me.pnlYearly.TabIndex = 10
        Me.pnlYearly.Visible = False
        '
        'CmbYearlyTheMonth
        '
        Me.CmbYearlyTheMonth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbYearlyTheMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbYearlyTheMonth.Location = New System.Drawing.Point(366, 39)
        Me.CmbYearlyTheMonth.MaxDropDownItems = 12
        Me.CmbYearlyTheMonth.Name = "CmbYearlyTheMonth"
        Me.CmbYearlyTheMonth.Size = New System.Drawing.Size(112, 23)
        Me.CmbYearlyTheMonth.TabIndex = 18
        '
        'CmbYearlyDate
        '
        Me.CmbYearlyDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbYearlyDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbYearlyDate.Location = New System.Drawing.Point(96, 8)
        Me.CmbYearlyDate.Name = "CmbYearlyDate"
        Me.CmbYearlyDate.Size = New System.Drawing.Size(48, 23)
        Me.CmbYearlyDate.TabIndex = 13
        '
        'lblYearlyOf
        '
        Me.lblYearlyOf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblYearlyOf.Location = New System.Drawing.Point(297, 37)
        Me.lblYearlyOf.Name = "lblYearlyOf"
        Me.lblYearlyOf.Size = New System.Drawing.Size(65, 24)
        Me.lblYearlyOf.TabIndex = 17
        Me.lblYearlyOf.Text = "měsíce"
        Me.lblYearlyOf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbYearlyTheDay
        '
        Me.CmbYearlyTheDay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbYearlyTheDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbYearlyTheDay.Location = New System.Drawing.Point(176, 39)
        Me.CmbYearlyTheDay.MaxDropDownItems = 10
        Me.CmbYearlyTheDay.Name = "CmbYearlyTheDay"
        Me.CmbYearlyTheDay.Size = New System.Drawing.Size(120, 23)
        Me.CmbYearlyTheDay.TabIndex = 16
        '
        'CmbYearlyThePartOfWeek
        '
        Me.CmbYearlyThePartOfWeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbYearlyThePartOfWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbYearlyThePartOfWeek.Location = New System.Drawing.Point(96, 39)
        Me.CmbYearlyThePartOfWeek.MaxDropDownItems = 5
        Me.CmbYearlyThePartOfWeek.Name = "CmbYearlyThePartOfWeek"
        Me.CmbYearlyThePartOfWeek.Size = New System.Drawing.Size(80, 23)
        Me.CmbYearlyThePartOfWeek.TabIndex = 15
        '
        'RbtYearlyThe
        '
        Me.RbtYearlyThe.Location = New System.Drawing.Point(8, 38)
        Me.RbtYearlyThe.Name = "RbtYearlyThe"
        Me.RbtYearlyThe.Size = New System.Drawing.Size(85, 24)
        Me.RbtYearlyThe.TabIndex = 12
        Me.RbtYearlyThe.Text = "&Vždy"
        '
        'CmbYearlyEveryDate
        '
        Me.CmbYearlyEveryDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbYearlyEveryDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbYearlyEveryDate.Location = New System.Drawing.Point(152, 8)
        Me.CmbYearlyEveryDate.MaxDropDownItems = 12
        Me.CmbYearlyEveryDate.Name = "CmbYearlyEveryDate"
        Me.CmbYearlyEveryDate.Size = New System.Drawing.Size(144, 23)
        Me.CmbYearlyEveryDate.TabIndex = 14
        '
        'RbtYearlyDay
        '
        Me.RbtYearlyDay.Location = New System.Drawing.Point(8, 8)
        Me.RbtYearlyDay.Name = "RbtYearlyDay"
        Me.RbtYearlyDay.Size = New System.Drawing.Size(85, 24)
        Me.RbtYearlyDay.TabIndex = 11
        Me.RbtYearlyDay.Text = "&Den"
        '
        'pnlWeekly
        '
        Me.pnlWeekly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlWeekly.Controls.Add(Me.TxtWeeklyRecurEveryWeek)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklyMonday)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklySunday)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklySaturday)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklyFriday)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklyThursday)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklyWednesday)
        Me.pnlWeekly.Controls.Add(Me.ChbWeeklyTuesday)
        Me.pnlWeekly.Controls.Add(Me.lblWeeklyWeekOn)
        Me.pnlWeekly.Controls.Add(Me.lblWeeklyRecurEvery)
        Me.pnlWeekly.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlWeekly.Location = New System.Drawing.Point(154, 86)
        Me.pnlWeekly.Name = "pnlWeekly"
        Me.pnlWeekly.Size = New System.Drawing.Size(487, 88)
        Me.pnlWeekly.TabIndex = 10
        '
        'TxtWeeklyRecurEveryWeek
        '
        Me.TxtWeeklyRecurEveryWeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtWeeklyRecurEveryWeek.Location = New System.Drawing.Point(96, 10)
        Me.TxtWeeklyRecurEveryWeek.MaxLength = 3
        Me.TxtWeeklyRecurEveryWeek.Name = "TxtWeeklyRecurEveryWeek"
        Me.TxtWeeklyRecurEveryWeek.Size = New System.Drawing.Size(48, 21)
        Me.TxtWeeklyRecurEveryWeek.TabIndex = 12
        Me.TxtWeeklyRecurEveryWeek.WordWrap = False
        '
        'ChbWeeklyMonday
        '
        Me.ChbWeeklyMonday.Location = New System.Drawing.Point(8, 40)
        Me.ChbWeeklyMonday.Name = "ChbWeeklyMonday"
        Me.ChbWeeklyMonday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklyMonday.TabIndex = 14
        Me.ChbWeeklyMonday.Tag = "1"
        Me.ChbWeeklyMonday.Text = "Pondělí"
        '
        'ChbWeeklySunday
        '
        Me.ChbWeeklySunday.Location = New System.Drawing.Point(238, 64)
        Me.ChbWeeklySunday.Name = "ChbWeeklySunday"
        Me.ChbWeeklySunday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklySunday.TabIndex = 20
        Me.ChbWeeklySunday.Tag = "0"
        Me.ChbWeeklySunday.Text = "Neděle"
        '
        'ChbWeeklySaturday
        '
        Me.ChbWeeklySaturday.Location = New System.Drawing.Point(123, 64)
        Me.ChbWeeklySaturday.Name = "ChbWeeklySaturday"
        Me.ChbWeeklySaturday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklySaturday.TabIndex = 19
        Me.ChbWeeklySaturday.Tag = "6"
        Me.ChbWeeklySaturday.Text = "Sobota"
        '
        'ChbWeeklyFriday
        '
        Me.ChbWeeklyFriday.Location = New System.Drawing.Point(8, 64)
        Me.ChbWeeklyFriday.Name = "ChbWeeklyFriday"
        Me.ChbWeeklyFriday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklyFriday.TabIndex = 18
        Me.ChbWeeklyFriday.Tag = "5"
        Me.ChbWeeklyFriday.Text = "Pátek"
        '
        'ChbWeeklyThursday
        '
        Me.ChbWeeklyThursday.Location = New System.Drawing.Point(353, 40)
        Me.ChbWeeklyThursday.Name = "ChbWeeklyThursday"
        Me.ChbWeeklyThursday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklyThursday.TabIndex = 17
        Me.ChbWeeklyThursday.Tag = "4"
        Me.ChbWeeklyThursday.Text = "Čtvrtek"
        '
        'ChbWeeklyWednesday
        '
        Me.ChbWeeklyWednesday.Location = New System.Drawing.Point(238, 40)
        Me.ChbWeeklyWednesday.Name = "ChbWeeklyWednesday"
        Me.ChbWeeklyWednesday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklyWednesday.TabIndex = 16
        Me.ChbWeeklyWednesday.Tag = "3"
        Me.ChbWeeklyWednesday.Text = "Středa"
        '
        'ChbWeeklyTuesday
        '
        Me.ChbWeeklyTuesday.Location = New System.Drawing.Point(123, 40)
        Me.ChbWeeklyTuesday.Name = "ChbWeeklyTuesday"
        Me.ChbWeeklyTuesday.Size = New System.Drawing.Size(110, 20)
        Me.ChbWeeklyTuesday.TabIndex = 15
        Me.ChbWeeklyTuesday.Tag = "2"
        Me.ChbWeeklyTuesday.Text = "Úterý"
        '
        'lblWeeklyWeekOn
        '
        Me.lblWeeklyWeekOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWeeklyWeekOn.Location = New System.Drawing.Point(144, 7)
        Me.lblWeeklyWeekOn.Name = "lblWeeklyWeekOn"
        Me.lblWeeklyWeekOn.Size = New System.Drawing.Size(319, 24)
        Me.lblWeeklyWeekOn.TabIndex = 13
        Me.lblWeeklyWeekOn.Text = ". týden v:"
        Me.lblWeeklyWeekOn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWeeklyRecurEvery
        '
        Me.lblWeeklyRecurEvery.Location = New System.Drawing.Point(24, 7)
        Me.lblWeeklyRecurEvery.Name = "lblWeeklyRecurEvery"
        Me.lblWeeklyRecurEvery.Size = New System.Drawing.Size(69, 24)
        Me.lblWeeklyRecurEvery.TabIndex = 11
        Me.lblWeeklyRecurEvery.Text = "Kaž&dý"
        Me.lblWeeklyRecurEvery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlDaily
        '
        Me.pnlDaily.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDaily.Controls.Add(Me.RbtDailyEveryWorkDay)
        Me.pnlDaily.Controls.Add(Me.optDailyDays)
        Me.pnlDaily.Controls.Add(Me.TxtDailyEveryDay)
        Me.pnlDaily.Controls.Add(Me.RbtDailyEvery)
        Me.pnlDaily.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlDaily.Location = New System.Drawing.Point(154, 16)
        Me.pnlDaily.Name = "pnlDaily"
        Me.pnlDaily.Size = New System.Drawing.Size(351, 70)
        Me.pnlDaily.TabIndex = 10
        Me.pnlDaily.Visible = False
        '
        'RbtDailyEveryWorkDay
        '
        Me.RbtDailyEveryWorkDay.Location = New System.Drawing.Point(8, 38)
        Me.RbtDailyEveryWorkDay.Name = "RbtDailyEveryWorkDay"
        Me.RbtDailyEveryWorkDay.Size = New System.Drawing.Size(222, 24)
        Me.RbtDailyEveryWorkDay.TabIndex = 12
        Me.RbtDailyEveryWorkDay.Text = "Každý praco&vní den"
        '
        'optDailyDays
        '
        Me.optDailyDays.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optDailyDays.Location = New System.Drawing.Point(144, 7)
        Me.optDailyDays.Name = "optDailyDays"
        Me.optDailyDays.Size = New System.Drawing.Size(179, 24)
        Me.optDailyDays.TabIndex = 14
        Me.optDailyDays.Text = ". den"
        Me.optDailyDays.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDailyEveryDay
        '
        Me.TxtDailyEveryDay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDailyEveryDay.Location = New System.Drawing.Point(96, 10)
        Me.TxtDailyEveryDay.MaxLength = 3
        Me.TxtDailyEveryDay.Name = "TxtDailyEveryDay"
        Me.TxtDailyEveryDay.Size = New System.Drawing.Size(48, 21)
        Me.TxtDailyEveryDay.TabIndex = 13
        Me.TxtDailyEveryDay.WordWrap = False
        '
        'RbtDailyEvery
        '
        Me.RbtDailyEvery.Location = New System.Drawing.Point(8, 8)
        Me.RbtDailyEvery.Name = "RbtDailyEvery"
        Me.RbtDailyEvery.Size = New System.Drawing.Size(85, 24)
        Me.RbtDailyEvery.TabIndex = 11
        Me.RbtDailyEvery.Text = "Kaž&dý"
        '
        'pnlMonthly
        '
        Me.pnlMonthly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMonthly.Controls.Add(Me.lblmonthlyMonthsMonths)
        Me.pnlMonthly.Controls.Add(Me.TxtMonthlyOfEveryTheMonths)
        Me.pnlMonthly.Controls.Add(Me.lblMonthlyOfEveryMonth)
        Me.pnlMonthly.Controls.Add(Me.CmbMonthlyDayOfWeek)
        Me.pnlMonthly.Controls.Add(Me.CmbMonthlyDay)
        Me.pnlMonthly.Controls.Add(Me.RbtMonthlyThe)
        Me.pnlMonthly.Controls.Add(Me.lblMonthlyMonths)
        Me.pnlMonthly.Controls.Add(Me.TxtMonthlyEveryMonth)
        Me.pnlMonthly.Controls.Add(Me.lblMonthlyOfEvery)
        Me.pnlMonthly.Controls.Add(Me.CmbMonthlyDayOfMonth)
        Me.pnlMonthly.Controls.Add(Me.RbtMonthlyDay)
        Me.pnlMonthly.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlMonthly.Location = New System.Drawing.Point(154, 174)
        Me.pnlMonthly.Name = "pnlMonthly"
        Me.pnlMonthly.Size = New System.Drawing.Size(487, 72)
        Me.pnlMonthly.TabIndex = 10
        Me.pnlMonthly.Visible = False
        '
        'lblmonthlyMonthsMonths
        '
        Me.lblmonthlyMonthsMonths.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblmonthlyMonthsMonths.Location = New System.Drawing.Point(412, 37)
        Me.lblmonthlyMonthsMonths.Name = "lblmonthlyMonthsMonths"
        Me.lblmonthlyMonthsMonths.Size = New System.Drawing.Size(65, 24)
        Me.lblmonthlyMonthsMonths.TabIndex = 21
        Me.lblmonthlyMonthsMonths.Text = ". měsíci"
        Me.lblmonthlyMonthsMonths.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMonthlyOfEveryTheMonths
        '
        Me.TxtMonthlyOfEveryTheMonths.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMonthlyOfEveryTheMonths.Location = New System.Drawing.Point(364, 39)
        Me.TxtMonthlyOfEveryTheMonths.MaxLength = 3
        Me.TxtMonthlyOfEveryTheMonths.Name = "TxtMonthlyOfEveryTheMonths"
        Me.TxtMonthlyOfEveryTheMonths.Size = New System.Drawing.Size(48, 21)
        Me.TxtMonthlyOfEveryTheMonths.TabIndex = 20
        Me.TxtMonthlyOfEveryTheMonths.WordWrap = False
        '
        'lblMonthlyOfEveryMonth
        '
        Me.lblMonthlyOfEveryMonth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMonthlyOfEveryMonth.Location = New System.Drawing.Point(291, 37)
        Me.lblMonthlyOfEveryMonth.Name = "lblMonthlyOfEveryMonth"
        Me.lblMonthlyOfEveryMonth.Size = New System.Drawing.Size(73, 24)
        Me.lblMonthlyOfEveryMonth.TabIndex = 19
        Me.lblMonthlyOfEveryMonth.Text = "v každém"
        Me.lblMonthlyOfEveryMonth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbMonthlyDayOfWeek
        '
        Me.CmbMonthlyDayOfWeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbMonthlyDayOfWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMonthlyDayOfWeek.Location = New System.Drawing.Point(176, 39)
        Me.CmbMonthlyDayOfWeek.MaxDropDownItems = 10
        Me.CmbMonthlyDayOfWeek.Name = "CmbMonthlyDayOfWeek"
        Me.CmbMonthlyDayOfWeek.Size = New System.Drawing.Size(112, 23)
        Me.CmbMonthlyDayOfWeek.TabIndex = 18
        '
        'CmbMonthlyDay
        '
        Me.CmbMonthlyDay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbMonthlyDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMonthlyDay.Location = New System.Drawing.Point(96, 39)
        Me.CmbMonthlyDay.MaxDropDownItems = 5
        Me.CmbMonthlyDay.Name = "CmbMonthlyDay"
        Me.CmbMonthlyDay.Size = New System.Drawing.Size(80, 23)
        Me.CmbMonthlyDay.TabIndex = 17
        '
        'RbtMonthlyThe
        '
        Me.RbtMonthlyThe.Location = New System.Drawing.Point(8, 38)
        Me.RbtMonthlyThe.Name = "RbtMonthlyThe"
        Me.RbtMonthlyThe.Size = New System.Drawing.Size(85, 24)
        Me.RbtMonthlyThe.TabIndex = 12
        Me.RbtMonthlyThe.Text = "&Vždy"
        '
        'lblMonthlyMonths
        '
        Me.lblMonthlyMonths.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMonthlyMonths.Location = New System.Drawing.Point(310, 7)
        Me.lblMonthlyMonths.Name = "lblMonthlyMonths"
        Me.lblMonthlyMonths.Size = New System.Drawing.Size(153, 24)
        Me.lblMonthlyMonths.TabIndex = 16
        Me.lblMonthlyMonths.Text = ". měsíci"
        Me.lblMonthlyMonths.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMonthlyEveryMonth
        '
        Me.TxtMonthlyEveryMonth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMonthlyEveryMonth.Location = New System.Drawing.Point(262, 10)
        Me.TxtMonthlyEveryMonth.MaxLength = 3
        Me.TxtMonthlyEveryMonth.Name = "TxtMonthlyEveryMonth"
        Me.TxtMonthlyEveryMonth.Size = New System.Drawing.Size(48, 21)
        Me.TxtMonthlyEveryMonth.TabIndex = 15
        '
        'lblMonthlyOfEvery
        '
        Me.lblMonthlyOfEvery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMonthlyOfEvery.Location = New System.Drawing.Point(143, 7)
        Me.lblMonthlyOfEvery.Name = "lblMonthlyOfEvery"
        Me.lblMonthlyOfEvery.Size = New System.Drawing.Size(119, 24)
        Me.lblMonthlyOfEvery.TabIndex = 14
        Me.lblMonthlyOfEvery.Text = ". den v každém"
        Me.lblMonthlyOfEvery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbMonthlyDayOfMonth
        '
        Me.CmbMonthlyDayOfMonth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbMonthlyDayOfMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMonthlyDayOfMonth.Location = New System.Drawing.Point(96, 8)
        Me.CmbMonthlyDayOfMonth.MaxDropDownItems = 10
        Me.CmbMonthlyDayOfMonth.Name = "CmbMonthlyDayOfMonth"
        Me.CmbMonthlyDayOfMonth.Size = New System.Drawing.Size(47, 23)
        Me.CmbMonthlyDayOfMonth.TabIndex = 13
        '
        'RbtMonthlyDay
        '
        Me.RbtMonthlyDay.Location = New System.Drawing.Point(8, 8)
        Me.RbtMonthlyDay.Name = "RbtMonthlyDay"
        Me.RbtMonthlyDay.Size = New System.Drawing.Size(85, 24)
        Me.RbtMonthlyDay.TabIndex = 11
        Me.RbtMonthlyDay.Text = "Kaž&dý"
        '
        'RbtYearly
        '
        Me.RbtYearly.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtYearly.Location = New System.Drawing.Point(16, 96)
        Me.RbtYearly.Name = "RbtYearly"
        Me.RbtYearly.Size = New System.Drawing.Size(129, 24)
        Me.RbtYearly.TabIndex = 9
        Me.RbtYearly.Text = "&Ročně"
        '
        'RbtMonthly
        '
        Me.RbtMonthly.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtMonthly.Location = New System.Drawing.Point(16, 72)
        Me.RbtMonthly.Name = "RbtMonthly"
        Me.RbtMonthly.Size = New System.Drawing.Size(129, 24)
        Me.RbtMonthly.TabIndex = 8
        Me.RbtMonthly.Text = "&Měsíčně"
        '
        'RbtWeekly
        '
        Me.RbtWeekly.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtWeekly.Location = New System.Drawing.Point(16, 48)
        Me.RbtWeekly.Name = "RbtWeekly"
        Me.RbtWeekly.Size = New System.Drawing.Size(129, 24)
        Me.RbtWeekly.TabIndex = 7
        Me.RbtWeekly.Text = "&Týdně"
        '
        'RbtDaily
        '
        Me.RbtDaily.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtDaily.Location = New System.Drawing.Point(16, 24)
        Me.RbtDaily.Name = "RbtDaily"
        Me.RbtDaily.Size = New System.Drawing.Size(129, 24)
        Me.RbtDaily.TabIndex = 6
        Me.RbtDaily.Text = "&Denně"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.dtEndDate)
        Me.GroupBox3.Controls.Add(Me.lblOccurences)
        Me.GroupBox3.Controls.Add(Me.TxtOccurences)
        Me.GroupBox3.Controls.Add(Me.RbtEndBy)
        Me.GroupBox3.Controls.Add(Me.RbtEndAfter)
        Me.GroupBox3.Controls.Add(Me.RbtNoEndDate)
        Me.GroupBox3.Controls.Add(Me.dtStartDate)
        Me.GroupBox3.Controls.Add(Me.lblRangeStart)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(15, 416)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(649, 112)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Rozsah opakování"
        '
        'dtEndDate
        '
        Me.dtEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtEndDate.CustomFormat = "d. MMMM yyyy"
        Me.dtEndDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtEndDate.Location = New System.Drawing.Point(480, 74)
        Me.dtEndDate.MaxDate = New Date(2029, 5, 13, 0, 0, 0, 0)
        Me.dtEndDate.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtEndDate.Name = "dtEndDate"
        Me.dtEndDate.Size = New System.Drawing.Size(136, 21)
        Me.dtEndDate.TabIndex = 30
        Me.dtEndDate.Value = New Date(2005, 8, 1, 0, 0, 0, 0)
        '
        'lblOccurences
        '
        Me.lblOccurences.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOccurences.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOccurences.Location = New System.Drawing.Point(532, 48)
        Me.lblOccurences.Name = "lblOccurences"
        Me.lblOccurences.Size = New System.Drawing.Size(111, 24)
        Me.lblOccurences.TabIndex = 29
        Me.lblOccurences.Text = "výskytech"
        Me.lblOccurences.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtOccurences
        '
        Me.TxtOccurences.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtOccurences.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TxtOccurences.Location = New System.Drawing.Point(480, 50)
        Me.TxtOccurences.MaxLength = 3
        Me.TxtOccurences.Name = "TxtOccurences"
        Me.TxtOccurences.Size = New System.Drawing.Size(48, 21)
        Me.TxtOccurences.TabIndex = 28
        Me.TxtOccurences.WordWrap = False
        '
        'RbtEndBy
        '
        Me.RbtEndBy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtEndBy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEndBy.Location = New System.Drawing.Point(348, 72)
        Me.RbtEndBy.Name = "RbtEndBy"
        Me.RbtEndBy.Size = New System.Drawing.Size(129, 24)
        Me.RbtEndBy.TabIndex = 27
        Me.RbtEndBy.Text = "Konec dn&e:"
        '
        'RbtEndAfter
        '
        Me.RbtEndAfter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtEndAfter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEndAfter.Location = New System.Drawing.Point(348, 48)
        Me.RbtEndAfter.Name = "RbtEndAfter"
        Me.RbtEndAfter.Size = New System.Drawing.Size(129, 24)
        Me.RbtEndAfter.TabIndex = 26
        Me.RbtEndAfter.Text = "K&onec po:"
        '
        'RbtNoEndDate
        '
        Me.RbtNoEndDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtNoEndDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtNoEndDate.Location = New System.Drawing.Point(348, 24)
        Me.RbtNoEndDate.Name = "RbtNoEndDate"
        Me.RbtNoEndDate.Size = New System.Drawing.Size(268, 24)
        Me.RbtNoEndDate.TabIndex = 25
        Me.RbtNoEndDate.Text = "&Neomezeně"
        '
        'dtStartDate
        '
        Me.dtStartDate.CustomFormat = "d. MMMM yyyy"
        Me.dtStartDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtStartDate.Location = New System.Drawing.Point(77, 24)
        Me.dtStartDate.MaxDate = New Date(2029, 5, 13, 0, 0, 0, 0)
        Me.dtStartDate.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtStartDate.Name = "dtStartDate"
        Me.dtStartDate.Size = New System.Drawing.Size(136, 21)
        Me.dtStartDate.TabIndex = 24
        Me.dtStartDate.Value = New Date(2005, 8, 1, 0, 0, 0, 0)
        '
        'lblRangeStart
        '
        Me.lblRangeStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblRangeStart.Location = New System.Drawing.Point(5, 22)
        Me.lblRangeStart.Name = "lblRangeStart"
        Me.lblRangeStart.Size = New System.Drawing.Size(67, 24)
        Me.lblRangeStart.TabIndex = 23
        Me.lblRangeStart.Text = "Začátek:"
        Me.lblRangeStart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(251, 544)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 32
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(139, 544)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 31
        Me.CmdOK.Text = "&Potvrdit"
        '
        'CmdRemoveRecurrence
        '
        Me.CmdRemoveRecurrence.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdRemoveRecurrence.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdRemoveRecurrence.Location = New System.Drawing.Point(363, 544)
        Me.CmdRemoveRecurrence.Name = "CmdRemoveRecurrence"
        Me.CmdRemoveRecurrence.Size = New System.Drawing.Size(176, 24)
        Me.CmdRemoveRecurrence.TabIndex = 33
        Me.CmdRemoveRecurrence.Text = "Odebrat op&akování"
        '
        'FrmRecurrence
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(679, 583)
        Me.Controls.Add(Me.CmdRemoveRecurrence)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRecurrence"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opakování události"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlYearly.ResumeLayout(False)
        Me.pnlWeekly.ResumeLayout(False)
        Me.pnlWeekly.PerformLayout()
        Me.pnlDaily.ResumeLayout(False)
        Me.pnlDaily.PerformLayout()
        Me.pnlMonthly.ResumeLayout(False)
        Me.pnlMonthly.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
