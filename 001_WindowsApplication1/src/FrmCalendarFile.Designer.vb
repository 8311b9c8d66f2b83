Partial Class FrmCalendarFile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TxtFile As System.Windows.Forms.TextBox
    Friend WithEvents CmdFileDialog As System.Windows.Forms.Button
    Friend WithEvents LblFile As System.Windows.Forms.Label
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TxtFile = New System.Windows.Forms.TextBox
        Me.CmdFileDialog = New System.Windows.Forms.Button
        Me.LblFile = New System.Windows.Forms.Label
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TxtFile
        '
        Me.TxtFile.Enabled = False
        Me.TxtFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TxtFile.Location = New System.Drawing.Point(281, 16)
        Me.TxtFile.Name = "TxtFile"
        Me.TxtFile.Size = New System.Drawing.Size(500, 21)
        Me.TxtFile.TabIndex = 2
        '
        'CmdFileDialog
        '
        Me.CmdFileDialog.Location = New System.Drawing.Point(239, 14)
        Me.CmdFileDialog.Name = "CmdFileDialog"
        Me.CmdFileDialog.Size = New System.Drawing.Size(32, 24)
        Me.CmdFileDialog.TabIndex = 1
        Me.CmdFileDialog.Text = ". . ."
        '
        'LblFile
        '
        Me.LblFile.Location = New System.Drawing.Point(-1, 15)
        Me.LblFile.Name = "LblFile"
        Me.LblFile.Size = New System.Drawing.Size(236, 21)
        Me.LblFile.TabIndex = 0
        Me.LblFile.Text = "Soubor kalendáře:"
        Me.LblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(423, 56)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(276, 56)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(131, 24)
        Me.CmdOK.TabIndex = 3
        Me.CmdOK.Text = "&Obnovit"
        '
        'FrmCalendarFile
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(794, 95)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.TxtFile)
        Me.Controls.Add(Me.CmdFileDialog)
        Me.Controls.Add(Me.LblFile)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCalendarFile"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Obnova aktuálního plánovacího kalendáře"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
