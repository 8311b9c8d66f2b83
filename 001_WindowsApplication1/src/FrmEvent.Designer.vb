<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FrmEvent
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

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEvent))
        Me.LblSubject = New System.Windows.Forms.Label()
        Me.LblLocation = New System.Windows.Forms.Label()
        Me.LblStartDate = New System.Windows.Forms.Label()
        Me.LblEndDate = New System.Windows.Forms.Label()
        Me.dtEndDate = New System.Windows.Forms.DateTimePicker()
        Me.CmbStartTime = New System.Windows.Forms.ComboBox()
        Me.CmbEndTime = New System.Windows.Forms.ComboBox()
        Me.ChbAllDayEvent = New System.Windows.Forms.CheckBox()
        Me.ChbReminder = New System.Windows.Forms.CheckBox()
        Me.CmbReminderPeriod = New System.Windows.Forms.ComboBox()
        Me.LblTypeEvent = New System.Windows.Forms.Label()
        Me.LblAttributeEvent = New System.Windows.Forms.Label()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdRecurrence = New System.Windows.Forms.Button()
        Me.CmbLocation = New System.Windows.Forms.ComboBox()
        Me.TxtSubject = New System.Windows.Forms.RichTextBox()
        Me.TxtBody = New System.Windows.Forms.RichTextBox()
        Me.dtStartDate = New System.Windows.Forms.DateTimePicker()
        Me.pnlTimes = New System.Windows.Forms.Panel()
        Me.CmdReminders = New System.Windows.Forms.Button()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.MyComboType = New FormLibrary.ImageComboBox()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdCopyToCalendars = New System.Windows.Forms.Button()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tbrSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrCopyEvent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrPriviewEvent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrPrintEvent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbrFind = New System.Windows.Forms.ToolStripLabel()
        Me.tbrFindText = New System.Windows.Forms.ToolStripTextBox()
        Me.tbrFindNext = New System.Windows.Forms.ToolStripButton()
        Me.tbrFindPrevious = New System.Windows.Forms.ToolStripButton()
        Me.MenuEvent = New System.Windows.Forms.MenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyComboAttribute = New FormLibrary.ImageComboBox()
        Me.pnlTimes.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.MenuEvent.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblSubject
        '
        Me.LblSubject.Location = New System.Drawing.Point(8, 30)
        Me.LblSubject.Name = "LblSubject"
        Me.LblSubject.Size = New System.Drawing.Size(100, 24)
        Me.LblSubject.TabIndex = 0
        Me.LblSubject.Text = "&Předmět:"
        Me.LblSubject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblLocation
        '
        Me.LblLocation.Location = New System.Drawing.Point(-2, 62)
        Me.LblLocation.Name = "LblLocation"
        Me.LblLocation.Size = New System.Drawing.Size(110, 24)
        Me.LblLocation.TabIndex = 2
        Me.LblLocation.Text = "&Místo konání:"
        Me.LblLocation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblStartDate
        '
        Me.LblStartDate.Location = New System.Drawing.Point(26, 6)
        Me.LblStartDate.Name = "LblStartDate"
        Me.LblStartDate.Size = New System.Drawing.Size(74, 24)
        Me.LblStartDate.TabIndex = 5
        Me.LblStartDate.Text = "&Začátek:"
        Me.LblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblEndDate
        '
        Me.LblEndDate.Location = New System.Drawing.Point(26, 38)
        Me.LblEndDate.Name = "LblEndDate"
        Me.LblEndDate.Size = New System.Drawing.Size(74, 24)
        Me.LblEndDate.TabIndex = 8
        Me.LblEndDate.Text = "&Konec:"
        Me.LblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtEndDate
        '
        Me.dtEndDate.CalendarFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtEndDate.CustomFormat = "d. MMMM yyyy"
        Me.dtEndDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtEndDate.Location = New System.Drawing.Point(104, 40)
        Me.dtEndDate.MaxDate = New Date(2029, 5, 13, 0, 0, 0, 0)
        Me.dtEndDate.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtEndDate.Name = "dtEndDate"
        Me.dtEndDate.Size = New System.Drawing.Size(136, 21)
        Me.dtEndDate.TabIndex = 9
        Me.dtEndDate.Value = New Date(2005, 8, 1, 0, 0, 0, 0)
        '
        'CmbStartTime
        '
        Me.CmbStartTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStartTime.Location = New System.Drawing.Point(248, 8)
        Me.CmbStartTime.MaxDropDownItems = 16
        Me.CmbStartTime.Name = "CmbStartTime"
        Me.CmbStartTime.Size = New System.Drawing.Size(220, 23)
        Me.CmbStartTime.TabIndex = 7
        '
        'CmbEndTime
        '
        Me.CmbEndTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEndTime.Location = New System.Drawing.Point(248, 40)
        Me.CmbEndTime.MaxDropDownItems = 16
        Me.CmbEndTime.Name = "CmbEndTime"
        Me.CmbEndTime.Size = New System.Drawing.Size(220, 23)
        Me.CmbEndTime.TabIndex = 10
        '
        'ChbAllDayEvent
        '
        Me.ChbAllDayEvent.Location = New System.Drawing.Point(477, 24)
        Me.ChbAllDayEvent.Name = "ChbAllDayEvent"
        Me.ChbAllDayEvent.Size = New System.Drawing.Size(116, 24)
        Me.ChbAllDayEvent.TabIndex = 11
        Me.ChbAllDayEvent.Text = "&Celý den"
        '
        'ChbReminder
        '
        Me.ChbReminder.Location = New System.Drawing.Point(89, 1)
        Me.ChbReminder.Name = "ChbReminder"
        Me.ChbReminder.Size = New System.Drawing.Size(112, 24)
        Me.ChbReminder.TabIndex = 13
        Me.ChbReminder.Text = "Připom&enutí"
        '
        'CmbReminderPeriod
        '
        Me.CmbReminderPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbReminderPeriod.Enabled = False
        Me.CmbReminderPeriod.Location = New System.Drawing.Point(197, 1)
        Me.CmbReminderPeriod.MaxDropDownItems = 16
        Me.CmbReminderPeriod.Name = "CmbReminderPeriod"
        Me.CmbReminderPeriod.Size = New System.Drawing.Size(159, 23)
        Me.CmbReminderPeriod.TabIndex = 14
        '
        'LblTypeEvent
        '
        Me.LblTypeEvent.Location = New System.Drawing.Point(9, 32)
        Me.LblTypeEvent.Name = "LblTypeEvent"
        Me.LblTypeEvent.Size = New System.Drawing.Size(91, 24)
        Me.LblTypeEvent.TabIndex = 16
        Me.LblTypeEvent.Text = "&Druh:"
        Me.LblTypeEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LblAttributeEvent
        '
        Me.LblAttributeEvent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAttributeEvent.Location = New System.Drawing.Point(455, 198)
        Me.LblAttributeEvent.Name = "LblAttributeEvent"
        Me.LblAttributeEvent.Size = New System.Drawing.Size(134, 24)
        Me.LblAttributeEvent.TabIndex = 18
        Me.LblAttributeEvent.Text = "&Vlastnost:"
        Me.LblAttributeEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(466, 387)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 24
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdRecurrence
        '
        Me.CmdRecurrence.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRecurrence.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdRecurrence.Location = New System.Drawing.Point(619, 167)
        Me.CmdRecurrence.Name = "CmdRecurrence"
        Me.CmdRecurrence.Size = New System.Drawing.Size(195, 24)
        Me.CmdRecurrence.TabIndex = 20
        Me.CmdRecurrence.Text = "Op&akování události"
        '
        'CmbLocation
        '
        Me.CmbLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbLocation.Location = New System.Drawing.Point(112, 64)
        Me.CmbLocation.MaxDropDownItems = 20
        Me.CmbLocation.MaxLength = 200
        Me.CmbLocation.Name = "CmbLocation"
        Me.CmbLocation.Size = New System.Drawing.Size(702, 23)
        Me.CmbLocation.TabIndex = 3
        '
        'TxtSubject
        '
        Me.TxtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSubject.AutoSize = True
        Me.TxtSubject.Location = New System.Drawing.Point(112, 31)
        Me.TxtSubject.MaxLength = 500
        Me.TxtSubject.Name = "TxtSubject"
        Me.TxtSubject.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.TxtSubject.Size = New System.Drawing.Size(702, 25)
        Me.TxtSubject.TabIndex = 1
        Me.TxtSubject.Text = ""
        '
        'TxtBody
        '
        Me.TxtBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBody.Location = New System.Drawing.Point(18, 233)
        Me.TxtBody.MaxLength = 65536
        Me.TxtBody.Name = "TxtBody"
        Me.TxtBody.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.TxtBody.Size = New System.Drawing.Size(796, 138)
        Me.TxtBody.TabIndex = 21
        Me.TxtBody.Text = ""
        '
        'dtStartDate
        '
        Me.dtStartDate.CalendarFont = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtStartDate.CustomFormat = "d. MMMM yyyy"
        Me.dtStartDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtStartDate.Location = New System.Drawing.Point(104, 8)
        Me.dtStartDate.MaxDate = New Date(2029, 5, 13, 0, 0, 0, 0)
        Me.dtStartDate.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtStartDate.Name = "dtStartDate"
        Me.dtStartDate.Size = New System.Drawing.Size(136, 21)
        Me.dtStartDate.TabIndex = 6
        Me.dtStartDate.Value = New Date(2005, 8, 1, 0, 0, 0, 0)
        '
        'pnlTimes
        '
        Me.pnlTimes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTimes.Controls.Add(Me.CmbStartTime)
        Me.pnlTimes.Controls.Add(Me.CmbEndTime)
        Me.pnlTimes.Controls.Add(Me.ChbAllDayEvent)
        Me.pnlTimes.Controls.Add(Me.dtStartDate)
        Me.pnlTimes.Controls.Add(Me.LblEndDate)
        Me.pnlTimes.Controls.Add(Me.dtEndDate)
        Me.pnlTimes.Controls.Add(Me.LblStartDate)
        Me.pnlTimes.Location = New System.Drawing.Point(8, 93)
        Me.pnlTimes.Name = "pnlTimes"
        Me.pnlTimes.Size = New System.Drawing.Size(806, 72)
        Me.pnlTimes.TabIndex = 4
        '
        'CmdReminders
        '
        Me.CmdReminders.Enabled = False
        Me.CmdReminders.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdReminders.Location = New System.Drawing.Point(366, 0)
        Me.CmdReminders.Name = "CmdReminders"
        Me.CmdReminders.Size = New System.Drawing.Size(32, 24)
        Me.CmdReminders.TabIndex = 15
        Me.CmdReminders.Text = ". . ."
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.LblTypeEvent)
        Me.pnlLeft.Controls.Add(Me.CmbReminderPeriod)
        Me.pnlLeft.Controls.Add(Me.CmdReminders)
        Me.pnlLeft.Controls.Add(Me.MyComboType)
        Me.pnlLeft.Controls.Add(Me.ChbReminder)
        Me.pnlLeft.Location = New System.Drawing.Point(8, 166)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(408, 66)
        Me.pnlLeft.TabIndex = 12
        '
        'MyComboType
        '
        Me.MyComboType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboType.Location = New System.Drawing.Point(104, 34)
        Me.MyComboType.MaxDropDownItems = 4
        Me.MyComboType.MySelectedIndex = -1
        Me.MyComboType.Name = "MyComboType"
        Me.MyComboType.Size = New System.Drawing.Size(222, 22)
        Me.MyComboType.TabIndex = 17
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(271, 387)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(179, 24)
        Me.CmdOK.TabIndex = 23
        Me.CmdOK.Text = "&Uložit"
        '
        'CmdCopyToCalendars
        '
        Me.CmdCopyToCalendars.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdCopyToCalendars.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCopyToCalendars.Location = New System.Drawing.Point(18, 387)
        Me.CmdCopyToCalendars.Name = "CmdCopyToCalendars"
        Me.CmdCopyToCalendars.Size = New System.Drawing.Size(175, 24)
        Me.CmdCopyToCalendars.TabIndex = 22
        Me.CmdCopyToCalendars.Text = "Kopí&rovat do kalendářů"
        Me.CmdCopyToCalendars.Visible = False
        '
        'ToolStrip
        '
        Me.ToolStrip.BackColor = System.Drawing.Color.Silver
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbrSave, Me.ToolStripSeparator3, Me.tbrCopyEvent, Me.ToolStripSeparator2, Me.tbrPriviewEvent, Me.ToolStripSeparator4, Me.tbrPrintEvent, Me.ToolStripSeparator5, Me.tbrDelete, Me.ToolStripSeparator1, Me.tbrFind, Me.tbrFindText, Me.tbrFindNext, Me.tbrFindPrevious})
        Me.ToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip.Size = New System.Drawing.Size(832, 23)
        Me.ToolStrip.TabIndex = 25
        Me.ToolStrip.Text = "Tools"
        '
        'tbrSave
        '
        Me.tbrSave.Image = CType(resources.GetObject("tbrSave.Image"), System.Drawing.Image)
        Me.tbrSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrSave.Name = "tbrSave"
        Me.tbrSave.Size = New System.Drawing.Size(57, 20)
        Me.tbrSave.Text = "Uložit"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'tbrCopyEvent
        '
        Me.tbrCopyEvent.Image = CType(resources.GetObject("tbrCopyEvent.Image"), System.Drawing.Image)
        Me.tbrCopyEvent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrCopyEvent.Name = "tbrCopyEvent"
        Me.tbrCopyEvent.Size = New System.Drawing.Size(78, 20)
        Me.tbrCopyEvent.Text = "Kopírovat"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'tbrPriviewEvent
        '
        Me.tbrPriviewEvent.Image = CType(resources.GetObject("tbrPriviewEvent.Image"), System.Drawing.Image)
        Me.tbrPriviewEvent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrPriviewEvent.Name = "tbrPriviewEvent"
        Me.tbrPriviewEvent.Size = New System.Drawing.Size(93, 20)
        Me.tbrPriviewEvent.Text = "Náhled tisku"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'tbrPrintEvent
        '
        Me.tbrPrintEvent.Image = CType(resources.GetObject("tbrPrintEvent.Image"), System.Drawing.Image)
        Me.tbrPrintEvent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrPrintEvent.Name = "tbrPrintEvent"
        Me.tbrPrintEvent.Size = New System.Drawing.Size(48, 20)
        Me.tbrPrintEvent.Text = "Tisk"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 23)
        '
        'tbrDelete
        '
        Me.tbrDelete.Image = CType(resources.GetObject("tbrDelete.Image"), System.Drawing.Image)
        Me.tbrDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrDelete.Name = "tbrDelete"
        Me.tbrDelete.Size = New System.Drawing.Size(65, 20)
        Me.tbrDelete.Text = "Smazat"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'tbrFind
        '
        Me.tbrFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbrFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tbrFind.Name = "tbrFind"
        Me.tbrFind.Padding = New System.Windows.Forms.Padding(0, 7, 0, 0)
        Me.tbrFind.Size = New System.Drawing.Size(42, 20)
        Me.tbrFind.Text = "Hledat:"
        '
        'tbrFindText
        '
        Me.tbrFindText.BackColor = System.Drawing.Color.Gainsboro
        Me.tbrFindText.Name = "tbrFindText"
        Me.tbrFindText.Size = New System.Drawing.Size(150, 23)
        '
        'tbrFindNext
        '
        Me.tbrFindNext.Image = CType(resources.GetObject("tbrFindNext.Image"), System.Drawing.Image)
        Me.tbrFindNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrFindNext.Name = "tbrFindNext"
        Me.tbrFindNext.Size = New System.Drawing.Size(52, 20)
        Me.tbrFindNext.Text = "Další"
        '
        'tbrFindPrevious
        '
        Me.tbrFindPrevious.Image = CType(resources.GetObject("tbrFindPrevious.Image"), System.Drawing.Image)
        Me.tbrFindPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbrFindPrevious.Name = "tbrFindPrevious"
        Me.tbrFindPrevious.Size = New System.Drawing.Size(79, 20)
        Me.tbrFindPrevious.Text = "Předchozí"
        '
        'MenuEvent
        '
        Me.MenuEvent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuSearch, Me.mnuNext, Me.mnuPrevious})
        Me.MenuEvent.Location = New System.Drawing.Point(0, 0)
        Me.MenuEvent.Name = "MenuEvent"
        Me.MenuEvent.Size = New System.Drawing.Size(738, 24)
        Me.MenuEvent.TabIndex = 27
        Me.MenuEvent.Text = "MenuStrip1"
        Me.MenuEvent.Visible = False
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(68, 20)
        Me.mnuSave.Text = "mnuSave"
        Me.mnuSave.Visible = False
        '
        'mnuSearch
        '
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuSearch.Size = New System.Drawing.Size(79, 20)
        Me.mnuSearch.Text = "mnuSearch"
        Me.mnuSearch.Visible = False
        '
        'mnuNext
        '
        Me.mnuNext.Name = "mnuNext"
        Me.mnuNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNext.Size = New System.Drawing.Size(68, 20)
        Me.mnuNext.Text = "mnuNext"
        Me.mnuNext.Visible = False
        '
        'mnuPrevious
        '
        Me.mnuPrevious.Name = "mnuPrevious"
        Me.mnuPrevious.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrevious.Size = New System.Drawing.Size(89, 20)
        Me.mnuPrevious.Text = "mnuPrevious"
        Me.mnuPrevious.Visible = False
        '
        'MyComboAttribute
        '
        Me.MyComboAttribute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyComboAttribute.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboAttribute.Location = New System.Drawing.Point(593, 200)
        Me.MyComboAttribute.MaxDropDownItems = 20
        Me.MyComboAttribute.MySelectedIndex = -1
        Me.MyComboAttribute.Name = "MyComboAttribute"
        Me.MyComboAttribute.Size = New System.Drawing.Size(222, 22)
        Me.MyComboAttribute.TabIndex = 19
        '
        'FrmEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(832, 424)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuEvent)
        Me.Controls.Add(Me.CmdCopyToCalendars)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.LblAttributeEvent)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.MyComboAttribute)
        Me.Controls.Add(Me.TxtBody)
        Me.Controls.Add(Me.TxtSubject)
        Me.Controls.Add(Me.CmbLocation)
        Me.Controls.Add(Me.CmdRecurrence)
        Me.Controls.Add(Me.LblLocation)
        Me.Controls.Add(Me.LblSubject)
        Me.Controls.Add(Me.pnlTimes)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuEvent
        Me.MinimumSize = New System.Drawing.Size(840, 340)
        Me.Name = "FrmEvent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlTimes.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.MenuEvent.ResumeLayout(False)
        Me.MenuEvent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmbStartTime As System.Windows.Forms.ComboBox
    Friend WithEvents CmbEndTime As System.Windows.Forms.ComboBox
    Friend WithEvents ChbReminder As System.Windows.Forms.CheckBox
    Friend WithEvents dtEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ChbAllDayEvent As System.Windows.Forms.CheckBox
    Friend WithEvents CmbLocation As System.Windows.Forms.ComboBox
    Friend WithEvents TxtSubject As System.Windows.Forms.RichTextBox
    Friend WithEvents TxtBody As System.Windows.Forms.RichTextBox
    Friend WithEvents LblSubject As System.Windows.Forms.Label
    Friend WithEvents LblLocation As System.Windows.Forms.Label
    Friend WithEvents LblStartDate As System.Windows.Forms.Label
    Friend WithEvents LblEndDate As System.Windows.Forms.Label
    Friend WithEvents LblTypeEvent As System.Windows.Forms.Label
    Friend WithEvents LblAttributeEvent As System.Windows.Forms.Label
    Friend WithEvents MyComboType As FormLibrary.ImageComboBox
    Friend WithEvents MyComboAttribute As FormLibrary.ImageComboBox
    Friend WithEvents dtStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnlTimes As System.Windows.Forms.Panel
    Friend WithEvents CmdReminders As System.Windows.Forms.Button
    Friend WithEvents CmbReminderPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents CmdRecurrence As System.Windows.Forms.Button
    Friend WithEvents CmdCopyToCalendars As System.Windows.Forms.Button
    Friend WithEvents tbrSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tbrDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbrFindText As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tbrFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbrFind As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tbrFindPrevious As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuEvent As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrevious As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbrCopyEvent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbrPriviewEvent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbrPrintEvent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmdOK As System.Windows.Forms.Button
End Class
