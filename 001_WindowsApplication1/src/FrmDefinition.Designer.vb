<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDefinition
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
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.TxtName = New System.Windows.Forms.TextBox
        Me.LblName = New System.Windows.Forms.Label
        Me.GbStart = New System.Windows.Forms.GroupBox
        Me.RbtStartActual = New System.Windows.Forms.RadioButton
        Me.RbtStartSetting = New System.Windows.Forms.RadioButton
        Me.RbtStartNow = New System.Windows.Forms.RadioButton
        Me.LblDaysStart = New System.Windows.Forms.Label
        Me.TxtDaysStart = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GbEnd = New System.Windows.Forms.GroupBox
        Me.LblDaysEnd = New System.Windows.Forms.Label
        Me.RbtEndActual = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.RbtEndSetting = New System.Windows.Forms.RadioButton
        Me.TxtDaysEnd = New System.Windows.Forms.TextBox
        Me.RbtEndNow = New System.Windows.Forms.RadioButton
        Me.ChbDefault = New System.Windows.Forms.CheckBox
        Me.ChbToolbar = New System.Windows.Forms.CheckBox
        Me.GbStart.SuspendLayout()
        Me.GbEnd.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(355, 232)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 19
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(243, 232)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 18
        Me.CmdOK.Text = "&Uložit"
        '
        'TxtName
        '
        Me.TxtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtName.Location = New System.Drawing.Point(73, 21)
        Me.TxtName.MaxLength = 100
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(602, 21)
        Me.TxtName.TabIndex = 1
        '
        'LblName
        '
        Me.LblName.Location = New System.Drawing.Point(1, 18)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(68, 24)
        Me.LblName.TabIndex = 0
        Me.LblName.Text = "Název:"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GbStart
        '
        Me.GbStart.Controls.Add(Me.RbtStartActual)
        Me.GbStart.Controls.Add(Me.RbtStartSetting)
        Me.GbStart.Controls.Add(Me.RbtStartNow)
        Me.GbStart.Controls.Add(Me.LblDaysStart)
        Me.GbStart.Controls.Add(Me.TxtDaysStart)
        Me.GbStart.Controls.Add(Me.Label1)
        Me.GbStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GbStart.Location = New System.Drawing.Point(17, 53)
        Me.GbStart.Name = "GbStart"
        Me.GbStart.Size = New System.Drawing.Size(320, 98)
        Me.GbStart.TabIndex = 2
        Me.GbStart.TabStop = False
        Me.GbStart.Text = "Datum začátku"
        '
        'RbtStartActual
        '
        Me.RbtStartActual.AutoSize = True
        Me.RbtStartActual.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtStartActual.Location = New System.Drawing.Point(15, 69)
        Me.RbtStartActual.Name = "RbtStartActual"
        Me.RbtStartActual.Size = New System.Drawing.Size(132, 19)
        Me.RbtStartActual.TabIndex = 5
        Me.RbtStartActual.Text = "Aktuálně nastavené"
        Me.RbtStartActual.UseVisualStyleBackColor = True
        '
        'RbtStartSetting
        '
        Me.RbtStartSetting.AutoSize = True
        Me.RbtStartSetting.Checked = True
        Me.RbtStartSetting.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtStartSetting.Location = New System.Drawing.Point(15, 19)
        Me.RbtStartSetting.Name = "RbtStartSetting"
        Me.RbtStartSetting.Size = New System.Drawing.Size(28, 19)
        Me.RbtStartSetting.TabIndex = 3
        Me.RbtStartSetting.TabStop = True
        Me.RbtStartSetting.Text = " "
        Me.RbtStartSetting.UseVisualStyleBackColor = True
        '
        'RbtStartNow
        '
        Me.RbtStartNow.AutoSize = True
        Me.RbtStartNow.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtStartNow.Location = New System.Drawing.Point(15, 44)
        Me.RbtStartNow.Name = "RbtStartNow"
        Me.RbtStartNow.Size = New System.Drawing.Size(90, 19)
        Me.RbtStartNow.TabIndex = 4
        Me.RbtStartNow.Text = "Vždy dnešní"
        Me.RbtStartNow.UseVisualStyleBackColor = True
        '
        'LblDaysStart
        '
        Me.LblDaysStart.AutoSize = True
        Me.LblDaysStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDaysStart.Location = New System.Drawing.Point(269, 48)
        Me.LblDaysStart.Name = "LblDaysStart"
        Me.LblDaysStart.Size = New System.Drawing.Size(28, 15)
        Me.LblDaysStart.TabIndex = 8
        Me.LblDaysStart.Text = "dnů"
        '
        'TxtDaysStart
        '
        Me.TxtDaysStart.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TxtDaysStart.Location = New System.Drawing.Point(225, 44)
        Me.TxtDaysStart.MaxLength = 4
        Me.TxtDaysStart.Name = "TxtDaysStart"
        Me.TxtDaysStart.Size = New System.Drawing.Size(42, 21)
        Me.TxtDaysStart.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(208, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "+"
        '
        'GbEnd
        '
        Me.GbEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GbEnd.Controls.Add(Me.LblDaysEnd)
        Me.GbEnd.Controls.Add(Me.RbtEndActual)
        Me.GbEnd.Controls.Add(Me.Label3)
        Me.GbEnd.Controls.Add(Me.RbtEndSetting)
        Me.GbEnd.Controls.Add(Me.TxtDaysEnd)
        Me.GbEnd.Controls.Add(Me.RbtEndNow)
        Me.GbEnd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GbEnd.Location = New System.Drawing.Point(357, 53)
        Me.GbEnd.Name = "GbEnd"
        Me.GbEnd.Size = New System.Drawing.Size(320, 98)
        Me.GbEnd.TabIndex = 9
        Me.GbEnd.TabStop = False
        Me.GbEnd.Text = "Datum konce"
        '
        'LblDaysEnd
        '
        Me.LblDaysEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblDaysEnd.AutoSize = True
        Me.LblDaysEnd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDaysEnd.Location = New System.Drawing.Point(269, 48)
        Me.LblDaysEnd.Name = "LblDaysEnd"
        Me.LblDaysEnd.Size = New System.Drawing.Size(28, 15)
        Me.LblDaysEnd.TabIndex = 15
        Me.LblDaysEnd.Text = "dnů"
        '
        'RbtEndActual
        '
        Me.RbtEndActual.AutoSize = True
        Me.RbtEndActual.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEndActual.Location = New System.Drawing.Point(15, 69)
        Me.RbtEndActual.Name = "RbtEndActual"
        Me.RbtEndActual.Size = New System.Drawing.Size(132, 19)
        Me.RbtEndActual.TabIndex = 12
        Me.RbtEndActual.Text = "Aktuálně nastavené"
        Me.RbtEndActual.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(208, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 15)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "+"
        '
        'RbtEndSetting
        '
        Me.RbtEndSetting.AutoSize = True
        Me.RbtEndSetting.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEndSetting.Location = New System.Drawing.Point(15, 19)
        Me.RbtEndSetting.Name = "RbtEndSetting"
        Me.RbtEndSetting.Size = New System.Drawing.Size(28, 19)
        Me.RbtEndSetting.TabIndex = 10
        Me.RbtEndSetting.Text = " "
        Me.RbtEndSetting.UseVisualStyleBackColor = True
        '
        'TxtDaysEnd
        '
        Me.TxtDaysEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDaysEnd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TxtDaysEnd.Location = New System.Drawing.Point(225, 44)
        Me.TxtDaysEnd.MaxLength = 4
        Me.TxtDaysEnd.Name = "TxtDaysEnd"
        Me.TxtDaysEnd.Size = New System.Drawing.Size(42, 21)
        Me.TxtDaysEnd.TabIndex = 14
        '
        'RbtEndNow
        '
        Me.RbtEndNow.AutoSize = True
        Me.RbtEndNow.Checked = True
        Me.RbtEndNow.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEndNow.Location = New System.Drawing.Point(15, 44)
        Me.RbtEndNow.Name = "RbtEndNow"
        Me.RbtEndNow.Size = New System.Drawing.Size(90, 19)
        Me.RbtEndNow.TabIndex = 11
        Me.RbtEndNow.TabStop = True
        Me.RbtEndNow.Text = "Vždy dnešní"
        Me.RbtEndNow.UseVisualStyleBackColor = True
        '
        'ChbDefault
        '
        Me.ChbDefault.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChbDefault.Location = New System.Drawing.Point(281, 192)
        Me.ChbDefault.Name = "ChbDefault"
        Me.ChbDefault.Size = New System.Drawing.Size(183, 24)
        Me.ChbDefault.TabIndex = 17
        Me.ChbDefault.Text = "Výchozí definice"
        '
        'ChbToolbar
        '
        Me.ChbToolbar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChbToolbar.Location = New System.Drawing.Point(281, 165)
        Me.ChbToolbar.Name = "ChbToolbar"
        Me.ChbToolbar.Size = New System.Drawing.Size(183, 24)
        Me.ChbToolbar.TabIndex = 16
        Me.ChbToolbar.Text = "Panel nástrojů"
        '
        'FrmDefinition
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(694, 273)
        Me.Controls.Add(Me.ChbToolbar)
        Me.Controls.Add(Me.ChbDefault)
        Me.Controls.Add(Me.GbEnd)
        Me.Controls.Add(Me.GbStart)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDefinition"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.GbStart.ResumeLayout(False)
        Me.GbStart.PerformLayout()
        Me.GbEnd.ResumeLayout(False)
        Me.GbEnd.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents GbStart As System.Windows.Forms.GroupBox
    Friend WithEvents RbtStartActual As System.Windows.Forms.RadioButton
    Friend WithEvents RbtStartSetting As System.Windows.Forms.RadioButton
    Friend WithEvents RbtStartNow As System.Windows.Forms.RadioButton
    Friend WithEvents GbEnd As System.Windows.Forms.GroupBox
    Friend WithEvents RbtEndActual As System.Windows.Forms.RadioButton
    Friend WithEvents RbtEndSetting As System.Windows.Forms.RadioButton
    Friend WithEvents RbtEndNow As System.Windows.Forms.RadioButton
    Friend WithEvents ChbDefault As System.Windows.Forms.CheckBox
    Friend WithEvents TxtDaysStart As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblDaysStart As System.Windows.Forms.Label
    Friend WithEvents LblDaysEnd As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtDaysEnd As System.Windows.Forms.TextBox
    Friend WithEvents ChbToolbar As System.Windows.Forms.CheckBox
End Class
