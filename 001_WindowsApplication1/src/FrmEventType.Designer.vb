<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEventType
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
        Me.TabTypes = New System.Windows.Forms.ListView
        Me.EventText = New System.Windows.Forms.ColumnHeader
        Me.CmdRename = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TabTypes
        '
        Me.TabTypes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.EventText})
        Me.TabTypes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabTypes.FullRowSelect = True
        Me.TabTypes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TabTypes.HideSelection = False
        Me.TabTypes.Location = New System.Drawing.Point(16, 16)
        Me.TabTypes.MultiSelect = False
        Me.TabTypes.Name = "TabTypes"
        Me.TabTypes.Scrollable = False
        Me.TabTypes.Size = New System.Drawing.Size(209, 104)
        Me.TabTypes.TabIndex = 0
        Me.TabTypes.View = System.Windows.Forms.View.Details
        '
        'EventText
        '
        Me.EventText.Text = "Popis"
        Me.EventText.Width = 205
        '
        'CmdRename
        '
        Me.CmdRename.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdRename.Location = New System.Drawing.Point(241, 16)
        Me.CmdRename.Name = "CmdRename"
        Me.CmdRename.Size = New System.Drawing.Size(112, 24)
        Me.CmdRename.TabIndex = 1
        Me.CmdRename.Text = "&Přejmenovat"
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(241, 96)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(112, 24)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmEventType
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(369, 136)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdRename)
        Me.Controls.Add(Me.TabTypes)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEventType"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Druhy událostí"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabTypes As System.Windows.Forms.ListView
    Friend WithEvents EventText As System.Windows.Forms.ColumnHeader
    Friend WithEvents CmdRename As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
