Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Tree node for one scenario under the "Scenario" header; its Key is "Scenario " plus the ScenarioID.
''' </summary>
Public Class clsScenario
    Inherits UltraTreeNode

    Public Property ScenarioID() As Integer
    Public Property ScenarioName() As String
    Public Property ScenarioDescription() As String
    Public Property NewName() As String

    Public Sub New(ByRef tvTree As UltraTree, ByVal strScenarioName As String, ByVal intScenarioID As Integer, ByVal strDescription As String)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Class
