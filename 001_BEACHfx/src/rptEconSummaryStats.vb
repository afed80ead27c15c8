' Report code-behind that fills the report header's print-date label when the header section is
' formatted.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class rptEconSummaryStats
    Private Sub PageHeader_Format(sender As Object, e As System.EventArgs) Handles PageHeader.Format

    End Sub

    Private Sub Detail_Format(sender As Object, e As System.EventArgs) Handles Detail.Format

    End Sub

    Private Sub ReportHeader_Format(sender As Object, e As EventArgs) Handles ReportHeader.Format
        ' Uses local time and the current culture's short date pattern, so the printed text varies
        ' with regional settings.
        lblPrintDate.Text = DateAndTime.Now.ToShortDateString
    End Sub
End Class
