<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEventAttribute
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEventAttribute))
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.TabAttributes = New System.Windows.Forms.ListView
        Me.EventText = New System.Windows.Forms.ColumnHeader
        Me.CmdRename = New System.Windows.Forms.Button
        Me.CmdNew = New System.Windows.Forms.Button
        Me.CmdDelete = New System.Windows.Forms.Button
        Me.CmdDefaultColor = New System.Windows.Forms.Button
        Me.CmdColor = New System.Windows.Forms.Button
        Me.CmdUp = New System.Windows.Forms.Button
        Me.CmdDown = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(260, 267)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(147, 24)
        Me.CmdCancel.TabIndex = 8
        Me.CmdCancel.Text = "&Storno"
        '
        'TabAttributes
        '
        Me.TabAttributes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabAttributes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.EventText})
        Me.TabAttributes.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TabAttributes.FullRowSelect = True
        Me.TabAttributes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TabAttributes.HideSelection = False
        Me.TabAttributes.Location = New System.Drawing.Point(16, 16)
        Me.TabAttributes.MultiSelect = False
        Me.TabAttributes.Name = "TabAttributes"
        Me.TabAttributes.Size = New System.Drawing.Size(226, 275)
        Me.TabAttributes.TabIndex = 0
        Me.TabAttributes.UseCompatibleStateImageBehavior = False
        Me.TabAttributes.View = System.Windows.Forms.View.Details
        '
        'EventText
        '
        Me.EventText.Text = "Popis"
        Me.EventText.Width = 205
        '
        'CmdRename
        '
        Me.CmdRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdRename.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdRename.Location = New System.Drawing.Point(260, 56)
        Me.CmdRename.Name = "CmdRename"
        Me.CmdRename.Size = New System.Drawing.Size(147, 24)
        Me.CmdRename.TabIndex = 2
        Me.CmdRename.Text = "&Přejmenovat"
        '
        'CmdNew
        '
        Me.CmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdNew.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdNew.Location = New System.Drawing.Point(260, 16)
        Me.CmdNew.Name = "CmdNew"
        Me.CmdNew.Size = New System.Drawing.Size(147, 24)
        Me.CmdNew.TabIndex = 1
        Me.CmdNew.Text = "&Nový"
        '
        'CmdDelete
        '
        Me.CmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDelete.Location = New System.Drawing.Point(260, 96)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(147, 24)
        Me.CmdDelete.TabIndex = 3
        Me.CmdDelete.Text = "S&mazat"
        '
        'CmdDefaultColor
        '
        Me.CmdDefaultColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDefaultColor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDefaultColor.Location = New System.Drawing.Point(260, 136)
        Me.CmdDefaultColor.Name = "CmdDefaultColor"
        Me.CmdDefaultColor.Size = New System.Drawing.Size(147, 24)
        Me.CmdDefaultColor.TabIndex = 4
        Me.CmdDefaultColor.Text = "&Výchozí barva"
        '
        'CmdColor
        '
        Me.CmdColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdColor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdColor.Location = New System.Drawing.Point(260, 176)
        Me.CmdColor.Name = "CmdColor"
        Me.CmdColor.Size = New System.Drawing.Size(147, 24)
        Me.CmdColor.TabIndex = 5
        Me.CmdColor.Text = "&Barva"
        '
        'CmdUp
        '
        Me.CmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdUp.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdUp.Image = CType(resources.GetObject("CmdUp.Image"), System.Drawing.Image)
        Me.CmdUp.Location = New System.Drawing.Point(260, 216)
        Me.CmdUp.Name = "CmdUp"
        Me.CmdUp.Size = New System.Drawing.Size(65, 24)
        Me.CmdUp.TabIndex = 6
        '
        'CmdDown
        '
        Me.CmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDown.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.CmdDown.Image = CType(resources.GetObject("CmdDown.Image"), System.Drawing.Image)
        Me.CmdDown.Location = New System.Drawing.Point(342, 216)
        Me.CmdDown.Name = "CmdDown"
        Me.CmdDown.Size = New System.Drawing.Size(65, 24)
        Me.CmdDown.TabIndex = 7
        '
        'FrmEventAttribute
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(423, 306)
        Me.Controls.Add(Me.CmdDown)
        Me.Controls.Add(Me.CmdUp)
        Me.Controls.Add(Me.CmdColor)
        Me.Controls.Add(Me.CmdDefaultColor)
        Me.Controls.Add(Me.CmdDelete)
        Me.Controls.Add(Me.CmdNew)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.TabAttributes)
        Me.Controls.Add(Me.CmdRename)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(431, 333)
        Me.Name = "FrmEventAttribute"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents TabAttributes As System.Windows.Forms.ListView
    Friend WithEvents EventText As System.Windows.Forms.ColumnHeader
    Friend WithEvents CmdRename As System.Windows.Forms.Button
    Friend WithEvents CmdNew As System.Windows.Forms.Button
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents CmdDefaultColor As System.Windows.Forms.Button
    Friend WithEvents CmdColor As System.Windows.Forms.Button
    Friend WithEvents CmdUp As System.Windows.Forms.Button
    Friend WithEvents CmdDown As System.Windows.Forms.Button
End Class
