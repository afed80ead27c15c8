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
    Public Property Active() As Boolean

    ' The name is the node's text, so a rename in the grid (UpdateKeyText) shows here too.
    Public Property ReachName() As String
        Get
            ReachName = Me.Text
        End Get
        Set(ByVal strData As String)
            Me.Text = strData
        End Set
    End Property

    'Setup a new reach under the "Reaches" header of its profile
    Public Sub New(ByRef tvTree As UltraTree, ByVal strDescription As String, ByVal intReachID As Integer, ByVal intProfileID As Integer, ByVal blnActive As Boolean)
        Try
            Me.ReachName = strDescription
            Me.ReachID = intReachID
            Me.ProfileID = intProfileID
            Me.Active = blnActive
            Me.Key = "Reach " & intReachID
            tvTree.GetNodeByKey("Pr " & intProfileID & "|" & enuTreeNodeHeaderType.Reaches).Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsReach", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the reaches of this reach's profile (reloaded when another grid shows or blnChanged)
    ''' and, with blnSelectRow, selects this reach's row; then draws the graphs.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False, Optional ByVal blnSelectRow As Boolean = False)
        Try
            If CStr(ugDataGrid.Tag) <> "Reach|PR" & Me.ProfileID Or blnChanged Then
                ShowPopulatedGrid(daData, ugDataGrid, "tblReach", Me.ProfileID, "Reaches: " & Me.Parent.Parent.Text)
            End If
            If blnSelectRow Then SelectGridRow(ugDataGrid, "ReachID", Me.ReachID)
            GenerateGraphs(pgProfileView, pgPlanView)
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsReach", ex, "")
        End Try
    End Sub

    'Draw the profile of the reach and the plan of the reach with its lots
    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        DrawProfileView(pgProfileView, Me.ProfileID)
        DrawPlanView(pgPlanView, "Reach: " & Me.ReachName, Me.ProfileID, Me.ReachID)
    End Sub

    Overrides Function ToString() As String
        Return Me.ReachName
    End Function

End Class
