Imports System.Data.Odbc
Imports System.IO

''' <summary>
''' The event report: print preview of one event through FrmMain.PrintEvent, the report database it
''' writes and the report window (FrmReport) that reads and then removes it.
''' </summary>
<Collection("Program globals")>
Public Class ReportTests
    Implements IDisposable

    Private ReadOnly OldUserPath As String = gUserPath
    Private ReadOnly OldMain As FrmMain = FrmMain.Instance
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        Directory.CreateDirectory(TempFolder)
        gUserPath = TempFolder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FrmMain.Instance.Dispose()
        FrmMain.Instance = OldMain
        gUserPath = OldUserPath
        Directory.Delete(TempFolder, True)
    End Sub

    ' GenerateReportFile makes a new report database in gUserPath, PrintEvent writes the event and
    ' its header into it, PrintReport opens FrmReport on it, and closing the window removes the file.
    <Fact>
    Public Sub PreviewOfAnEventReportsItsRowsAndRemovesTheFileOnClose()
        FrmMain.Instance = New FrmMain
        gReviewCalendar = False
        ' A nested call: EventStartProcess then leaves the calendar check to its outer caller.
        gEventInProcess = True
        FrmMain.Instance.PrintEvent(True, #12/15/2026 10:00:00 AM#, #12/15/2026 11:30:00 AM#, False, "Porada", "Zasedačka", "Vzít zápis od O'Briena", False)
        Dim vFile As String = gReportFile
        Dim vFrm As FrmReport = Application.OpenForms("FrmReport")
        Assert.True(vFrm.Visible)

        Dim vReader As OdbcDataReader = Nothing
        OpenODBC(cConnectionMDB & vFile, gMDBreport)
        SelectODBC("SELECT startdatetime, enddatetime, isalldayevent, subject, location, body FROM event", gMDBreport, vReader, False)
        Assert.True(vReader.Read)
        Assert.Equal(#12/15/2026 10:00:00 AM#, CDate(vReader("startdatetime")))
        Assert.Equal(#12/15/2026 11:30:00 AM#, CDate(vReader("enddatetime")))
        Assert.Equal(0, CInt(vReader("isalldayevent")))
        Assert.Equal("Porada|Zasedačka|Vzít zápis od O'Briena", vReader("subject") & "|" & vReader("location") & "|" & vReader("body"))
        Assert.False(vReader.Read)
        vReader.Close()
        SelectODBC("SELECT name FROM head", gMDBreport, vReader, False)
        Assert.True(vReader.Read)
        ' The preview window is titled with the report's name.
        Assert.EndsWith(" " & vReader("name"), vFrm.Text)
        vReader.Close()
        gMDBreport.Close()

        ' The report reads the file again without error; the window removes it on close.
        vFrm.ConfigureCrystalReports()
        vFrm.Close()
        Assert.False(File.Exists(vFile))
    End Sub

End Class
