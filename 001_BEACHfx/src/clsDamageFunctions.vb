Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' Tree node for one damage function (a description group) under its function type; its Key is "DF "
''' plus the DFID.
''' </summary>
Public Class clsDamageFunctions
    Inherits UltraTreeNode

    Public Property DFID() As Integer
    Public Property DamageFunction() As String

    Public Sub New(ByRef tvTree As UltraTree, ByVal strGroupName As String, ByVal intFunctionDescriptionGroupID As Integer, ByVal intFunctionTypeID As Integer)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Sub

End Class
