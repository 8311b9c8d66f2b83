<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEventSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblTimePeriod = New System.Windows.Forms.Label
        Me.CmbTimePeriod = New System.Windows.Forms.ComboBox
        Me.LblDuration = New System.Windows.Forms.Label
        Me.TxtDuration = New System.Windows.Forms.TextBox
        Me.LblMinutes = New System.Windows.Forms.Label
        Me.ChbReminder = New System.Windows.Forms.CheckBox
        Me.CmbReminderPeriod = New System.Windows.Forms.ComboBox
        Me.LblType = New System.Windows.Forms.Label
        Me.MyComboType = New FormLibrary.ImageComboBox
        Me.LblAttribute = New System.Windows.Forms.Label
        Me.MyComboAttribute = New FormLibrary.ImageComboBox
        Me.LblLocation = New System.Windows.Forms.Label
        Me.CmbLocation = New System.Windows.Forms.ComboBox
        Me.ChbCopyToCalendars = New System.Windows.Forms.CheckBox
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblTimePeriod
        '
        Me.LblTimePeriod.Location = New System.Drawing.Point(8, 16)
        Me.LblTimePeriod.Name = "LblTimePeriod"
        Me.LblTimePeriod.Size = New System.Drawing.Size(188, 24)
        Me.LblTimePeriod.TabIndex = 0
        Me.LblTimePeriod.Text = "Časová perioda:"
        Me.LblTimePeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbTimePeriod
        '
        Me.CmbTimePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTimePeriod.Location = New System.Drawing.Point(204, 17)
        Me.CmbTimePeriod.Name = "CmbTimePeriod"
        Me.CmbTimePeriod.Size = New System.Drawing.Size(120, 23)
        Me.CmbTimePeriod.TabIndex = 1
        '
        'LblDuration
        '
        Me.LblDuration.Location = New System.Drawing.Point(8, 48)
        Me.LblDuration.Name = "LblDuration"
        Me.LblDuration.Size = New System.Drawing.Size(188, 24)
        Me.LblDuration.TabIndex = 2
        Me.LblDuration.Text = "Délka nové události:"
        Me.LblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtDuration
        '
        Me.TxtDuration.Location = New System.Drawing.Point(204, 50)
        Me.TxtDuration.MaxLength = 5
        Me.TxtDuration.Name = "TxtDuration"
        Me.TxtDuration.Size = New System.Drawing.Size(60, 21)
        Me.TxtDuration.TabIndex = 3
        Me.TxtDuration.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblMinutes
        '
        Me.LblMinutes.Location = New System.Drawing.Point(268, 48)
        Me.LblMinutes.Name = "LblMinutes"
        Me.LblMinutes.Size = New System.Drawing.Size(100, 24)
        Me.LblMinutes.TabIndex = 4
        Me.LblMinutes.Text = "minut"
        Me.LblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChbReminder
        '
        Me.ChbReminder.Location = New System.Drawing.Point(92, 80)
        Me.ChbReminder.Name = "ChbReminder"
        Me.ChbReminder.Size = New System.Drawing.Size(108, 24)
        Me.ChbReminder.TabIndex = 5
        Me.ChbReminder.Text = "Připom&enutí"
        '
        'CmbReminderPeriod
        '
        Me.CmbReminderPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbReminderPeriod.Enabled = False
        Me.CmbReminderPeriod.Location = New System.Drawing.Point(204, 81)
        Me.CmbReminderPeriod.MaxDropDownItems = 16
        Me.CmbReminderPeriod.Name = "CmbReminderPeriod"
        Me.CmbReminderPeriod.Size = New System.Drawing.Size(200, 23)
        Me.CmbReminderPeriod.TabIndex = 6
        '
        'LblType
        '
        Me.LblType.Location = New System.Drawing.Point(8, 112)
        Me.LblType.Name = "LblType"
        Me.LblType.Size = New System.Drawing.Size(188, 24)
        Me.LblType.TabIndex = 7
        Me.LblType.Text = "Druh:"
        Me.LblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MyComboType
        '
        Me.MyComboType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboType.Location = New System.Drawing.Point(204, 113)
        Me.MyComboType.MaxDropDownItems = 4
        Me.MyComboType.MySelectedIndex = -1
        Me.MyComboType.Name = "MyComboType"
        Me.MyComboType.Size = New System.Drawing.Size(200, 22)
        Me.MyComboType.TabIndex = 8
        '
        'LblAttribute
        '
        Me.LblAttribute.Location = New System.Drawing.Point(8, 144)
        Me.LblAttribute.Name = "LblAttribute"
        Me.LblAttribute.Size = New System.Drawing.Size(188, 24)
        Me.LblAttribute.TabIndex = 9
        Me.LblAttribute.Text = "Vlastnost:"
        Me.LblAttribute.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MyComboAttribute
        '
        Me.MyComboAttribute.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.MyComboAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MyComboAttribute.Location = New System.Drawing.Point(204, 145)
        Me.MyComboAttribute.MaxDropDownItems = 16
        Me.MyComboAttribute.MySelectedIndex = -1
        Me.MyComboAttribute.Name = "MyComboAttribute"
        Me.MyComboAttribute.Size = New System.Drawing.Size(200, 22)
        Me.MyComboAttribute.TabIndex = 10
        '
        'LblLocation
        '
        Me.LblLocation.Location = New System.Drawing.Point(8, 176)
        Me.LblLocation.Name = "LblLocation"
        Me.LblLocation.Size = New System.Drawing.Size(188, 24)
        Me.LblLocation.TabIndex = 11
        Me.LblLocation.Text = "Místa konání:"
        Me.LblLocation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbLocation
        '
        Me.CmbLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLocation.Location = New System.Drawing.Point(204, 177)
        Me.CmbLocation.Name = "CmbLocation"
        Me.CmbLocation.Size = New System.Drawing.Size(240, 23)
        Me.CmbLocation.TabIndex = 12
        '
        'ChbCopyToCalendars
        '
        Me.ChbCopyToCalendars.Location = New System.Drawing.Point(24, 212)
        Me.ChbCopyToCalendars.Name = "ChbCopyToCalendars"
        Me.ChbCopyToCalendars.Size = New System.Drawing.Size(420, 24)
        Me.ChbCopyToCalendars.TabIndex = 13
        Me.ChbCopyToCalendars.Text = "Zobrazit tlačítko ""Kopírovat do kalendářů"""
        '
        'CmdOK
        '
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(124, 252)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 14
        Me.CmdOK.Text = "&Uložit"
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(236, 252)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 15
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmEventSetting
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(460, 292)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.ChbCopyToCalendars)
        Me.Controls.Add(Me.CmbLocation)
        Me.Controls.Add(Me.LblLocation)
        Me.Controls.Add(Me.MyComboAttribute)
        Me.Controls.Add(Me.LblAttribute)
        Me.Controls.Add(Me.MyComboType)
        Me.Controls.Add(Me.LblType)
        Me.Controls.Add(Me.CmbReminderPeriod)
        Me.Controls.Add(Me.ChbReminder)
        Me.Controls.Add(Me.LblMinutes)
        Me.Controls.Add(Me.TxtDuration)
        Me.Controls.Add(Me.LblDuration)
        Me.Controls.Add(Me.CmbTimePeriod)
        Me.Controls.Add(Me.LblTimePeriod)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEventSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nastavení událostí"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblTimePeriod As System.Windows.Forms.Label
    Friend WithEvents CmbTimePeriod As System.Windows.Forms.ComboBox
    Friend WithEvents LblDuration As System.Windows.Forms.Label
    Friend WithEvents TxtDuration As System.Windows.Forms.TextBox
    Friend WithEvents LblMinutes As System.Windows.Forms.Label
    Friend WithEvents ChbReminder As System.Windows.Forms.CheckBox
    Friend WithEvents CmbReminderPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents MyComboType As FormLibrary.ImageComboBox
    Friend WithEvents LblAttribute As System.Windows.Forms.Label
    Friend WithEvents MyComboAttribute As FormLibrary.ImageComboBox
    Friend WithEvents LblLocation As System.Windows.Forms.Label
    Friend WithEvents CmbLocation As System.Windows.Forms.ComboBox
    Friend WithEvents ChbCopyToCalendars As System.Windows.Forms.CheckBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
