<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCalendarNew
    Inherits FrmName

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblCesta = New System.Windows.Forms.Label
        Me.TxtCesta = New System.Windows.Forms.TextBox
        Me.CmdBrowse = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblCesta
        '
        Me.LblCesta.Location = New System.Drawing.Point(1, 45)
        Me.LblCesta.Name = "LblCesta"
        Me.LblCesta.Size = New System.Drawing.Size(64, 24)
        Me.LblCesta.TabIndex = 2
        Me.LblCesta.Text = "Cesta:"
        Me.LblCesta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtCesta
        '
        Me.TxtCesta.Location = New System.Drawing.Point(69, 48)
        Me.TxtCesta.MaxLength = 100
        Me.TxtCesta.Name = "TxtCesta"
        Me.TxtCesta.Size = New System.Drawing.Size(380, 21)
        Me.TxtCesta.TabIndex = 3
        '
        'CmdBrowse
        '
        Me.CmdBrowse.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdBrowse.Location = New System.Drawing.Point(455, 47)
        Me.CmdBrowse.Name = "CmdBrowse"
        Me.CmdBrowse.Size = New System.Drawing.Size(28, 23)
        Me.CmdBrowse.TabIndex = 4
        Me.CmdBrowse.Text = "..."
        '
        'FrmCalendarNew
        '
        Me.ClientSize = New System.Drawing.Size(494, 127)
        '
        'CmdOK, CmdCancel (FrmName) below the folder
        '
        Me.CmdOK.Location = New System.Drawing.Point(143, 88)
        Me.CmdOK.TabIndex = 5
        Me.CmdCancel.Location = New System.Drawing.Point(255, 88)
        Me.CmdCancel.TabIndex = 6
        Me.Controls.Add(Me.CmdBrowse)
        Me.Controls.Add(Me.TxtCesta)
        Me.Controls.Add(Me.LblCesta)
        Me.Name = "FrmCalendarNew"
        Me.Text = "Nový kalendář"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblCesta As System.Windows.Forms.Label
    Friend WithEvents TxtCesta As System.Windows.Forms.TextBox
    Friend WithEvents CmdBrowse As System.Windows.Forms.Button
End Class
