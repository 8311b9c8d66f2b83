<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmQuestionOptional
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents CmdNo As System.Windows.Forms.Button
	Friend WithEvents CmdYes As System.Windows.Forms.Button
	Friend WithEvents ChbRepeatQuestion As System.Windows.Forms.CheckBox
	Friend WithEvents LlbQuestion As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.CmdNo = New System.Windows.Forms.Button
		Me.CmdYes = New System.Windows.Forms.Button
		Me.ChbRepeatQuestion = New System.Windows.Forms.CheckBox
		Me.LlbQuestion = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'CmdNo
		'
		Me.CmdNo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.CmdNo.DialogResult = System.Windows.Forms.DialogResult.No
		Me.CmdNo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.CmdNo.Location = New System.Drawing.Point(257, 88)
		Me.CmdNo.Name = "CmdNo"
		Me.CmdNo.Size = New System.Drawing.Size(96, 24)
		Me.CmdNo.TabIndex = 1
		Me.CmdNo.Text = "&Ne"
		'
		'CmdYes
		'
		Me.CmdYes.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.CmdYes.DialogResult = System.Windows.Forms.DialogResult.Yes
		Me.CmdYes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.CmdYes.Location = New System.Drawing.Point(145, 88)
		Me.CmdYes.Name = "CmdYes"
		Me.CmdYes.Size = New System.Drawing.Size(96, 24)
		Me.CmdYes.TabIndex = 0
		Me.CmdYes.Text = "&Ano"
		'
		'ChbRepeatQuestion
		'
		Me.ChbRepeatQuestion.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.ChbRepeatQuestion.Checked = True
		Me.ChbRepeatQuestion.CheckState = System.Windows.Forms.CheckState.Checked
		Me.ChbRepeatQuestion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.ChbRepeatQuestion.Location = New System.Drawing.Point(181, 52)
		Me.ChbRepeatQuestion.Name = "ChbRepeatQuestion"
		Me.ChbRepeatQuestion.Size = New System.Drawing.Size(215, 26)
		Me.ChbRepeatQuestion.TabIndex = 2
		Me.ChbRepeatQuestion.Text = "Dotazovat se i příště"
		'
		'LlbQuestion
		'
		Me.LlbQuestion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LlbQuestion.Location = New System.Drawing.Point(10, 16)
		Me.LlbQuestion.Name = "LlbQuestion"
		Me.LlbQuestion.Size = New System.Drawing.Size(480, 24)
		Me.LlbQuestion.TabIndex = 3
		Me.LlbQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'FrmQuestionOptional
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.CancelButton = Me.CmdNo
		Me.ClientSize = New System.Drawing.Size(499, 127)
		Me.Controls.Add(Me.LlbQuestion)
		Me.Controls.Add(Me.ChbRepeatQuestion)
		Me.Controls.Add(Me.CmdNo)
		Me.Controls.Add(Me.CmdYes)
		Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmQuestionOptional"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Dotaz"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
