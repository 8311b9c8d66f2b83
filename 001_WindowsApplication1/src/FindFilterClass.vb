' Takes a snapshot of the controls on a tab page into a two-dimensional array and later writes
' that snapshot back onto the page. SaveValueObjects walks the page's controls and picks a case by
' the first three letters of each control name. One column per control holds the name, a value, a
' flag and a check state, and group boxes add one column per child. On the first save, fixed
' defaults replace the live values, and then FirstStart is cleared. GetValueObjects reads the
' shared TabItem array by the same prefix rules and does nothing until a save has filled it.
Imports FormLibrary

Public Class FindFilterClass
    ''' <summary>
    ''' Upper bound of the first dimension, so each column has four rows, 0 to 3.
    ''' </summary>
    Protected Const NumItems As Byte = 3

    '--> Special
    Protected Form As FrmFindFilter
    ''' <summary>
    ''' Row 0 holds the control name (the group box name for group children), row 1 the value, row 2
    ''' the enabled or checked flag and row 3 the check state. Columns follow the order of the
    ''' page's Controls collection.
    ''' </summary>
    Protected TabItem(,) As Object
    Protected DateTimePickerItem As DateTimePicker
    Protected ComboBoxItem As ComboBox
    Protected ImageComboBoxItem As ImageComboBox
    Protected CheckBoxItem As CheckBox
    Protected RadioButtonItem As RadioButton
    '<-- --> CmbDefinition
    Protected TabDefinition(,) As Object
    '<-- --> FirstStart
    Protected FirstStart As Boolean = True
    '<--

    Public Sub SaveValueObjects(ByVal pTabPage As TabPage)
        If pTabPage.Controls.Count > 0 Then

            ' Cleared so each save rebuilds the snapshot instead of appending to the previous one.
            TabItem = Nothing
            For Each Item As Control In pTabPage.Controls()
                If IsNothing(TabItem) Then
                    ReDim TabItem(NumItems, 0)
                Else
                    ' ReDim Preserve may only resize the last dimension, which is why controls are
                    ' the second index. After three controls, UBound(TabItem, 2) is 2.
                    ReDim Preserve TabItem(NumItems, UBound(TabItem, 2) + 1)
                End If
                ' The column added for a group box itself keeps an empty name, so Left returns ""
                ' on restore and no case matches it.
                If Not Left(Item.Name, 3) = "Grb" Then TabItem(0, UBound(TabItem, 2)) = Item.Name

                Select Case Left(Item.Name, 3)
                    Case "dtS"
                        DateTimePickerItem = pTabPage.Controls.Item(Item.Name)
                        ' On the first save the start date comes from the configuration file
                        ' instead of the picker.
                        TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, LoadConfig(81, False, "VALUES.CFG"), DateTimePickerItem.Value)
                    Case "dtE"
                        DateTimePickerItem = pTabPage.Controls.Item(Item.Name)
                        TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, gEndDateFindFilter, DateTimePickerItem.Value)
                    Case "Cmb"
                        ComboBoxItem = pTabPage.Controls.Item(Item.Name)
                        If Item.Name = "CmbOperand" Then
                            TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, 0, ComboBoxItem.SelectedIndex)
                        Else
                            If Item.Name = "CmbReminderPeriod" Then
                                With ComboBoxItem
                                    ' Stores the period value from row 0 of Form.TabPeriod at the
                                    ' selected index, not the index itself. It is -1 on the first
                                    ' save.
                                    TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, -1, Form.TabPeriod(0, ComboBoxItem.SelectedIndex))
                                    TabItem(2, UBound(TabItem, 2)) = IIf(FirstStart, False, .Enabled)
                                End With
                            Else
                                If Item.Name = "CmbDefinition" Then
                                    ' CmbDefinition keeps its live index even on the first save.
                                    TabItem(1, UBound(TabItem, 2)) = ComboBoxItem.SelectedIndex
                                Else
                                    TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, "", ComboBoxItem.Text)
                                    With ComboBoxItem
                                        ' Any other combo box is also moved and resized to line up
                                        ' with CmbDefinition as a side effect of saving.
                                        .Left = Form.CmbDefinition.Left
                                        .Width = Form.CmbDefinition.Width
                                    End With
                                End If
                            End If
                        End If
                    Case "MyC"
                        ImageComboBoxItem = pTabPage.Controls.Item(Item.Name)
                        TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, 0, ImageComboBoxItem.MySelectedIndex)
                    Case "Chb"
                        CheckBoxItem = pTabPage.Controls.Item(Item.Name)
                        With CheckBoxItem
                            TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, "", .Tag)
                            TabItem(2, UBound(TabItem, 2)) = IIf(FirstStart, True, .Checked)
                            TabItem(3, UBound(TabItem, 2)) = IIf(FirstStart, CheckState.Indeterminate, .CheckState)
                        End With
                    Case "Rbt"
                        RadioButtonItem = pTabPage.Controls.Item(Item.Name)
                        With RadioButtonItem
                            ' On the first save only the button named RbtAll is marked checked.
                            TabItem(1, UBound(TabItem, 2)) = IIf(FirstStart, .Name = "RbtAll", .Checked)
                            TabItem(2, UBound(TabItem, 2)) = IIf(FirstStart, False, .Enabled)
                        End With
                    Case "Cmd"
                        ' Command buttons only use row 2. On the first save only CmdNew, CmdTypes
                        ' and CmdAttributes count as enabled.
                        TabItem(2, UBound(TabItem, 2)) = IIf(FirstStart, (Item.Name = "CmdNew") Or (Item.Name = "CmdTypes") Or (Item.Name = "CmdAttributes"), Item.Enabled)
                    Case "Grb"
                        For Each Item1 As Control In pTabPage.Controls.Item(Item.Name).Controls
                            ' Assumes every child of a group box is a CheckBox.
                            CheckBoxItem = Item1
                            If IsNothing(TabItem) Then
                                ReDim TabItem(NumItems, 0)
                            Else
                                ReDim Preserve TabItem(NumItems, UBound(TabItem, 2) + 1)
                            End If
                            ' Group children keep the group name in row 0 and their own name in
                            ' row 1, so the restore can find the group and then the child.
                            TabItem(0, UBound(TabItem, 2)) = Item.Name
                            TabItem(1, UBound(TabItem, 2)) = CheckBoxItem.Name
                            TabItem(2, UBound(TabItem, 2)) = IIf(FirstStart, True, CheckBoxItem.Checked)
                        Next
                End Select
            Next
            ' Cleared after the first full pass, so later saves capture the live values.
            FirstStart = False
        End If
    End Sub

    Public Sub GetValueObjects(ByRef pTabPage As TabPage)
        ' Skips the restore before any save or when the page has no controls.
        If Not IsNothing(TabItem) AndAlso pTabPage.Controls.Count > 0 Then
            With Form
                Select Case pTabPage.Name
                    Case .TabPage2.Name
                        With .LoadObjects
                            ' Button captions are refreshed from page-specific sources before the
                            ' saved values are applied.
                            .SetCmdText(.TypesTab2, .CmdTypes)
                            .SetCmdText(.AttributesTab2, .CmdAttributes)
                        End With
                    Case .TabPage3.Name
                        With .LoadObjects
                            .SetCmdText(.TypesTab3, .CmdTypes)
                            .SetCmdText(.AttributesTab3, .CmdAttributes)
                        End With
                End Select
            End With
            For Item As Integer = 0 To UBound(TabItem, 2)
                Select Case Left(TabItem(0, Item), 3)
                    Case "dtS", "dtE"
                        ' A late-bound Value assignment, which relies on dtS and dtE controls
                        ' being date pickers.
                        pTabPage.Controls.Item(TabItem(0, Item)).Value = TabItem(1, Item)
                    Case "Cmb"
                        ComboBoxItem = pTabPage.Controls.Item(TabItem(0, Item))
                        If TabItem(0, Item) = "CmbOperand" Then
                            ComboBoxItem.SelectedIndex = TabItem(1, Item)
                        Else
                            If TabItem(0, Item) = "CmbReminderPeriod" Then
                                With ComboBoxItem
                                    ' Reloads the period list and selects the saved period value,
                                    ' then restores the enabled flag.
                                    LoadReminder(Form.CmbReminderPeriod, Form.TabPeriod, True, TabItem(1, Item), Translation.gEverything)
                                    .Enabled = TabItem(2, Item)
                                End With
                            Else
                                If TabItem(0, Item) = "CmbDefinition" Then
                                    ' The list is refilled from TabDefinition first, because the
                                    ' saved index only has meaning against that list.
                                    LoadCmbDefinition()
                                    ComboBoxItem.SelectedIndex = TabItem(1, Item)
                                Else
                                    With ComboBoxItem
                                        .Text = TabItem(1, Item)
                                        ' Places the caret at the end of the restored text.
                                        If .Text.Length > 0 Then .SelectionStart = .Text.Length
                                    End With
                                End If
                            End If
                        End If
                    Case "MyC"
                        pTabPage.Controls.Item(TabItem(0, Item)).MySelectedIndex = TabItem(1, Item)
                    Case "Chb"
                        ' Form.ChbEnabled is off for these assignments and on again after them.
                        ' CheckState is set after Checked, so the saved state, including
                        ' Indeterminate, is what remains.
                        Form.ChbEnabled = False
                        With pTabPage.Controls.Item(TabItem(0, Item))
                            .Tag = TabItem(1, Item)
                            .Checked = TabItem(2, Item)
                            .CheckState = TabItem(3, Item)
                        End With
                        Form.ChbEnabled = True
                    Case "Rbt"
                        With pTabPage.Controls.Item(TabItem(0, Item))
                            .Checked = TabItem(1, Item)
                            .Enabled = TabItem(2, Item)
                        End With
                    Case "Cmd"
                        pTabPage.Controls.Item(TabItem(0, Item)).Enabled = TabItem(2, Item)
                    Case "Grb"
                        For Each Item1 As Control In pTabPage.Controls.Item(TabItem(0, Item)).Controls
                            ' The child is matched by its saved name, and the loop stops at the
                            ' first match.
                            If Item1.Name = TabItem(1, Item) Then
                                CheckBoxItem = Item1
                                CheckBoxItem.Checked = TabItem(2, Item)
                                Exit For
                            End If
                        Next
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refills CmbDefinition from row 0 of TabDefinition and leaves the list empty when
    ''' TabDefinition is Nothing.
    ''' </summary>
    Public Overridable Sub LoadCmbDefinition()
        With Form.CmbDefinition.Items
            .Clear()
            If Not IsNothing(TabDefinition) Then
                For Item As Integer = 0 To UBound(TabDefinition, 2)
                    .Add(TabDefinition(0, Item))
                Next
            End If
        End With
    End Sub
End Class
