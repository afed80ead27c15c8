''' <summary>
''' Report class that stamps today's date into its print-date label when the report header is
''' formatted; its page-header and detail handlers do nothing.
''' </summary>
Public Class rptEmergencyNourishment

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

    End Sub


    ''' <summary>
    ''' ToShortDateString follows the current culture's short date pattern, so the printed format
    ''' depends on the machine's regional settings.
    ''' </summary>
    Private Sub ReportHeader_Format(sender As Object, e As EventArgs) Handles ReportHeader.Format
        'Print date
        lblPrintDate.Text = Now.ToShortDateString()

    End Sub
End Class
