<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLocationsList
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
    Friend WithEvents CmdRename As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabLocations As System.Windows.Forms.ListView
    Friend WithEvents CmdGenerate As System.Windows.Forms.Button
    Friend WithEvents LocationItem As System.Windows.Forms.ColumnHeader

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLocationsList))
        Me.TabLocations = New System.Windows.Forms.ListView
        Me.LocationItem = New System.Windows.Forms.ColumnHeader
        Me.CmdRename = New System.Windows.Forms.Button
        Me.CmdNew = New System.Windows.Forms.Button
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdGenerate = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TabLocations
        '
        Me.TabLocations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabLocations.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LocationItem})
        Me.TabLocations.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabLocations.FullRowSelect = True
        Me.TabLocations.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TabLocations.HideSelection = False
        Me.TabLocations.Location = New System.Drawing.Point(16, 16)
        Me.TabLocations.MultiSelect = False
        Me.TabLocations.Name = "TabLocations"
        Me.TabLocations.Size = New System.Drawing.Size(536, 313)
        Me.TabLocations.TabIndex = 0
        Me.TabLocations.UseCompatibleStateImageBehavior = False
        Me.TabLocations.View = System.Windows.Forms.View.Details
        '
        'LocationItem
        '
        Me.LocationItem.Text = "Místo konání"
        Me.LocationItem.Width = 515
        '
        'CmdRename
        '
        Me.CmdRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRename.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdRename.Location = New System.Drawing.Point(571, 56)
        Me.CmdRename.Name = "CmdRename"
        Me.CmdRename.Size = New System.Drawing.Size(109, 24)
        Me.CmdRename.TabIndex = 2
        Me.CmdRename.Text = "&Přejmenovat"
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdNew.Location = New System.Drawing.Point(571, 16)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(109, 24)
        Me.CmdNew.TabIndex = 1
        Me.CmdNew.Text = "&Nový"
        '
        'CmdDelete
        '
        Me.CmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(571, 96)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(109, 24)
        Me.CmdDelete.TabIndex = 3
        Me.CmdDelete.Text = "S&mazat"
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(571, 265)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(109, 24)
        Me.CmdOK.TabIndex = 5
        Me.CmdOK.Text = "&Uložit"
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(571, 305)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(109, 24)
        Me.CmdCancel.TabIndex = 6
        Me.CmdCancel.Text = "&Storno"
        '
        'CmdGenerate
        '
        Me.CmdGenerate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdGenerate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdGenerate.Location = New System.Drawing.Point(571, 136)
        Me.CmdGenerate.Name = "CmdGenerate"
        Me.CmdGenerate.Size = New System.Drawing.Size(109, 24)
        Me.CmdGenerate.TabIndex = 4
        Me.CmdGenerate.Text = "&Generovat"
        '
        'FrmLocationsList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(695, 344)
        Me.Controls.Add(Me.CmdGenerate)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdDelete)
        Me.Controls.Add(Me.CmdRename)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.TabLocations)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(388, 308)
        Me.Name = "FrmLocationsList"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

End Class
