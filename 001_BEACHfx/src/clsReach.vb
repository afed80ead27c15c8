Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' Tree node for one reach; its Key is "Reach " plus the ReachID.
''' </summary>
Public Class clsReach
    Inherits UltraTreeNode

    Public Property ReachID() As Integer
    Public Property ProfileID() As Integer
    Public Property ReachName() As String
    Public Property Active() As Boolean

    Public Sub New(ByRef tvTree As UltraTree, ByVal strDescription As String, ByVal intReachID As Integer, ByVal intProfileID As Integer, ByVal blnActive As Boolean)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False, Optional ByVal blnSelectRow As Boolean = False)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Class
