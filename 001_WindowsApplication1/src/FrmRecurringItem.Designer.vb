<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRecurringItem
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
        Me.LblText = New System.Windows.Forms.Label
        Me.RbtOccurrence = New System.Windows.Forms.RadioButton
        Me.RbtSeries = New System.Windows.Forms.RadioButton
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LblText
        '
        Me.LblText.Location = New System.Drawing.Point(16, 12)
        Me.LblText.Name = "LblText"
        Me.LblText.Size = New System.Drawing.Size(320, 36)
        Me.LblText.TabIndex = 0
        Me.LblText.Text = "Tato událost je opakovaná. Co si přejete otevřít?"
        '
        'RbtOccurrence
        '
        Me.RbtOccurrence.Checked = True
        Me.RbtOccurrence.Location = New System.Drawing.Point(32, 52)
        Me.RbtOccurrence.Name = "RbtOccurrence"
        Me.RbtOccurrence.Size = New System.Drawing.Size(300, 24)
        Me.RbtOccurrence.TabIndex = 1
        Me.RbtOccurrence.TabStop = True
        Me.RbtOccurrence.Text = "Otevřít tento &výskyt"
        '
        'RbtSeries
        '
        Me.RbtSeries.Location = New System.Drawing.Point(32, 76)
        Me.RbtSeries.Name = "RbtSeries"
        Me.RbtSeries.Size = New System.Drawing.Size(300, 24)
        Me.RbtSeries.TabIndex = 2
        Me.RbtSeries.Text = "Otevřít celou &řadu"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(69, 112)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 3
        Me.CmdOK.Text = "&Potvrdit"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(181, 112)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmRecurringItem
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(346, 150)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.RbtSeries)
        Me.Controls.Add(Me.RbtOccurrence)
        Me.Controls.Add(Me.LblText)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRecurringItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Otevřít opakovanou událost"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblText As System.Windows.Forms.Label
    Friend WithEvents RbtOccurrence As System.Windows.Forms.RadioButton
    Friend WithEvents RbtSeries As System.Windows.Forms.RadioButton
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
