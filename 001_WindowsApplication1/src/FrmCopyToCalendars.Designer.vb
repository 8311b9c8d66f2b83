<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCopyToCalendars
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCopyToCalendars))
        Me.ChlbCalendars = New System.Windows.Forms.CheckedListBox
        Me.ChbAllCalendars = New System.Windows.Forms.CheckBox
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdSelect = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ChlbCalendars
        '
        Me.ChlbCalendars.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ChlbCalendars.CheckOnClick = True
        Me.ChlbCalendars.FormattingEnabled = True
        Me.ChlbCalendars.Location = New System.Drawing.Point(18, 36)
        Me.ChlbCalendars.Name = "ChlbCalendars"
        Me.ChlbCalendars.Size = New System.Drawing.Size(246, 292)
        Me.ChlbCalendars.TabIndex = 1
        '
        'ChbAllCalendars
        '
        Me.ChbAllCalendars.Checked = True
        Me.ChbAllCalendars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChbAllCalendars.Location = New System.Drawing.Point(21, 5)
        Me.ChbAllCalendars.Name = "ChbAllCalendars"
        Me.ChbAllCalendars.Size = New System.Drawing.Size(373, 24)
        Me.ChbAllCalendars.TabIndex = 0
        Me.ChbAllCalendars.Text = "&O(d)značit všechny kalendáře kromě aktuálního"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(282, 304)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 3
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdSelect
        '
        Me.CmdSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdSelect.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdSelect.Location = New System.Drawing.Point(282, 264)
        Me.CmdSelect.Name = "CmdSelect"
        Me.CmdSelect.Size = New System.Drawing.Size(96, 24)
        Me.CmdSelect.TabIndex = 2
        Me.CmdSelect.Text = "&Potvrdit"
        '
        'FrmCopyToCalendars
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(394, 343)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdSelect)
        Me.Controls.Add(Me.ChbAllCalendars)
        Me.Controls.Add(Me.ChlbCalendars)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(402, 370)
        Me.Name = "FrmCopyToCalendars"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kopírovat do vybraných kalendářů"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChlbCalendars As System.Windows.Forms.CheckedListBox
    Friend WithEvents ChbAllCalendars As System.Windows.Forms.CheckBox
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdSelect As System.Windows.Forms.Button
End Class
