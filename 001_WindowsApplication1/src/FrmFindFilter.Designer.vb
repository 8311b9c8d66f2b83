<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFindFilter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LblDefinition As System.Windows.Forms.Label
    Friend WithEvents CmbDefinition As System.Windows.Forms.ComboBox
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdEdit As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents LblSubject As System.Windows.Forms.Label
    Friend WithEvents CmbSubject As System.Windows.Forms.ComboBox
    Friend WithEvents LblLocation As System.Windows.Forms.Label
    Friend WithEvents CmbLocation As System.Windows.Forms.ComboBox
    Friend WithEvents LblBody As System.Windows.Forms.Label
    Friend WithEvents CmbBody As System.Windows.Forms.ComboBox
    Friend WithEvents LblStartDate As System.Windows.Forms.Label
    Friend WithEvents dtStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents LblEndDate As System.Windows.Forms.Label
    Friend WithEvents dtEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents ChbAllDayEvent As System.Windows.Forms.CheckBox
    Friend WithEvents ChbRecurrence As System.Windows.Forms.CheckBox
    Friend WithEvents ChbReminder As System.Windows.Forms.CheckBox
    Friend WithEvents RbtAll As System.Windows.Forms.RadioButton
    Friend WithEvents RbtActive As System.Windows.Forms.RadioButton
    Friend WithEvents RbtPast As System.Windows.Forms.RadioButton
    Friend WithEvents CmbReminderPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents CmdReminders As System.Windows.Forms.Button
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents MyComboType As FormLibrary.ImageComboBox
    Friend WithEvents CmdTypes As System.Windows.Forms.Button
    Friend WithEvents LblAttribute As System.Windows.Forms.Label
    Friend WithEvents MyComboAttribute As FormLibrary.ImageComboBox
    Friend WithEvents CmdAttributes As System.Windows.Forms.Button
    Friend WithEvents GrbWeek As System.Windows.Forms.GroupBox
    Friend WithEvents ChbMonday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbThursday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbFriday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbSunday As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ProgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents CmdFind As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents ContextMenuTypes As System.Windows.Forms.ContextMenuStrip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.LblDefinition = New System.Windows.Forms.Label
        Me.CmbDefinition = New System.Windows.Forms.ComboBox
        Me.CmdNew = New System.Windows.Forms.Button
        Me.CmdEdit = New System.Windows.Forms.Button
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.LblSubject = New System.Windows.Forms.Label
        Me.CmbSubject = New System.Windows.Forms.ComboBox
        Me.LblLocation = New System.Windows.Forms.Label
        Me.CmbLocation = New System.Windows.Forms.ComboBox
        Me.LblBody = New System.Windows.Forms.Label
        Me.CmbBody = New System.Windows.Forms.ComboBox
        Me.LblStartDate = New System.Windows.Forms.Label
        Me.dtStartDate = New System.Windows.Forms.DateTimePicker
        Me.LblEndDate = New System.Windows.Forms.Label
        Me.dtEndDate = New System.Windows.Forms.DateTimePicker
        Me.ChbAllDayEvent = New System.Windows.Forms.CheckBox
        Me.ChbRecurrence = New System.Windows.Forms.CheckBox
        Me.ChbReminder = New System.Windows.Forms.CheckBox
        Me.RbtAll = New System.Windows.Forms.RadioButton
        Me.RbtActive = New System.Windows.Forms.RadioButton
        Me.RbtPast = New System.Windows.Forms.RadioButton
        Me.CmbReminderPeriod = New System.Windows.Forms.ComboBox
        Me.CmdReminders = New System.Windows.Forms.Button
        Me.LblType = New System.Windows.Forms.Label
        Me.MyComboType = New FormLibrary.ImageComboBox
        Me.CmdTypes = New System.Windows.Forms.Button
        Me.LblAttribute = New System.Windows.Forms.Label
        Me.MyComboAttribute = New FormLibrary.ImageComboBox
        Me.CmdAttributes = New System.Windows.Forms.Button
        Me.GrbWeek = New System.Windows.Forms.GroupBox
        Me.ChbMonday = New System.Windows.Forms.CheckBox
        Me.ChbTuesday = New System.Windows.Forms.CheckBox
        Me.ChbWednesday = New System.Windows.Forms.CheckBox
        Me.ChbThursday = New System.Windows.Forms.CheckBox
        Me.ChbFriday = New System.Windows.Forms.CheckBox
        Me.ChbSaturday = New System.Windows.Forms.CheckBox
        Me.ChbSunday = New System.Windows.Forms.CheckBox
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.ProgBar = New System.Windows.Forms.ProgressBar
        Me.CmdFind = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.ContextMenuTypes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GrbWeek.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblDefinition
        '
        Me.LblDefinition.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDefinition.Location = New System.Drawing.Point(8, 17)
        Me.LblDefinition.Name = "LblDefinition"
        Me.LblDefinition.Size = New System.Drawing.Size(100, 16)
        Me.LblDefinition.Text = "Definice:"
        '
        'CmbDefinition
        '
        Me.CmbDefinition.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbDefinition.Location = New System.Drawing.Point(110, 14)
        Me.CmbDefinition.Name = "CmbDefinition"
        Me.CmbDefinition.Size = New System.Drawing.Size(260, 23)
        Me.CmbDefinition.TabIndex = 1
        Me.CmbDefinition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDefinition.MaxDropDownItems = 20
        '
        'CmdNew
        '
        Me.CmdNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdNew.Location = New System.Drawing.Point(380, 13)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(62, 24)
        Me.CmdNew.TabIndex = 2
        Me.CmdNew.Text = "&Nový"
        '
        'CmdEdit
        '
        Me.CmdEdit.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdEdit.Location = New System.Drawing.Point(444, 13)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(62, 24)
        Me.CmdEdit.TabIndex = 3
        Me.CmdEdit.Enabled = False
        Me.CmdEdit.Text = "Oprava"
        '
        'CmdDelete
        '
        Me.CmdDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(508, 13)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(62, 24)
        Me.CmdDelete.TabIndex = 4
        Me.CmdDelete.Enabled = False
        Me.CmdDelete.Text = "S&mazat"
        '
        'LblSubject
        '
        Me.LblSubject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblSubject.Location = New System.Drawing.Point(8, 49)
        Me.LblSubject.Name = "LblSubject"
        Me.LblSubject.Size = New System.Drawing.Size(100, 16)
        Me.LblSubject.Text = "Předmět:"
        '
        'CmbSubject
        '
        Me.CmbSubject.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbSubject.Location = New System.Drawing.Point(110, 46)
        Me.CmbSubject.Name = "CmbSubject"
        Me.CmbSubject.Size = New System.Drawing.Size(260, 23)
        Me.CmbSubject.TabIndex = 5
        Me.CmbSubject.MaxDropDownItems = 20
        Me.CmbSubject.MaxLength = 200
        '
        'LblLocation
        '
        Me.LblLocation.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblLocation.Location = New System.Drawing.Point(8, 77)
        Me.LblLocation.Name = "LblLocation"
        Me.LblLocation.Size = New System.Drawing.Size(100, 16)
        Me.LblLocation.Text = "Místo konání:"
        '
        'CmbLocation
        '
        Me.CmbLocation.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbLocation.Location = New System.Drawing.Point(110, 74)
        Me.CmbLocation.Name = "CmbLocation"
        Me.CmbLocation.Size = New System.Drawing.Size(260, 23)
        Me.CmbLocation.TabIndex = 6
        Me.CmbLocation.MaxDropDownItems = 20
        Me.CmbLocation.MaxLength = 200
        '
        'LblBody
        '
        Me.LblBody.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblBody.Location = New System.Drawing.Point(8, 105)
        Me.LblBody.Name = "LblBody"
        Me.LblBody.Size = New System.Drawing.Size(100, 16)
        Me.LblBody.Text = "Popis:"
        '
        'CmbBody
        '
        Me.CmbBody.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbBody.Location = New System.Drawing.Point(110, 102)
        Me.CmbBody.Name = "CmbBody"
        Me.CmbBody.Size = New System.Drawing.Size(260, 23)
        Me.CmbBody.TabIndex = 7
        Me.CmbBody.MaxDropDownItems = 20
        Me.CmbBody.MaxLength = 200
        '
        'LblStartDate
        '
        Me.LblStartDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblStartDate.Location = New System.Drawing.Point(8, 137)
        Me.LblStartDate.Name = "LblStartDate"
        Me.LblStartDate.Size = New System.Drawing.Size(100, 16)
        Me.LblStartDate.Text = "Datum začátku:"
        '
        'dtStartDate
        '
        Me.dtStartDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtStartDate.Location = New System.Drawing.Point(110, 134)
        Me.dtStartDate.Name = "dtStartDate"
        Me.dtStartDate.Size = New System.Drawing.Size(120, 21)
        Me.dtStartDate.TabIndex = 8
        Me.dtStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        '
        'LblEndDate
        '
        Me.LblEndDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblEndDate.Location = New System.Drawing.Point(250, 137)
        Me.LblEndDate.Name = "LblEndDate"
        Me.LblEndDate.Size = New System.Drawing.Size(100, 16)
        Me.LblEndDate.Text = "Datum konce:"
        '
        'dtEndDate
        '
        Me.dtEndDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.dtEndDate.Location = New System.Drawing.Point(350, 134)
        Me.dtEndDate.Name = "dtEndDate"
        Me.dtEndDate.Size = New System.Drawing.Size(120, 21)
        Me.dtEndDate.TabIndex = 9
        Me.dtEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        '
        'ChbAllDayEvent
        '
        Me.ChbAllDayEvent.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbAllDayEvent.Location = New System.Drawing.Point(110, 164)
        Me.ChbAllDayEvent.Name = "ChbAllDayEvent"
        Me.ChbAllDayEvent.Size = New System.Drawing.Size(150, 24)
        Me.ChbAllDayEvent.TabIndex = 10
        Me.ChbAllDayEvent.ThreeState = True
        Me.ChbAllDayEvent.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.ChbAllDayEvent.Text = "Celý den"
        '
        'ChbRecurrence
        '
        Me.ChbRecurrence.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbRecurrence.Location = New System.Drawing.Point(270, 164)
        Me.ChbRecurrence.Name = "ChbRecurrence"
        Me.ChbRecurrence.Size = New System.Drawing.Size(250, 24)
        Me.ChbRecurrence.TabIndex = 11
        Me.ChbRecurrence.ThreeState = True
        Me.ChbRecurrence.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.ChbRecurrence.Text = "Opakování události"
        '
        'ChbReminder
        '
        Me.ChbReminder.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbReminder.Location = New System.Drawing.Point(110, 192)
        Me.ChbReminder.Name = "ChbReminder"
        Me.ChbReminder.Size = New System.Drawing.Size(150, 24)
        Me.ChbReminder.TabIndex = 12
        Me.ChbReminder.ThreeState = True
        Me.ChbReminder.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.ChbReminder.Text = "Připomenutí"
        '
        'RbtAll
        '
        Me.RbtAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtAll.Location = New System.Drawing.Point(270, 192)
        Me.RbtAll.Name = "RbtAll"
        Me.RbtAll.Size = New System.Drawing.Size(80, 24)
        Me.RbtAll.TabIndex = 13
        Me.RbtAll.Checked = True
        Me.RbtAll.Enabled = False
        Me.RbtAll.Text = "&Vše"
        '
        'RbtActive
        '
        Me.RbtActive.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtActive.Location = New System.Drawing.Point(350, 192)
        Me.RbtActive.Name = "RbtActive"
        Me.RbtActive.Size = New System.Drawing.Size(90, 24)
        Me.RbtActive.TabIndex = 14
        Me.RbtActive.Enabled = False
        Me.RbtActive.Text = "&Aktuální"
        '
        'RbtPast
        '
        Me.RbtPast.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtPast.Location = New System.Drawing.Point(440, 192)
        Me.RbtPast.Name = "RbtPast"
        Me.RbtPast.Size = New System.Drawing.Size(90, 24)
        Me.RbtPast.TabIndex = 15
        Me.RbtPast.Enabled = False
        Me.RbtPast.Text = "&Minulé"
        '
        'CmbReminderPeriod
        '
        Me.CmbReminderPeriod.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbReminderPeriod.Location = New System.Drawing.Point(270, 220)
        Me.CmbReminderPeriod.Name = "CmbReminderPeriod"
        Me.CmbReminderPeriod.Size = New System.Drawing.Size(200, 23)
        Me.CmbReminderPeriod.TabIndex = 16
        Me.CmbReminderPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbReminderPeriod.Enabled = False
        Me.CmbReminderPeriod.MaxDropDownItems = 16
        '
        'CmdReminders
        '
        Me.CmdReminders.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdReminders.Location = New System.Drawing.Point(476, 219)
        Me.CmdReminders.Name = "CmdReminders"
        Me.CmdReminders.Size = New System.Drawing.Size(30, 24)
        Me.CmdReminders.TabIndex = 17
        Me.CmdReminders.Enabled = False
        Me.CmdReminders.Text = "..."
        '
        'LblType
        '
        Me.LblType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblType.Location = New System.Drawing.Point(8, 257)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(100, 16)
        Me.LblType.Text = "Druh:"
        '
        'MyComboType
        '
        Me.MyComboType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MyComboType.Location = New System.Drawing.Point(110, 254)
        Me.MyComboType.Name = "MyComboType"
        Me.MyComboType.Size = New System.Drawing.Size(160, 22)
        Me.MyComboType.TabIndex = 18
        Me.MyComboType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboType.MaxDropDownItems = 10
        '
        'CmdTypes
        '
        Me.CmdTypes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdTypes.Location = New System.Drawing.Point(110, 253)
        Me.CmdTypes.Name = "CmdTypes"
        Me.CmdTypes.Size = New System.Drawing.Size(160, 24)
        Me.CmdTypes.TabIndex = 19
        Me.CmdTypes.Visible = False
        Me.CmdTypes.Text = "vše"
        '
        'LblAttribute
        '
        Me.LblAttribute.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblAttribute.Location = New System.Drawing.Point(290, 257)
        Me.LblAttribute.Name = "LblAttribute"
        Me.LblAttribute.Size = New System.Drawing.Size(88, 16)
        Me.LblAttribute.Text = "Vlastnost:"
        '
        'MyComboAttribute
        '
        Me.MyComboAttribute.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MyComboAttribute.Location = New System.Drawing.Point(380, 254)
        Me.MyComboAttribute.Name = "MyComboAttribute"
        Me.MyComboAttribute.Size = New System.Drawing.Size(160, 22)
        Me.MyComboAttribute.TabIndex = 20
        Me.MyComboAttribute.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboAttribute.MaxDropDownItems = 10
        '
        'CmdAttributes
        '
        Me.CmdAttributes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdAttributes.Location = New System.Drawing.Point(380, 253)
        Me.CmdAttributes.Name = "CmdAttributes"
        Me.CmdAttributes.Size = New System.Drawing.Size(160, 24)
        Me.CmdAttributes.TabIndex = 21
        Me.CmdAttributes.Visible = False
        Me.CmdAttributes.Text = "vše"
        '
        'GrbWeek
        '
        Me.GrbWeek.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GrbWeek.Location = New System.Drawing.Point(8, 284)
        Me.GrbWeek.Name = "GrbWeek"
        Me.GrbWeek.Size = New System.Drawing.Size(560, 50)
        Me.GrbWeek.TabIndex = 22
        Me.GrbWeek.Text = "Dny v týdnu"
        '
        'ChbMonday
        '
        Me.ChbMonday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbMonday.Location = New System.Drawing.Point(12, 20)
        Me.ChbMonday.Name = "ChbMonday"
        Me.ChbMonday.Size = New System.Drawing.Size(74, 24)
        Me.ChbMonday.TabIndex = 0
        Me.ChbMonday.Checked = True
        Me.ChbMonday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbMonday.Tag = "1"
        Me.ChbMonday.Text = "Po"
        '
        'ChbTuesday
        '
        Me.ChbTuesday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbTuesday.Location = New System.Drawing.Point(90, 20)
        Me.ChbTuesday.Name = "ChbTuesday"
        Me.ChbTuesday.Size = New System.Drawing.Size(74, 24)
        Me.ChbTuesday.TabIndex = 1
        Me.ChbTuesday.Checked = True
        Me.ChbTuesday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbTuesday.Tag = "2"
        Me.ChbTuesday.Text = "Út"
        '
        'ChbWednesday
        '
        Me.ChbWednesday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbWednesday.Location = New System.Drawing.Point(168, 20)
        Me.ChbWednesday.Name = "ChbWednesday"
        Me.ChbWednesday.Size = New System.Drawing.Size(74, 24)
        Me.ChbWednesday.TabIndex = 2
        Me.ChbWednesday.Checked = True
        Me.ChbWednesday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbWednesday.Tag = "3"
        Me.ChbWednesday.Text = "St"
        '
        'ChbThursday
        '
        Me.ChbThursday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbThursday.Location = New System.Drawing.Point(246, 20)
        Me.ChbThursday.Name = "ChbThursday"
        Me.ChbThursday.Size = New System.Drawing.Size(74, 24)
        Me.ChbThursday.TabIndex = 3
        Me.ChbThursday.Checked = True
        Me.ChbThursday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbThursday.Tag = "4"
        Me.ChbThursday.Text = "Čt"
        '
        'ChbFriday
        '
        Me.ChbFriday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbFriday.Location = New System.Drawing.Point(324, 20)
        Me.ChbFriday.Name = "ChbFriday"
        Me.ChbFriday.Size = New System.Drawing.Size(74, 24)
        Me.ChbFriday.TabIndex = 4
        Me.ChbFriday.Checked = True
        Me.ChbFriday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbFriday.Tag = "5"
        Me.ChbFriday.Text = "Pá"
        '
        'ChbSaturday
        '
        Me.ChbSaturday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbSaturday.Location = New System.Drawing.Point(402, 20)
        Me.ChbSaturday.Name = "ChbSaturday"
        Me.ChbSaturday.Size = New System.Drawing.Size(74, 24)
        Me.ChbSaturday.TabIndex = 5
        Me.ChbSaturday.Checked = True
        Me.ChbSaturday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbSaturday.Tag = "6"
        Me.ChbSaturday.Text = "So"
        '
        'ChbSunday
        '
        Me.ChbSunday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbSunday.Location = New System.Drawing.Point(480, 20)
        Me.ChbSunday.Name = "ChbSunday"
        Me.ChbSunday.Size = New System.Drawing.Size(74, 24)
        Me.ChbSunday.TabIndex = 6
        Me.ChbSunday.Checked = True
        Me.ChbSunday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbSunday.Tag = "0"
        Me.ChbSunday.Text = "Ne"
        '
        'TabControl
        '
        Me.TabControl.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabControl.Location = New System.Drawing.Point(8, 8)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.Size = New System.Drawing.Size(584, 372)
        Me.TabControl.TabIndex = 0
        Me.TabControl.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(576, 344)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Základní"
        '
        'TabPage2
        '
        Me.TabPage2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(576, 344)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Rozšířené"
        '
        'TabPage3
        '
        Me.TabPage3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(576, 344)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Fulltext"
        '
        'ProgBar
        '
        Me.ProgBar.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ProgBar.Location = New System.Drawing.Point(8, 390)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(360, 20)
        Me.ProgBar.Visible = False
        '
        'CmdFind
        '
        Me.CmdFind.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdFind.Location = New System.Drawing.Point(384, 388)
        Me.CmdFind.Name = "CmdFind"
        Me.CmdFind.Size = New System.Drawing.Size(100, 24)
        Me.CmdFind.TabIndex = 1
        Me.CmdFind.Text = "&Hledat"
        '
        'CmdCancel
        '
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(492, 388)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(100, 24)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.Text = "&Storno"
        '
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.GrbWeek.Controls.Add(Me.ChbMonday)
        Me.GrbWeek.Controls.Add(Me.ChbTuesday)
        Me.GrbWeek.Controls.Add(Me.ChbWednesday)
        Me.GrbWeek.Controls.Add(Me.ChbThursday)
        Me.GrbWeek.Controls.Add(Me.ChbFriday)
        Me.GrbWeek.Controls.Add(Me.ChbSaturday)
        Me.GrbWeek.Controls.Add(Me.ChbSunday)
        Me.TabPage1.Controls.Add(Me.LblDefinition)
        Me.TabPage1.Controls.Add(Me.CmbDefinition)
        Me.TabPage1.Controls.Add(Me.CmdNew)
        Me.TabPage1.Controls.Add(Me.CmdEdit)
        Me.TabPage1.Controls.Add(Me.CmdDelete)
        Me.TabPage1.Controls.Add(Me.LblSubject)
        Me.TabPage1.Controls.Add(Me.CmbSubject)
        Me.TabPage1.Controls.Add(Me.LblLocation)
        Me.TabPage1.Controls.Add(Me.CmbLocation)
        Me.TabPage1.Controls.Add(Me.LblBody)
        Me.TabPage1.Controls.Add(Me.CmbBody)
        Me.TabPage1.Controls.Add(Me.LblStartDate)
        Me.TabPage1.Controls.Add(Me.dtStartDate)
        Me.TabPage1.Controls.Add(Me.LblEndDate)
        Me.TabPage1.Controls.Add(Me.dtEndDate)
        Me.TabPage1.Controls.Add(Me.ChbAllDayEvent)
        Me.TabPage1.Controls.Add(Me.ChbRecurrence)
        Me.TabPage1.Controls.Add(Me.ChbReminder)
        Me.TabPage1.Controls.Add(Me.RbtAll)
        Me.TabPage1.Controls.Add(Me.RbtActive)
        Me.TabPage1.Controls.Add(Me.RbtPast)
        Me.TabPage1.Controls.Add(Me.CmbReminderPeriod)
        Me.TabPage1.Controls.Add(Me.CmdReminders)
        Me.TabPage1.Controls.Add(Me.LblType)
        Me.TabPage1.Controls.Add(Me.MyComboType)
        Me.TabPage1.Controls.Add(Me.CmdTypes)
        Me.TabPage1.Controls.Add(Me.LblAttribute)
        Me.TabPage1.Controls.Add(Me.MyComboAttribute)
        Me.TabPage1.Controls.Add(Me.CmdAttributes)
        Me.TabPage1.Controls.Add(Me.GrbWeek)
        '
        'ContextMenuTypes
        '
        Me.ContextMenuTypes.Name = "ContextMenuTypes"
        Me.ContextMenuTypes.ShowCheckMargin = True
        Me.ContextMenuTypes.ShowImageMargin = True
        '
        'FrmFindFilter
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.AcceptButton = Me.CmdFind
        Me.ClientSize = New System.Drawing.Size(600, 420)
        Me.ContextMenuStrip = Me.ContextMenuTypes
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdFind)
        Me.Controls.Add(Me.ProgBar)
        Me.Controls.Add(Me.TabControl)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmFindFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hledání událostí"
        Me.GrbWeek.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
