Imports System.IO
Imports System.Linq
Imports Microsoft.Win32

''' <summary>
''' The event window's layout of the rows below the subject (FrmEvent.SetMainHeightTop and
''' ChangeSubjectHeight).
''' </summary>
<Collection("Program globals")>
Public Class EventWindowTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "evwindow-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly Settings As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & cRegisterName)
    Private ReadOnly OldValues As New Dictionary(Of String, Object)

    ' The main window's start-up (its default instance, which the event window reads) on a new
    ' user folder with no current calendar in the registry; the registry values are put back in
    ' Dispose.
    Public Sub New()
        For Each vName In Settings.GetValueNames()
            OldValues(vName) = Settings.GetValue(vName)
        Next
        Settings.DeleteValue("18", False)
        Settings.DeleteValue("19", False)
        gUserPath = TempFolder
        Translation.gLocalPath = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        WindowsApplication1.My.MyProject.Forms.FrmMain.InitApplication()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each vForm In Application.OpenForms.Cast(Of Form).ToList
            vForm.Dispose()
        Next
        WindowsApplication1.My.MyProject.Forms.FrmMain = Nothing
        gCalendarData.Close()
        gMDBconfig.Close()
        For Each vName In Settings.GetValueNames()
            Settings.DeleteValue(vName)
        Next
        For Each vItem In OldValues
            Settings.SetValue(vItem.Key, vItem.Value)
        Next
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    ' The subject is set in ModifyEvent, before the window loads; a one-line subject leaves the
    ' rows where a new event's window has them.
    <Fact>
    Public Sub OpenedEventWithOneLineSubjectHasTheNewEventRows()
        Dim Rows = Function(f As FrmEvent) String.Join(",", f.LblLocation.Top, f.CmbLocation.Top, f.pnlTimes.Top, f.pnlLeft.Top, f.CmdRecurrence.Top, f.MyComboAttribute.Top, f.TxtBody.Top, f.TxtBody.Height)
        Dim vNew As New FrmEvent(0)
        vNew.CreateNewEvent(Nothing, False)
        vNew.Show()

        Dim vEvent = FrmMain.Instance.CalendarControl.DataProvider.CreateEvent()
        vEvent.Subject = "Porada"
        vEvent.StartTime = #3/10/2027 9:30:00 AM#
        vEvent.EndTime = #3/10/2027 11:00:00 AM#
        Dim vEdit As New FrmEvent(0)
        vEdit.ModifyEvent(vEvent, 1, vEvent.StartTime)
        vEdit.Show()

        Assert.Equal("Porada", vEdit.TxtSubject.Text)
        Assert.Equal(Rows(vNew), Rows(vEdit))
    End Sub
End Class
