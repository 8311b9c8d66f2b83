<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStart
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
        Me.ChbTrayBar = New System.Windows.Forms.CheckBox
        Me.ChbAutomatStart = New System.Windows.Forms.CheckBox
        Me.LblCalendar = New System.Windows.Forms.Label
        Me.CmbCalendar = New System.Windows.Forms.ComboBox
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ChbTrayBar
        '
        Me.ChbTrayBar.Location = New System.Drawing.Point(16, 16)
        Me.ChbTrayBar.Name = "ChbTrayBar"
        Me.ChbTrayBar.Size = New System.Drawing.Size(410, 24)
        Me.ChbTrayBar.TabIndex = 0
        Me.ChbTrayBar.Text = "Zobrazovat ikonu aplikace v oznamovací oblasti"
        '
        'ChbAutomatStart
        '
        Me.ChbAutomatStart.Location = New System.Drawing.Point(16, 44)
        Me.ChbAutomatStart.Name = "ChbAutomatStart"
        Me.ChbAutomatStart.Size = New System.Drawing.Size(410, 24)
        Me.ChbAutomatStart.TabIndex = 1
        Me.ChbAutomatStart.Text = "Spouštět aplikaci při startu systému"
        '
        'LblCalendar
        '
        Me.LblCalendar.Location = New System.Drawing.Point(16, 76)
        Me.LblCalendar.Name = "LblCalendar"
        Me.LblCalendar.Size = New System.Drawing.Size(410, 20)
        Me.LblCalendar.TabIndex = 2
        Me.LblCalendar.Text = "Kalendář při spuštění aplikace:"
        '
        'CmbCalendar
        '
        Me.CmbCalendar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCalendar.Location = New System.Drawing.Point(32, 98)
        Me.CmbCalendar.Name = "CmbCalendar"
        Me.CmbCalendar.Size = New System.Drawing.Size(392, 23)
        Me.CmbCalendar.TabIndex = 3
        '
        'CmdOK
        '
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(112, 136)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 4
        Me.CmdOK.Text = "&Uložit"
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(228, 136)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 5
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmStart
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(440, 176)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmbCalendar)
        Me.Controls.Add(Me.LblCalendar)
        Me.Controls.Add(Me.ChbAutomatStart)
        Me.Controls.Add(Me.ChbTrayBar)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmStart"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Spouštění aplikace"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChbTrayBar As System.Windows.Forms.CheckBox
    Friend WithEvents ChbAutomatStart As System.Windows.Forms.CheckBox
    Friend WithEvents LblCalendar As System.Windows.Forms.Label
    Friend WithEvents CmbCalendar As System.Windows.Forms.ComboBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
