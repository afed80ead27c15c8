Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Tree node for one scenario under the "Scenario" header; its Key is "Scenario " plus the ScenarioID.
''' </summary>
Public Class clsScenario
    Inherits UltraTreeNode

    Public Property ScenarioID() As Integer
    Public Property ScenarioDescription() As String
    Public Property NewName() As String

    ' The name is the node's text, so a rename in the grid (UpdateKeyText) shows here too.
    Public Property ScenarioName() As String
        Get
            ScenarioName = Me.Text
        End Get
        Set(ByVal strData As String)
            Me.Text = strData
        End Set
    End Property

    'Setup a new scenario under the "Scenario" header
    Public Sub New(ByRef tvTree As UltraTree, ByVal strScenarioName As String, ByVal intScenarioID As Integer, ByVal strDescription As String)
        Try
            Me.ScenarioName = strScenarioName
            Me.ScenarioID = intScenarioID
            Me.ScenarioDescription = strDescription
            Me.Key = "Scenario " & intScenarioID
            tvTree.GetNodeByKey("Scenario").Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsScenario", ex, "")
        End Try
    End Sub

    Overrides Function ToString() As String
        Return Me.ScenarioName
    End Function

End Class
