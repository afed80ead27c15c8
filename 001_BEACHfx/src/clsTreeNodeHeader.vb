Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' A header node that groups the child objects of a profile, reach or lot (Reaches, Lots, Damage
''' Elements, nourishment alternatives, ...) or a configuration list. HeaderType holds a value of
''' enuTreeNodeHeaderType or HEADERCHILD_DETAILS.
''' </summary>
Public Class clsTreeNodeHeader
    Inherits UltraTreeNode

    Public Property HeaderType() As Integer
    Public Property LotID() As Integer
    Public Property ReachID() As Integer
    Public Property ProfileID() As Integer

    Public Sub New(ByRef tvTree As UltraTree, ByVal strText As String, ByVal intHeaderType As Integer, ByVal intLotID As Integer, ByVal intReachID As Integer, ByVal intProfileID As Integer)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Class
