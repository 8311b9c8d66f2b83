<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRemindersList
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
        Me.TabReminders = New System.Windows.Forms.ListView
        Me.ReminderName = New System.Windows.Forms.ColumnHeader
        Me.ReminderMinutes = New System.Windows.Forms.ColumnHeader
        Me.LblName = New System.Windows.Forms.Label
        Me.TxtName = New System.Windows.Forms.TextBox
        Me.LblMinutes = New System.Windows.Forms.Label
        Me.TxtMinutes = New System.Windows.Forms.TextBox
        Me.CmdNew = New System.Windows.Forms.Button
        Me.CmdChange = New System.Windows.Forms.Button
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TabReminders
        '
        Me.TabReminders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ReminderName, Me.ReminderMinutes})
        Me.TabReminders.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabReminders.FullRowSelect = True
        Me.TabReminders.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TabReminders.HideSelection = False
        Me.TabReminders.Location = New System.Drawing.Point(16, 16)
        Me.TabReminders.MultiSelect = False
        Me.TabReminders.Name = "TabReminders"
        Me.TabReminders.Size = New System.Drawing.Size(260, 216)
        Me.TabReminders.TabIndex = 0
        Me.TabReminders.View = System.Windows.Forms.View.Details
        '
        'ReminderName
        '
        Me.ReminderName.Text = "Název"
        Me.ReminderName.Width = 160
        '
        'ReminderMinutes
        '
        Me.ReminderMinutes.Text = "Minuty"
        Me.ReminderMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ReminderMinutes.Width = 76
        '
        'LblName
        '
        Me.LblName.Location = New System.Drawing.Point(12, 244)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(64, 24)
        Me.LblName.TabIndex = 1
        Me.LblName.Text = "Název:"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtName
        '
        Me.TxtName.Location = New System.Drawing.Point(80, 246)
        Me.TxtName.MaxLength = 50
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(196, 21)
        Me.TxtName.TabIndex = 2
        '
        'LblMinutes
        '
        Me.LblMinutes.Location = New System.Drawing.Point(12, 272)
        Me.LblMinutes.Name = "LblMinutes"
        Me.LblMinutes.Size = New System.Drawing.Size(64, 24)
        Me.LblMinutes.TabIndex = 3
        Me.LblMinutes.Text = "Minuty:"
        Me.LblMinutes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMinutes
        '
        Me.TxtMinutes.Location = New System.Drawing.Point(80, 274)
        Me.TxtMinutes.MaxLength = 6
        Me.TxtMinutes.Name = "TxtMinutes"
        Me.TxtMinutes.Size = New System.Drawing.Size(80, 21)
        Me.TxtMinutes.TabIndex = 4
        Me.TxtMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CmdNew
        '
        Me.CmdNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdNew.Location = New System.Drawing.Point(292, 16)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(112, 24)
        Me.CmdNew.TabIndex = 5
        Me.CmdNew.Text = "&Nový"
        '
        'CmdChange
        '
        Me.CmdChange.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdChange.Location = New System.Drawing.Point(292, 48)
        Me.CmdChange.Name = "CmdChange"
        Me.CmdChange.Size = New System.Drawing.Size(112, 24)
        Me.CmdChange.TabIndex = 6
        Me.CmdChange.Text = "&Opravit"
        '
        'CmdDelete
        '
        Me.CmdDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(292, 80)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(112, 24)
        Me.CmdDelete.TabIndex = 7
        Me.CmdDelete.Text = "S&mazat"
        '
        'CmdOK
        '
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(292, 240)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(112, 24)
        Me.CmdOK.TabIndex = 8
        Me.CmdOK.Text = "&Uložit"
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(292, 272)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(112, 24)
        Me.CmdCancel.TabIndex = 9
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmRemindersList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(420, 312)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdDelete)
        Me.Controls.Add(Me.CmdChange)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.TxtMinutes)
        Me.Controls.Add(Me.LblMinutes)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.TabReminders)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRemindersList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Období připomenutí"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabReminders As System.Windows.Forms.ListView
    Friend WithEvents ReminderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ReminderMinutes As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents LblMinutes As System.Windows.Forms.Label
    Friend WithEvents TxtMinutes As System.Windows.Forms.TextBox
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdChange As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
