Imports System.IO
Imports System.Data.Odbc
Imports FormLibrary

''' <summary>
''' The program's own small members that its forms call: the image combo box, the "changed"
''' marking, the copied event, the calendar list, the past reminders of a series and new locations.
''' </summary>
<Collection("Program globals")>
Public Class HelpersTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "helpers-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    <Fact>
    Public Sub BackColorComboSelectsByValueAndMarksApply()
        SaveConfig(20, 2, "VALUES.CFG")
        SaveConfig(128, GetBgrCalendarBackColor(4), "VALUES.CFG")
        Using Frm As New FrmSetting
            Frm.Show()
            ' The stored colour selects the item whose value is its index.
            Assert.Equal(4, Frm.MyComboBackColor.MySelectedIndex)
            Assert.Equal(4, Frm.MyComboBackColor.SelectedIndex)
            Assert.False(Frm.CmdApply.Enabled)
            Frm.MyComboBackColor.MySelectedIndex = 6
            Assert.True(Frm.CmdApply.Enabled)
            Frm.MyComboBackColor.MySelectedIndex = 4
            Assert.False(Frm.CmdApply.Enabled)
            ' A value no item has leaves nothing selected.
            Frm.MyComboBackColor.MySelectedIndex = 99
            Assert.Equal(-1, Frm.MyComboBackColor.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ReminderSettingsApplyFollowsRadioAndCheckChanges()
        Using Frm As New FrmRemindersSetting
            Frm.Show()
            Assert.False(Frm.CmdApply.Enabled)
            Dim EscClose As Boolean = Frm.RbtEscClose.Checked
            Frm.RbtEscMinimize.Checked = EscClose
            Assert.True(Frm.CmdApply.Enabled)
            Frm.RbtEscClose.Checked = EscClose
            Assert.False(Frm.CmdApply.Enabled)
            Frm.ChbAutomatReminders.Checked = Not Frm.ChbAutomatReminders.Checked
            Assert.True(Frm.CmdApply.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EventDateTagIsComparedAsOADate()
        ' FrmEvent keeps the dates' Tags as OA dates (SaveChangedEvent).
        Dim Changed As Boolean
        Using Dt As New DateTimePicker
            Dt.Tag = Dt.Value.ToOADate
            ControlChangedDateItem(Dt, Changed)
            Assert.False(Changed)
            Dt.Value = Dt.Value.AddDays(1)
            ControlChangedDateItem(Dt, Changed)
            Assert.True(Changed)
        End Using
    End Sub
End Class
