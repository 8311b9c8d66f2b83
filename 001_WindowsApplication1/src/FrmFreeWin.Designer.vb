<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFreeWin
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
        Me.LblApplication = New System.Windows.Forms.Label
        Me.LblUser = New System.Windows.Forms.Label
        Me.LnkApplication = New System.Windows.Forms.LinkLabel
        Me.LnkDonation = New System.Windows.Forms.LinkLabel
        Me.CmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblApplication
        '
        Me.LblApplication.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblApplication.Location = New System.Drawing.Point(16, 16)
        Me.LblApplication.Name = "LblApplication"
        Me.LblApplication.Size = New System.Drawing.Size(368, 24)
        Me.LblApplication.TabIndex = 0
        '
        'LblUser
        '
        Me.LblUser.Location = New System.Drawing.Point(16, 48)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.Size = New System.Drawing.Size(368, 20)
        Me.LblUser.TabIndex = 1
        Me.LblUser.Text = "Uživatel:"
        '
        'LnkApplication
        '
        Me.LnkApplication.Location = New System.Drawing.Point(16, 80)
        Me.LnkApplication.Name = "LnkApplication"
        Me.LnkApplication.Size = New System.Drawing.Size(368, 20)
        Me.LnkApplication.TabIndex = 2
        Me.LnkApplication.TabStop = True
        '
        'LnkDonation
        '
        Me.LnkDonation.Location = New System.Drawing.Point(16, 104)
        Me.LnkDonation.Name = "LnkDonation"
        Me.LnkDonation.Size = New System.Drawing.Size(368, 20)
        Me.LnkDonation.TabIndex = 3
        Me.LnkDonation.TabStop = True
        Me.LnkDonation.Text = "Podpořit vývoj aplikace"
        '
        'CmdClose
        '
        Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdClose.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdClose.Location = New System.Drawing.Point(152, 144)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(96, 24)
        Me.CmdClose.TabIndex = 4
        Me.CmdClose.Text = "&Zavřít"
        '
        'FrmFreeWin
        '
        Me.AcceptButton = Me.CmdClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdClose
        Me.ClientSize = New System.Drawing.Size(400, 184)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.LnkDonation)
        Me.Controls.Add(Me.LnkApplication)
        Me.Controls.Add(Me.LblUser)
        Me.Controls.Add(Me.LblApplication)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmFreeWin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "O aplikaci"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblApplication As System.Windows.Forms.Label
    Friend WithEvents LblUser As System.Windows.Forms.Label
    Friend WithEvents LnkApplication As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkDonation As System.Windows.Forms.LinkLabel
    Friend WithEvents CmdClose As System.Windows.Forms.Button
End Class
