Partial Class FrmEventText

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
	Friend WithEvents EventText As System.Windows.Forms.ColumnHeader
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents CmdRename As System.Windows.Forms.Button
	Friend WithEvents TabEvents As System.Windows.Forms.ListView
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.TabEvents = New System.Windows.Forms.ListView
		Me.EventText = New System.Windows.Forms.ColumnHeader
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.CmdRename = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'TabEvents
		'
		Me.TabEvents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.TabEvents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.EventText})
		Me.TabEvents.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.TabEvents.FullRowSelect = True
		Me.TabEvents.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.TabEvents.HideSelection = False
		Me.TabEvents.Location = New System.Drawing.Point(17, 16)
		Me.TabEvents.MultiSelect = False
		Me.TabEvents.Name = "TabEvents"
		Me.TabEvents.Scrollable = False
		Me.TabEvents.Size = New System.Drawing.Size(200, 256)
		Me.TabEvents.TabIndex = 0
		Me.TabEvents.View = System.Windows.Forms.View.Details
		'
		'EventText
		'
		Me.EventText.Text = "Popis"
		Me.EventText.Width = 205
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.cmdCancel.Location = New System.Drawing.Point(241, 56)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(96, 24)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "&Zpět"
		'
		'CmdRename
		'
		Me.CmdRename.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.CmdRename.Location = New System.Drawing.Point(241, 16)
		Me.CmdRename.Name = "CmdRename"
		Me.CmdRename.Size = New System.Drawing.Size(96, 24)
		Me.CmdRename.TabIndex = 1
		Me.CmdRename.Text = "&Přejmenovat"
		'
		'FrmEventText
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(354, 287)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.CmdRename)
		Me.Controls.Add(Me.TabEvents)
		Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FrmEventText"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.ResumeLayout(False)

	End Sub

End Class
