''' <summary>
''' Values shared by the report code.
''' </summary>
Public Module modReportVariables

End Module
