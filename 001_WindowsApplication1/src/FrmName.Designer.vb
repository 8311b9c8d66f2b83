<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmName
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
	Friend WithEvents CmdCancel As System.Windows.Forms.Button
	Friend WithEvents CmdOK As System.Windows.Forms.Button
	Friend WithEvents TxtName As System.Windows.Forms.TextBox
	Friend WithEvents LblName As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.LblName = New System.Windows.Forms.Label
		Me.TxtName = New System.Windows.Forms.TextBox
		Me.CmdCancel = New System.Windows.Forms.Button
		Me.CmdOK = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'LblName
		'
		Me.LblName.Location = New System.Drawing.Point(1, 13)
		Me.LblName.Name = "LblName"
		Me.LblName.Size = New System.Drawing.Size(64, 24)
		Me.LblName.TabIndex = 0
		Me.LblName.Text = "Název:"
		Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TxtName
		'
		Me.TxtName.Location = New System.Drawing.Point(69, 16)
		Me.TxtName.MaxLength = 40
		Me.TxtName.Name = "TxtName"
		Me.TxtName.Size = New System.Drawing.Size(261, 21)
		Me.TxtName.TabIndex = 1
		'
		'CmdCancel
		'
		Me.CmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.CmdCancel.Location = New System.Drawing.Point(181, 56)
		Me.CmdCancel.Name = "CmdCancel"
		Me.CmdCancel.Size = New System.Drawing.Size(96, 24)
		Me.CmdCancel.TabIndex = 3
		Me.CmdCancel.Text = "&Storno"
		'
		'CmdOK
		'
		Me.CmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.CmdOK.Location = New System.Drawing.Point(69, 56)
		Me.CmdOK.Name = "CmdOK"
		Me.CmdOK.Size = New System.Drawing.Size(96, 24)
		Me.CmdOK.TabIndex = 2
		Me.CmdOK.Text = "&Uložit"
		'
		'FrmName
		'
		Me.AcceptButton = Me.CmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.CancelButton = Me.CmdCancel
		Me.ClientSize = New System.Drawing.Size(346, 95)
		Me.Controls.Add(Me.CmdCancel)
		Me.Controls.Add(Me.CmdOK)
		Me.Controls.Add(Me.TxtName)
		Me.Controls.Add(Me.LblName)
		Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmName"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
