Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' Tree node for one damage element; its Key is "DE " plus the DEID.
''' </summary>
Public Class clsDamageElement
    Inherits UltraTreeNode

    Public Property DEID() As Integer
    Public Property ProfileID() As Integer
    Public Property ReachID() As Integer
    Public Property LotID() As Integer
    Public Property DamageElement() As String
    Public Property Active() As Boolean

    Public Sub New(ByRef tvTree As UltraTree, ByVal strDescription As String, ByVal intDEID As Integer, ByVal intProfileID As Integer, ByVal intReachID As Integer, ByVal intLotID As Integer, ByVal blnActive As Boolean)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False, Optional ByVal blnSelectRow As Boolean = False)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Class
