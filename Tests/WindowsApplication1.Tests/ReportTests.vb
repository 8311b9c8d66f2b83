Imports System.Data.Odbc
Imports System.IO

Public Class ReportTests

    ' Print preview of one event: GenerateReportFile makes a new report database in gUserPath,
    ' PrintEvent writes the event and its header into it, PrintReport opens FrmReport, whose report
    ' reads that file, and closing the window removes the file.
    <Fact>
    Public Sub PreviewOfAnEventReportsItsRowsAndRemovesTheFileOnClose()
        gUserPath = Path.Combine(Path.GetTempPath(), "report-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(gUserPath)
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
        Assert.EndsWith(" " & vReader("name"), vFrm.Text)
        vReader.Close()
        gMDBreport.Close()

        ' The report loads the file again without error, then the window removes it on close.
        vFrm.ConfigureCrystalReports()
        vFrm.Close()
        Assert.False(File.Exists(vFile))
        Directory.Delete(gUserPath, True)
    End Sub

End Class
