''' <summary>
''' Values shared by the report code: the tblOutputStatistics types each report lists.
''' </summary>
Public Module modReportVariables

    ' rptEconSummaryStats: structure and contents damage, total emergency and planned nourishment cost
    Public ReadOnly ECON_SUMMARY_STATISTIC_TYPES() As Integer = {33, 34, 46, 52}

    ' rptEmergencyNourishment: placement and mobilization cost, which its reach subtotal adds up
    Public ReadOnly EMERGENCY_NOURISHMENT_STATISTIC_TYPES() As Integer = {45, 54}

End Module
