Imports System.IO
Imports System.Linq
Imports Microsoft.Win32
Imports XtremeCalendarControl

''' <summary>
''' The main window's start-up (InitApplication, as its Load handler runs it before the trial check)
''' on a user folder made here, and what one start leaves for the next. Message boxes shown on the
''' way are closed and their texts kept in Messages.
''' </summary>
<Collection("Program globals")>
Public Class MainTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly OldLocalPath As String = gLocalPath
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "main-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    Private ReadOnly UserKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\" & cRegisterName)
    Private ReadOnly OldUserValues As New Dictionary(Of String, Object)
    Private ReadOnly Messages As New List(Of String)
    Private WithEvents MessageTimer As New Timer With {.Interval = 100}

    Public Sub New()
        ' The current calendar and the view are user values in the registry; the start finds none,
        ' and they are put back in Dispose.
        For Each Name As String In UserKey.GetValueNames()
            OldUserValues(Name) = UserKey.GetValue(Name)
            UserKey.DeleteValue(Name)
        Next
        gUserPath = TempFolder
        ' The build puts the config database template beside the test assembly (not its shadow copy).
        gLocalPath = Path.GetDirectoryName(New Uri(GetType(MainTests).Assembly.CodeBase).LocalPath) & Path.DirectorySeparatorChar
        MessageTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MessageTimer.Stop()
        FrmMain.Instance.Dispose()
        If Not IsNothing(gCalendarData) Then gCalendarData.Close()
        If Not IsNothing(gMDBconfig) Then gMDBconfig.Close()
        gUserPath = OldUserPath
        gLocalPath = OldLocalPath
        For Each Name As String In UserKey.GetValueNames()
            UserKey.DeleteValue(Name)
        Next
        For Each Value In OldUserValues
            UserKey.SetValue(Value.Key, Value.Value)
        Next
        Directory.Delete(TempFolder, True)
    End Sub

    Private Sub MessageTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MessageTimer.Tick
        For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeName(Frm) = "MessageBoxForm" Then
                Messages.Add(Frm.Text)
                Frm.Close()
            End If
        Next
    End Sub

    Private Function Start() As FrmMain
        If Not IsNothing(FrmMain.Instance) Then FrmMain.Instance.Dispose()
        Dim Main As New FrmMain
        Main.InitApplication()
        Return Main
    End Function

    <Fact>
    Public Sub StartOnEmptyUserFolderMakesTheFilesAndOpensTheDefaultCalendar()
        Start()
        For Each Name In {"VALUES.CFG", "VALUES2.CFG", "CONFIG.MDB", "Calendars\" & gMainCalendar & ".MDB"}
            Assert.True(File.Exists(gUserPath & Name), Name)
        Next
        Assert.Equal(gMainCalendar & ".MDB", DecodeFile(Nothing))
        Assert.True(gCalendarData.IsOpen)
        ' The second start reads what the first one wrote.
        Start()
        Assert.True(gCalendarData.IsOpen)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub ViewChangeIsStoredAndRestoredAtTheNextStart()
        Start().mnuMonth.PerformClick()
        Dim Main As FrmMain = Start()
        Assert.Equal(CalendarViewType.xtpCalendarMonthView, Main.CalendarControl.ViewType)
        Assert.True(Main.mnuMonth.Checked)
        Assert.Empty(Messages)
    End Sub

End Class
