Public Class FrmReport
    ' The window keeps the report file it was made for, because the next print or preview sets
    ' gReportFile to a new file while this one may still be open.
    Private ReportFile As String = gReportFile

    '-------------------------------- NAČÍTÁNÍ ---------------------------------
    Private Sub FrmReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the preview shows the window; printing calls ConfigureCrystalReports itself.
        Try
            ConfigureCrystalReports()
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub

    ' The event report (mdbEvent) reads the report file and the viewer shows it.
    Public Sub ConfigureCrystalReports()
        Dim vReport As New mdbEvent
        vReport.SetDatabaseLogon("", "", ReportFile, "")
        myCrystalReportViewer.ReportSource = vReport
    End Sub
    '--------------------------------------------------------------------------

    '-------------------------------- ZAVŘENÍ ---------------------------------
    Private Sub FrmReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveReportFile()
    End Sub

    Public Sub RemoveReportFile()
        Try
            If IO.File.Exists(ReportFile) Then IO.File.Delete(ReportFile) 'Smazání vytvořeného souboru
        Catch ex As Exception
            AlertError(ex, Nothing)
        End Try
    End Sub
    '--------------------------------------------------------------------------
End Class
