<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRemindersSetting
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents ChbQuestionDismissActual As System.Windows.Forms.CheckBox
    Friend WithEvents ChbQuestionDismissAll As System.Windows.Forms.CheckBox
    Friend WithEvents ChbQuestionReturnDismissAll As System.Windows.Forms.CheckBox
    Friend WithEvents ChbActualRemindersClose As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbBackColorActual As System.Windows.Forms.ComboBox
    Friend WithEvents ChbAutomatReminders As System.Windows.Forms.CheckBox
    Friend WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtNoSound As System.Windows.Forms.RadioButton
    Friend WithEvents RbtSoundFile As System.Windows.Forms.RadioButton
    Friend WithEvents TxtFile As System.Windows.Forms.TextBox
    Friend WithEvents CmdFileDialog As System.Windows.Forms.Button
    Friend WithEvents CmdPlay As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtEscClose As System.Windows.Forms.RadioButton
    Friend WithEvents RbtEscMinimize As System.Windows.Forms.RadioButton
    Friend WithEvents CmbBackColorAll As System.Windows.Forms.ComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRemindersSetting))
        Me.ChbQuestionDismissActual = New System.Windows.Forms.CheckBox
        Me.ChbQuestionDismissAll = New System.Windows.Forms.CheckBox
        Me.ChbQuestionReturnDismissAll = New System.Windows.Forms.CheckBox
        Me.ChbActualRemindersClose = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbBackColorActual = New System.Windows.Forms.ComboBox
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.CmbBackColorAll = New System.Windows.Forms.ComboBox
        Me.ChbAutomatReminders = New System.Windows.Forms.CheckBox
        Me.CmdApply = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmdPlay = New System.Windows.Forms.Button
        Me.TxtFile = New System.Windows.Forms.TextBox
        Me.CmdFileDialog = New System.Windows.Forms.Button
        Me.RbtNoSound = New System.Windows.Forms.RadioButton
        Me.RbtSoundFile = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RbtEscClose = New System.Windows.Forms.RadioButton
        Me.RbtEscMinimize = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChbQuestionDismissActual
        '
        Me.ChbQuestionDismissActual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbQuestionDismissActual.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbQuestionDismissActual.Location = New System.Drawing.Point(22, 219)
        Me.ChbQuestionDismissActual.Name = "ChbQuestionDismissActual"
        Me.ChbQuestionDismissActual.Size = New System.Drawing.Size(636, 24)
        Me.ChbQuestionDismissActual.TabIndex = 9
        Me.ChbQuestionDismissActual.Text = "Dotazovat se na odsun aktuálního připomenutí události na další termín"
        '
        'ChbQuestionDismissAll
        '
        Me.ChbQuestionDismissAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbQuestionDismissAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbQuestionDismissAll.Location = New System.Drawing.Point(22, 243)
        Me.ChbQuestionDismissAll.Name = "ChbQuestionDismissAll"
        Me.ChbQuestionDismissAll.Size = New System.Drawing.Size(636, 24)
        Me.ChbQuestionDismissAll.TabIndex = 10
        Me.ChbQuestionDismissAll.Text = "Dotazovat se na odsun libovolného připomenutí události na další termín"
        '
        'ChbQuestionReturnDismissAll
        '
        Me.ChbQuestionReturnDismissAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbQuestionReturnDismissAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbQuestionReturnDismissAll.Location = New System.Drawing.Point(22, 267)
        Me.ChbQuestionReturnDismissAll.Name = "ChbQuestionReturnDismissAll"
        Me.ChbQuestionReturnDismissAll.Size = New System.Drawing.Size(636, 24)
        Me.ChbQuestionReturnDismissAll.TabIndex = 11
        Me.ChbQuestionReturnDismissAll.Text = "Dotazovat se na vrácení libovolného připomenutí události na předchozí termín"
        '
        'ChbActualRemindersClose
        '
        Me.ChbActualRemindersClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChbActualRemindersClose.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbActualRemindersClose.Location = New System.Drawing.Point(22, 291)
        Me.ChbActualRemindersClose.Name = "ChbActualRemindersClose"
        Me.ChbActualRemindersClose.Size = New System.Drawing.Size(636, 24)
        Me.ChbActualRemindersClose.TabIndex = 12
        Me.ChbActualRemindersClose.Text = "Volat události s aktuálním připomenutím při ukončení aplikace"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 321)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 24)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Barva pozadí událostí s aktuálním připomenutím:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbBackColorActual
        '
        Me.CmbBackColorActual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBackColorActual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBackColorActual.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbBackColorActual.Location = New System.Drawing.Point(409, 323)
        Me.CmbBackColorActual.Name = "CmbBackColorActual"
        Me.CmbBackColorActual.Size = New System.Drawing.Size(244, 23)
        Me.CmbBackColorActual.TabIndex = 14
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(286, 432)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
        Me.CmdCancel.TabIndex = 19
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(174, 432)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(96, 24)
        Me.CmdOK.TabIndex = 18
        Me.CmdOK.Text = "&Uložit"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 353)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(397, 24)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Barva pozadí událostí s libovolným připomenutím:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbBackColorAll
        '
        Me.CmbBackColorAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBackColorAll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBackColorAll.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmbBackColorAll.Location = New System.Drawing.Point(409, 355)
        Me.CmbBackColorAll.Name = "CmbBackColorAll"
        Me.CmbBackColorAll.Size = New System.Drawing.Size(244, 23)
        Me.CmbBackColorAll.TabIndex = 16
        '
        'ChbAutomatReminders
        '
        Me.ChbAutomatReminders.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ChbAutomatReminders.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ChbAutomatReminders.Location = New System.Drawing.Point(155, 394)
        Me.ChbAutomatReminders.Name = "ChbAutomatReminders"
        Me.ChbAutomatReminders.Size = New System.Drawing.Size(435, 24)
        Me.ChbAutomatReminders.TabIndex = 17
        Me.ChbAutomatReminders.Text = "Automaticky připomínat události s aktuálním připomenutím"
        '
        'CmdApply
        '
        Me.CmdApply.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CmdApply.Enabled = False
        Me.CmdApply.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdApply.Location = New System.Drawing.Point(398, 432)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.Size = New System.Drawing.Size(96, 24)
        Me.CmdApply.TabIndex = 20
        Me.CmdApply.Text = "&Použít"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CmdPlay)
        Me.GroupBox1.Controls.Add(Me.TxtFile)
        Me.GroupBox1.Controls.Add(Me.CmdFileDialog)
        Me.GroupBox1.Controls.Add(Me.RbtNoSound)
        Me.GroupBox1.Controls.Add(Me.RbtSoundFile)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(638, 114)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Upozornění na události s aktuálním připomenutím"
        '
        'CmdPlay
        '
        Me.CmdPlay.Enabled = False
        Me.CmdPlay.Image = CType(resources.GetObject("CmdPlay.Image"), System.Drawing.Image)
        Me.CmdPlay.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdPlay.Location = New System.Drawing.Point(599, 76)
        Me.CmdPlay.Name = "CmdPlay"
        Me.CmdPlay.Size = New System.Drawing.Size(24, 24)
        Me.CmdPlay.TabIndex = 5
        '
        'TxtFile
        '
        Me.TxtFile.Enabled = False
        Me.TxtFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TxtFile.Location = New System.Drawing.Point(75, 78)
        Me.TxtFile.Name = "TxtFile"
        Me.TxtFile.ReadOnly = True
        Me.TxtFile.Size = New System.Drawing.Size(514, 21)
        Me.TxtFile.TabIndex = 4
        '
        'CmdFileDialog
        '
        Me.CmdFileDialog.Enabled = False
        Me.CmdFileDialog.Location = New System.Drawing.Point(33, 76)
        Me.CmdFileDialog.Name = "CmdFileDialog"
        Me.CmdFileDialog.Size = New System.Drawing.Size(32, 24)
        Me.CmdFileDialog.TabIndex = 3
        Me.CmdFileDialog.Text = ". . ."
        '
        'RbtNoSound
        '
        Me.RbtNoSound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtNoSound.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtNoSound.Location = New System.Drawing.Point(16, 24)
        Me.RbtNoSound.Name = "RbtNoSound"
        Me.RbtNoSound.Size = New System.Drawing.Size(602, 24)
        Me.RbtNoSound.TabIndex = 1
        Me.RbtNoSound.Text = "Bez zvuku"
        '
        'RbtSoundFile
        '
        Me.RbtSoundFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtSoundFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtSoundFile.Location = New System.Drawing.Point(16, 48)
        Me.RbtSoundFile.Name = "RbtSoundFile"
        Me.RbtSoundFile.Size = New System.Drawing.Size(602, 24)
        Me.RbtSoundFile.TabIndex = 2
        Me.RbtSoundFile.Text = "Zvukový soubor"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.RbtEscClose)
        Me.GroupBox2.Controls.Add(Me.RbtEscMinimize)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 130)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(638, 83)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Události s aktuálním připomenutím"
        '
        'RbtEscClose
        '
        Me.RbtEscClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtEscClose.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEscClose.Location = New System.Drawing.Point(16, 24)
        Me.RbtEscClose.Name = "RbtEscClose"
        Me.RbtEscClose.Size = New System.Drawing.Size(602, 24)
        Me.RbtEscClose.TabIndex = 7
        Me.RbtEscClose.Text = "Esc - Storno"
        '
        'RbtEscMinimize
        '
        Me.RbtEscMinimize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RbtEscMinimize.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.RbtEscMinimize.Location = New System.Drawing.Point(16, 48)
        Me.RbtEscMinimize.Name = "RbtEscMinimize"
        Me.RbtEscMinimize.Size = New System.Drawing.Size(602, 24)
        Me.RbtEscMinimize.TabIndex = 8
        Me.RbtEscMinimize.Text = "Esc - Minimalizovat"
        '
        'FrmRemindersSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(668, 471)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdApply)
        Me.Controls.Add(Me.ChbAutomatReminders)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbBackColorAll)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbBackColorActual)
        Me.Controls.Add(Me.ChbActualRemindersClose)
        Me.Controls.Add(Me.ChbQuestionReturnDismissAll)
        Me.Controls.Add(Me.ChbQuestionDismissAll)
        Me.Controls.Add(Me.ChbQuestionDismissActual)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRemindersSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nastavení připomenutí"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
