Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' Tree node for one lot; its Key is "Lot " plus the LotID.
''' </summary>
Public Class clsLot
    Inherits UltraTreeNode

    Public Property LotID() As Integer
    Public Property ReachID() As Integer
    Public Property ProfileID() As Integer
    Public Property Active() As Boolean

    ' The name is the node's text, so a rename in the grid (UpdateKeyText) shows here too.
    Public Property LotName() As String
        Get
            LotName = Me.Text
        End Get
        Set(ByVal strData As String)
            Me.Text = strData
        End Set
    End Property

    'Setup a new lot under the "Lots" header of its reach
    Public Sub New(ByRef tvTree As UltraTree, ByVal strDescription As String, ByVal intLotID As Integer, ByVal intReachID As Integer, ByVal intProfileID As Integer, ByVal blnActive As Boolean)
        Try
            Me.LotName = strDescription
            Me.LotID = intLotID
            Me.ReachID = intReachID
            Me.ProfileID = intProfileID
            Me.Active = blnActive
            Me.Key = "Lot " & intLotID
            tvTree.GetNodeByKey("Reach " & intReachID & "|" & enuTreeNodeHeaderType.Lots).Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsLot", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the lots of this lot's reach (reloaded when another grid shows or blnChanged) and,
    ''' with blnSelectRow, selects this lot's row; then draws the graphs.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False, Optional ByVal blnSelectRow As Boolean = False)
        Try
            If CStr(ugDataGrid.Tag) <> "Lot|R" & Me.ReachID Or blnChanged Then
                ShowPopulatedGrid(daData, ugDataGrid, "tblLotInventory", Me.ReachID, "Lots: " & Me.Parent.Parent.Text)
            End If
            If blnSelectRow Then SelectGridRow(ugDataGrid, "LotID", Me.LotID)
            GenerateGraphs(pgProfileView, pgPlanView)
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsLot", ex, "")
        End Try
    End Sub

    'Draw the profile of the lot's reach and the plan of the lot with its damage elements
    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        DrawProfileView(pgProfileView, Me.ProfileID)
        DrawPlanView(pgPlanView, "Lot: " & Me.LotName, Me.ProfileID, Me.ReachID, Me.LotID)
    End Sub

    Overrides Function ToString() As String
        Return Me.LotName
    End Function

End Class
