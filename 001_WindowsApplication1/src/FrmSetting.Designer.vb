<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSetting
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChbSaturday = New System.Windows.Forms.CheckBox()
        Me.ChbFriday = New System.Windows.Forms.CheckBox()
        Me.ChbThursday = New System.Windows.Forms.CheckBox()
        Me.ChbWednesday = New System.Windows.Forms.CheckBox()
        Me.ChbTuesday = New System.Windows.Forms.CheckBox()
        Me.ChbMonday = New System.Windows.Forms.CheckBox()
        Me.ChbSunday = New System.Windows.Forms.CheckBox()
        Me.CmbEndTime = New System.Windows.Forms.ComboBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.CmbStartTime = New System.Windows.Forms.ComboBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmbWeek = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChbRefresh = New System.Windows.Forms.CheckBox()
        Me.TxtTimeout = New System.Windows.Forms.TextBox()
        Me.LblMinutes = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbTheme = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbControlOpenEvent = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbWeekType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmbMonthNumber = New System.Windows.Forms.ComboBox()
        Me.CmdApply = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.MyComboBackColor = New FormLibrary.ImageComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ChbSaturday)
        Me.GroupBox1.Controls.Add(Me.ChbFriday)
        Me.GroupBox1.Controls.Add(Me.ChbThursday)
        Me.GroupBox1.Controls.Add(Me.ChbWednesday)
        Me.GroupBox1.Controls.Add(Me.ChbTuesday)
        Me.GroupBox1.Controls.Add(Me.ChbMonday)
        Me.GroupBox1.Controls.Add(Me.ChbSunday)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(638, 48)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pracovní týden"
        '
        'ChbSaturday
        '
        Me.ChbSaturday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbSaturday.Location = New System.Drawing.Point(450, 18)
        Me.ChbSaturday.Name = "ChbSaturday"
        Me.ChbSaturday.Size = New System.Drawing.Size(70, 22)
        Me.ChbSaturday.TabIndex = 6
        Me.ChbSaturday.Text = "So"
        '
        'ChbFriday
        '
        Me.ChbFriday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbFriday.Location = New System.Drawing.Point(374, 18)
        Me.ChbFriday.Name = "ChbFriday"
        Me.ChbFriday.Size = New System.Drawing.Size(70, 22)
        Me.ChbFriday.TabIndex = 5
        Me.ChbFriday.Text = "Pá"
        '
        'ChbThursday
        '
        Me.ChbThursday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbThursday.Location = New System.Drawing.Point(298, 18)
        Me.ChbThursday.Name = "ChbThursday"
        Me.ChbThursday.Size = New System.Drawing.Size(70, 22)
        Me.ChbThursday.TabIndex = 4
        Me.ChbThursday.Text = "Čt"
        '
        'ChbWednesday
        '
        Me.ChbWednesday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbWednesday.Location = New System.Drawing.Point(222, 18)
        Me.ChbWednesday.Name = "ChbWednesday"
        Me.ChbWednesday.Size = New System.Drawing.Size(70, 22)
        Me.ChbWednesday.TabIndex = 3
        Me.ChbWednesday.Text = "St"
        '
        'ChbTuesday
        '
        Me.ChbTuesday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbTuesday.Location = New System.Drawing.Point(146, 18)
        Me.ChbTuesday.Name = "ChbTuesday"
        Me.ChbTuesday.Size = New System.Drawing.Size(70, 22)
        Me.ChbTuesday.TabIndex = 2
        Me.ChbTuesday.Text = "Út"
        '
        'ChbMonday
        '
        Me.ChbMonday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbMonday.Location = New System.Drawing.Point(70, 18)
        Me.ChbMonday.Name = "ChbMonday"
        Me.ChbMonday.Size = New System.Drawing.Size(70, 22)
        Me.ChbMonday.TabIndex = 1
        Me.ChbMonday.Text = "Po"
        '
        'ChbSunday
        '
        Me.ChbSunday.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbSunday.Location = New System.Drawing.Point(526, 18)
        Me.ChbSunday.Name = "ChbSunday"
        Me.ChbSunday.Size = New System.Drawing.Size(70, 22)
        Me.ChbSunday.TabIndex = 7
        Me.ChbSunday.Text = "Ne"
        '
        'CmbEndTime
        '
        Me.CmbEndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbEndTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEndTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbEndTime.Location = New System.Drawing.Point(520, 21)
        Me.CmbEndTime.MaxDropDownItems = 16
        Me.CmbEndTime.Name = "CmbEndTime"
        Me.CmbEndTime.Size = New System.Drawing.Size(80, 23)
        Me.CmbEndTime.TabIndex = 14
        '
        'label5
        '
        Me.label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.label5.Location = New System.Drawing.Point(468, 19)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(48, 24)
        Me.label5.TabIndex = 13
        Me.label5.Text = "Konec:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbStartTime
        '
        Me.CmbStartTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStartTime.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbStartTime.Location = New System.Drawing.Point(88, 21)
        Me.CmbStartTime.MaxDropDownItems = 16
        Me.CmbStartTime.Name = "CmbStartTime"
        Me.CmbStartTime.Size = New System.Drawing.Size(80, 23)
        Me.CmbStartTime.TabIndex = 12
        '
        'label4
        '
        Me.label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.label4.Location = New System.Drawing.Point(9, 19)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(75, 24)
        Me.label4.TabIndex = 11
        Me.label4.Text = "Začátek:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.label4)
        Me.GroupBox2.Controls.Add(Me.CmbStartTime)
        Me.GroupBox2.Controls.Add(Me.label5)
        Me.GroupBox2.Controls.Add(Me.CmbEndTime)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 114)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(638, 56)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pracovní doba"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(174, 427)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 28
        Me.CmdOK.Text = "&Uložit"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(286, 427)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 29
        Me.CmdCancel.Text = "&Storno"
        '
        'CmbWeek
        '
        Me.CmbWeek.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CmbWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbWeek.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbWeek.Location = New System.Drawing.Point(296, 76)
        Me.CmbWeek.Name = "CmbWeek"
        Me.CmbWeek.Size = New System.Drawing.Size(176, 23)
        Me.CmbWeek.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(107, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "První den týdne:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ChbRefresh
        '
        Me.ChbRefresh.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.ChbRefresh.Location = New System.Drawing.Point(186, 189)
        Me.ChbRefresh.Name = "ChbRefresh"
        Me.ChbRefresh.Size = New System.Drawing.Size(215, 24)
        Me.ChbRefresh.TabIndex = 15
        Me.ChbRefresh.Text = "Aktualizovat kalendář každých:"
        '
        'TxtTimeout
        '
        Me.TxtTimeout.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TxtTimeout.Enabled = False
        Me.TxtTimeout.Location = New System.Drawing.Point(399, 191)
        Me.TxtTimeout.MaxLength = 4
        Me.TxtTimeout.Name = "TxtTimeout"
        Me.TxtTimeout.Size = New System.Drawing.Size(39, 21)
        Me.TxtTimeout.TabIndex = 16
        Me.TxtTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblMinutes
        '
        Me.LblMinutes.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblMinutes.Enabled = False
        Me.LblMinutes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblMinutes.Location = New System.Drawing.Point(444, 189)
        Me.LblMinutes.Name = "LblMinutes"
        Me.LblMinutes.Size = New System.Drawing.Size(121, 24)
        Me.LblMinutes.TabIndex = 17
        Me.LblMinutes.Text = "minut"
        Me.LblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(87, 228)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(210, 24)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Způsob zobrazení:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbTheme
        '
        Me.CmbTheme.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CmbTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTheme.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbTheme.Location = New System.Drawing.Point(301, 230)
        Me.CmbTheme.Name = "CmbTheme"
        Me.CmbTheme.Size = New System.Drawing.Size(155, 23)
        Me.CmbTheme.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(103, 304)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(194, 24)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Při ukončení aplikace:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbControlOpenEvent
        '
        Me.CmbControlOpenEvent.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CmbControlOpenEvent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbControlOpenEvent.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbControlOpenEvent.Location = New System.Drawing.Point(301, 306)
        Me.CmbControlOpenEvent.Name = "CmbControlOpenEvent"
        Me.CmbControlOpenEvent.Size = New System.Drawing.Size(264, 23)
        Me.CmbControlOpenEvent.TabIndex = 23
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 342)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(155, 24)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Pořadové číslo týdne:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbWeekType
        '
        Me.CmbWeekType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbWeekType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbWeekType.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbWeekType.Location = New System.Drawing.Point(165, 344)
        Me.CmbWeekType.Name = "CmbWeekType"
        Me.CmbWeekType.Size = New System.Drawing.Size(482, 23)
        Me.CmbWeekType.TabIndex = 25
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.Location = New System.Drawing.Point(27, 380)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(270, 24)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Malý měsíční kalendář"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbMonthNumber
        '
        Me.CmbMonthNumber.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CmbMonthNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMonthNumber.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbMonthNumber.Location = New System.Drawing.Point(301, 382)
        Me.CmbMonthNumber.Name = "CmbMonthNumber"
        Me.CmbMonthNumber.Size = New System.Drawing.Size(155, 23)
        Me.CmbMonthNumber.TabIndex = 27
        '
        'CmdApply
        '
        Me.CmdApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdApply.Enabled = False
        Me.CmdApply.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdApply.Location = New System.Drawing.Point(398, 427)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.Size = New System.Drawing.Size(96, 24)
        Me.CmdApply.TabIndex = 30
        Me.CmdApply.Text = "&Použít"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.Location = New System.Drawing.Point(87, 266)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(210, 24)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Barva pozadí:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MyComboBackColor
        '
        Me.MyComboBackColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyComboBackColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboBackColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MyComboBackColor.ItemHeight = 16
        Me.MyComboBackColor.Location = New System.Drawing.Point(301, 268)
        Me.MyComboBackColor.MaxDropDownItems = 15
        Me.MyComboBackColor.Name = "MyComboBackColor"
        Me.MyComboBackColor.Size = New System.Drawing.Size(155, 22)
        Me.MyComboBackColor.TabIndex = 21
        '
        'FrmSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(668, 466)
        Me.Controls.Add(Me.MyComboBackColor)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CmdApply)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CmbMonthNumber)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CmbWeekType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbControlOpenEvent)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbTheme)
        Me.Controls.Add(Me.LblMinutes)
        Me.Controls.Add(Me.TxtTimeout)
        Me.Controls.Add(Me.ChbRefresh)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbWeek)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nastavení kalendáře"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents ChbSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbFriday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbThursday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbMonday As System.Windows.Forms.CheckBox
    Friend WithEvents ChbSunday As System.Windows.Forms.CheckBox
    Friend WithEvents CmbEndTime As System.Windows.Forms.ComboBox
    Friend WithEvents CmbStartTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChbRefresh As System.Windows.Forms.CheckBox
    Friend WithEvents TxtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents LblMinutes As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbTheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbControlOpenEvent As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbWeekType As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CmbMonthNumber As System.Windows.Forms.ComboBox
    Friend WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents MyComboBackColor As FormLibrary.ImageComboBox
    Friend WithEvents CmbWeek As System.Windows.Forms.ComboBox
End Class
