Partial Public Class rptEmergencyNourishment
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GroupHeader2 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
    Private lblReportTitle As DataDynamics.ActiveReports.Label = Nothing
    Private Line As DataDynamics.ActiveReports.Line = Nothing
    Private Line1 As DataDynamics.ActiveReports.Line = Nothing
    Private lblPrintDate As DataDynamics.ActiveReports.Label = Nothing
    Private lblScenarioName As DataDynamics.ActiveReports.Label = Nothing
    Private lblScenarioDate As DataDynamics.ActiveReports.Label = Nothing
    Private lblScenarioIterations As DataDynamics.ActiveReports.Label = Nothing
    Private lblScenarioDuration As DataDynamics.ActiveReports.Label = Nothing
    Private lblScenarioInterest As DataDynamics.ActiveReports.Label = Nothing
    Private lblScenarioSeed As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioName As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioDate As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioIterations As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioDuration As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioInterest As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioSeed As DataDynamics.ActiveReports.Label = Nothing
    Private Line4 As DataDynamics.ActiveReports.Line = Nothing
    Private lblAverage As DataDynamics.ActiveReports.Label = Nothing
    Private lblSD As DataDynamics.ActiveReports.Label = Nothing
    Private lblMaximum As DataDynamics.ActiveReports.Label = Nothing
    Private lblMinimum As DataDynamics.ActiveReports.Label = Nothing
    Private Line2 As DataDynamics.ActiveReports.Line = Nothing
    Private lblFScenarioID1 As DataDynamics.ActiveReports.Label = Nothing
    Private lblFScenarioID2 As DataDynamics.ActiveReports.Label = Nothing
    Private txtFAverageValue As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtFSD As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtFMaximumValue As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtFMinimumValue As DataDynamics.ActiveReports.TextBox = Nothing
    Private lblFStatisticsType As DataDynamics.ActiveReports.Label = Nothing

    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "BEACHfx.rptEmergencyNourishment.rpx")
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GroupHeader1 = CType(Me.Sections("GroupHeader1"), DataDynamics.ActiveReports.GroupHeader)
        Me.GroupHeader2 = CType(Me.Sections("GroupHeader2"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GroupFooter2 = CType(Me.Sections("GroupFooter2"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        Me.lblReportTitle = CType(Me.ReportHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.ReportHeader.Controls(1), DataDynamics.ActiveReports.Line)
        Me.Line1 = CType(Me.ReportHeader.Controls(2), DataDynamics.ActiveReports.Line)
        Me.lblPrintDate = CType(Me.ReportHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblScenarioName = CType(Me.ReportHeader.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblScenarioDate = CType(Me.ReportHeader.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblScenarioIterations = CType(Me.ReportHeader.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblScenarioDuration = CType(Me.ReportHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblScenarioInterest = CType(Me.ReportHeader.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblScenarioSeed = CType(Me.ReportHeader.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioName = CType(Me.ReportHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioDate = CType(Me.ReportHeader.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioIterations = CType(Me.ReportHeader.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioDuration = CType(Me.ReportHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioInterest = CType(Me.ReportHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioSeed = CType(Me.ReportHeader.Controls(15), DataDynamics.ActiveReports.Label)
        Me.Line4 = CType(Me.ReportHeader.Controls(16), DataDynamics.ActiveReports.Line)
        Me.lblAverage = CType(Me.GroupHeader2.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblSD = CType(Me.GroupHeader2.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblMaximum = CType(Me.GroupHeader2.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblMinimum = CType(Me.GroupHeader2.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Line2 = CType(Me.GroupHeader2.Controls(4), DataDynamics.ActiveReports.Line)
        Me.lblFScenarioID1 = CType(Me.GroupHeader2.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblFScenarioID2 = CType(Me.GroupHeader2.Controls(6), DataDynamics.ActiveReports.Label)
        Me.txtFAverageValue = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtFSD = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtFMaximumValue = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtFMinimumValue = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.lblFStatisticsType = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
    End Sub
End Class
