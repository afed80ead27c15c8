Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Builds the navigation tree from the project's databases.
''' </summary>
Public Module modTreeControl

    Public Sub LoadShorelineObjects(ByRef tvTree As UltraTree, ByVal blnProjectLoad As Boolean)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Module
