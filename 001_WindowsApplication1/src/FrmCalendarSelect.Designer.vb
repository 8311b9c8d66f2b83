<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCalendarSelect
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
        Me.TabCalendars = New System.Windows.Forms.ListView
        Me.CalendarName = New System.Windows.Forms.ColumnHeader
        Me.CalendarPath = New System.Windows.Forms.ColumnHeader
        Me.CmdSelect = New System.Windows.Forms.Button
        Me.CmdNew = New System.Windows.Forms.Button
        Me.CmdAdd = New System.Windows.Forms.Button
        Me.CmdRename = New System.Windows.Forms.Button
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TabCalendars
        '
        Me.TabCalendars.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CalendarName, Me.CalendarPath})
        Me.TabCalendars.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabCalendars.FullRowSelect = True
        Me.TabCalendars.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TabCalendars.HideSelection = False
        Me.TabCalendars.Location = New System.Drawing.Point(16, 16)
        Me.TabCalendars.MultiSelect = False
        Me.TabCalendars.Name = "TabCalendars"
        Me.TabCalendars.Size = New System.Drawing.Size(400, 264)
        Me.TabCalendars.TabIndex = 0
        Me.TabCalendars.View = System.Windows.Forms.View.Details
        '
        'CalendarName
        '
        Me.CalendarName.Text = "Kalendář"
        Me.CalendarName.Width = 150
        '
        'CalendarPath
        '
        Me.CalendarPath.Text = "Cesta"
        Me.CalendarPath.Width = 245
        '
        'CmdSelect
        '
        Me.CmdSelect.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdSelect.Location = New System.Drawing.Point(432, 16)
        Me.CmdSelect.Name = "CmdSelect"
        Me.CmdSelect.Size = New System.Drawing.Size(112, 24)
        Me.CmdSelect.TabIndex = 1
        Me.CmdSelect.Text = "&Vybrat"
        '
        'CmdNew
        '
        Me.CmdNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdNew.Location = New System.Drawing.Point(432, 56)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(112, 24)
        Me.CmdNew.TabIndex = 2
        Me.CmdNew.Text = "&Nový"
        '
        'CmdAdd
        '
        Me.CmdAdd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdAdd.Location = New System.Drawing.Point(432, 88)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(112, 24)
        Me.CmdAdd.TabIndex = 3
        Me.CmdAdd.Text = "&Přidat"
        '
        'CmdRename
        '
        Me.CmdRename.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdRename.Location = New System.Drawing.Point(432, 120)
        Me.CmdRename.Name = "CmdRename"
        Me.CmdRename.Size = New System.Drawing.Size(112, 24)
        Me.CmdRename.TabIndex = 4
        Me.CmdRename.Text = "&Přejmenovat"
        '
        'CmdDelete
        '
        Me.CmdDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(432, 152)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(112, 24)
        Me.CmdDelete.TabIndex = 5
        Me.CmdDelete.Text = "&Odebrat"
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(432, 256)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(112, 24)
        Me.CmdCancel.TabIndex = 6
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmCalendarSelect
        '
        Me.AcceptButton = Me.CmdSelect
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(560, 296)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdDelete)
        Me.Controls.Add(Me.CmdRename)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdSelect)
        Me.Controls.Add(Me.TabCalendars)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCalendarSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Výběr kalendáře"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabCalendars As System.Windows.Forms.ListView
    Friend WithEvents CalendarName As System.Windows.Forms.ColumnHeader
    Friend WithEvents CalendarPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents CmdSelect As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents CmdRename As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
End Class
