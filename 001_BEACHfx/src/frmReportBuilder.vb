''' <summary>
''' Picks a scenario run and one of the reports, and shows it in the report preview.
''' </summary>
Public Class frmReportBuilder

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Results: file viewer, graphs, reports, animation and AVI")
    End Sub

End Class
