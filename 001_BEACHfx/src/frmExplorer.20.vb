Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Partial Class frmExplorer

    Private Function SaveUpdateData(ByVal sender As Object, ByVal vData As DataTable, ByVal e As CellEventArgs, ByVal strCollectionName As String) As Boolean
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Function

    Private Sub AddNewRowToBottomOfGrid(ByRef ugGrid As UltraGrid)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Private Sub DisplayScenarioInformation(ByVal tnNode As UltraTreeNode)
        Throw New NotImplementedException("Explorer: scenario tab, settings dialogs, lookup editor, scenario manager and data checks")
    End Sub

    Private Sub LoadSLCConfigurationSettings()
        Throw New NotImplementedException("Explorer: scenario tab, settings dialogs, lookup editor, scenario manager and data checks")
    End Sub

End Class
