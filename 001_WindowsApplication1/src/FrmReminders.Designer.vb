<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReminders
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
    Friend WithEvents TabEvents As System.Windows.Forms.ListView
    Friend WithEvents SubjectItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents TermItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents CmdOpen As System.Windows.Forms.Button
    Friend WithEvents CmdDismiss As System.Windows.Forms.Button
    Friend WithEvents CmdReturn As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabEvents = New System.Windows.Forms.ListView
        Me.SubjectItem = New System.Windows.Forms.ColumnHeader
        Me.TermItem = New System.Windows.Forms.ColumnHeader
        Me.CmdOpen = New System.Windows.Forms.Button
        Me.CmdDismiss = New System.Windows.Forms.Button
        Me.CmdReturn = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TabEvents
        '
        Me.TabEvents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabEvents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SubjectItem, Me.TermItem})
        Me.TabEvents.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabEvents.FullRowSelect = True
        Me.TabEvents.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TabEvents.HideSelection = False
        Me.TabEvents.Location = New System.Drawing.Point(16, 16)
        Me.TabEvents.MultiSelect = False
        Me.TabEvents.Name = "TabEvents"
        Me.TabEvents.Size = New System.Drawing.Size(536, 273)
        Me.TabEvents.TabIndex = 0
        Me.TabEvents.UseCompatibleStateImageBehavior = False
        Me.TabEvents.View = System.Windows.Forms.View.Details
        '
        'SubjectItem
        '
        Me.SubjectItem.Text = "Předmět"
        Me.SubjectItem.Width = 300
        '
        'TermItem
        '
        Me.TermItem.Text = "Termín"
        Me.TermItem.Width = 215
        '
        'CmdOpen
        '
        Me.CmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOpen.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOpen.Location = New System.Drawing.Point(571, 16)
        Me.CmdOpen.Name = "CmdOpen"
        Me.CmdOpen.Size = New System.Drawing.Size(109, 24)
        Me.CmdOpen.TabIndex = 1
        Me.CmdOpen.Text = "&Otevřít"
        '
        'CmdDismiss
        '
        Me.CmdDismiss.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDismiss.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDismiss.Location = New System.Drawing.Point(571, 56)
        Me.CmdDismiss.Name = "CmdDismiss"
        Me.CmdDismiss.Size = New System.Drawing.Size(109, 24)
        Me.CmdDismiss.TabIndex = 2
        Me.CmdDismiss.Text = "O&dsunout"
        '
        'CmdReturn
        '
        Me.CmdReturn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdReturn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdReturn.Location = New System.Drawing.Point(571, 96)
        Me.CmdReturn.Name = "CmdReturn"
        Me.CmdReturn.Size = New System.Drawing.Size(109, 24)
        Me.CmdReturn.TabIndex = 3
        Me.CmdReturn.Text = "&Vrátit"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(571, 265)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(109, 24)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "&Storno"
        '
        'FrmReminders
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(695, 304)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdReturn)
        Me.Controls.Add(Me.CmdDismiss)
        Me.Controls.Add(Me.CmdOpen)
        Me.Controls.Add(Me.TabEvents)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(388, 200)
        Me.Name = "FrmReminders"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Události s aktuálním připomenutím"
        Me.ResumeLayout(False)

    End Sub

End Class
