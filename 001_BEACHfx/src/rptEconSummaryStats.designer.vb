Partial Public Class rptEconSummaryStats
    Inherits DataDynamics.ActiveReports.ActiveReport
    Public Sub New()
        MyBase.New()
        InitializeReport()
    End Sub
    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupHeader2 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    Private lblReportTitle As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Line1 As DataDynamics.ActiveReports.Line
    Private lblPrintDate As DataDynamics.ActiveReports.Label
    Private lblScenarioName As DataDynamics.ActiveReports.Label
    Private lblScenarioDate As DataDynamics.ActiveReports.Label
    Private lblScenarioIterations As DataDynamics.ActiveReports.Label
    Private lblScenarioDuration As DataDynamics.ActiveReports.Label
    Private lblScenarioInterest As DataDynamics.ActiveReports.Label
    Private lblScenarioSeed As DataDynamics.ActiveReports.Label
    Private lblFScenarioName As DataDynamics.ActiveReports.Label
    Private lblFScenarioDate As DataDynamics.ActiveReports.Label
    Private lblFScenarioIterations As DataDynamics.ActiveReports.Label
    Private lblFScenarioDuration As DataDynamics.ActiveReports.Label
    Private lblFScenarioInterest As DataDynamics.ActiveReports.Label
    Private lblFScenarioSeed As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line
    Private lblAverage As DataDynamics.ActiveReports.Label
    Private lblSD As DataDynamics.ActiveReports.Label
    Private lblMaximum As DataDynamics.ActiveReports.Label
    Private lblMinimum As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private lblFScenarioID1 As DataDynamics.ActiveReports.Label
    Private lblFScenarioID2 As DataDynamics.ActiveReports.Label
    Private txtFAverageValue As DataDynamics.ActiveReports.TextBox
    Private txtFSD As DataDynamics.ActiveReports.TextBox
    Private txtFMaximumValue As DataDynamics.ActiveReports.TextBox
    Private txtFMinimumValue As DataDynamics.ActiveReports.TextBox
    Private lblFStatisticsType As DataDynamics.ActiveReports.Label
    Private lblTotal As DataDynamics.ActiveReports.Label
    Private txtFAverageValueSum As DataDynamics.ActiveReports.TextBox
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private TextBox2 As DataDynamics.ActiveReports.TextBox
    Private Line3 As DataDynamics.ActiveReports.Line
    Private lblGrandTotal As DataDynamics.ActiveReports.Label
    Private txtGrandTotalAverage As DataDynamics.ActiveReports.TextBox
    Private txtGrandTotalSD As DataDynamics.ActiveReports.TextBox
    Private txtGrandTotalMax As DataDynamics.ActiveReports.TextBox
    Private txtGrandTotalMin As DataDynamics.ActiveReports.TextBox
    Private Line5 As DataDynamics.ActiveReports.Line
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "BEACHfx.rptEconSummaryStats.rpx")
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
        Me.lblTotal = CType(Me.GroupFooter2.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtFAverageValueSum = CType(Me.GroupFooter2.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.TextBox = CType(Me.GroupFooter2.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GroupFooter2.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.TextBox2 = CType(Me.GroupFooter2.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.Line3 = CType(Me.GroupFooter2.Controls(5), DataDynamics.ActiveReports.Line)
        Me.lblGrandTotal = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.Label)
        Me.txtGrandTotalAverage = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtGrandTotalSD = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtGrandTotalMax = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtGrandTotalMin = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.Line5 = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.Line)
    End Sub

End Class
