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
    Public Property Active() As Boolean

    ' The name is the node's text, so a rename in the grid (UpdateKeyText) shows here too.
    Public Property DamageElement() As String
        Get
            DamageElement = Me.Text
        End Get
        Set(ByVal strData As String)
            Me.Text = strData
        End Set
    End Property

    'Setup a new damage element under the "Damage Elements" header of its lot
    Public Sub New(ByRef tvTree As UltraTree, ByVal strDescription As String, ByVal intDEID As Integer, ByVal intProfileID As Integer, ByVal intReachID As Integer, ByVal intLotID As Integer, ByVal blnActive As Boolean)
        Try
            Me.DamageElement = strDescription
            Me.DEID = intDEID
            Me.ProfileID = intProfileID
            Me.ReachID = intReachID
            Me.LotID = intLotID
            Me.Active = blnActive
            Me.Key = "DE " & intDEID
            tvTree.GetNodeByKey("Lot " & intLotID & "|" & enuTreeNodeHeaderType.DamageElements).Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsDamageElement", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the damage elements of this element's lot (reloaded when another grid shows or
    ''' blnChanged) and, with blnSelectRow, selects this element's row; then draws the graphs.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False, Optional ByVal blnSelectRow As Boolean = False)
        Try
            If CStr(ugDataGrid.Tag) <> "DE|Lot" & Me.LotID Or blnChanged Then
                ShowPopulatedGrid(daData, ugDataGrid, "tblDamageElementInventory", Me.LotID, "Damage Elements: " & Me.Parent.Parent.Text)
            End If
            If blnSelectRow Then SelectGridRow(ugDataGrid, "DamageElementID", Me.DEID)
            GenerateGraphs(pgProfileView, pgPlanView)
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsDamageElement", ex, "")
        End Try
    End Sub

    'Draw the profile of the element's reach and the plan of its lot with the element
    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        DrawProfileView(pgProfileView, Me.ProfileID)
        DrawPlanView(pgPlanView, "Damage Element: " & Me.DamageElement, Me.ProfileID, Me.ReachID, Me.LotID, Me.DEID)
    End Sub

    Overrides Function ToString() As String
        Return Me.DamageElement
    End Function

End Class
