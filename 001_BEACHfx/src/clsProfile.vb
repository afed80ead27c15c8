Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.OleDb
Imports Gigasoft.ProEssentials

''' <summary>
''' Tree node for one profile; its Key is "Pr " plus the ProfileID.
''' </summary>
Public Class clsProfile
    Inherits UltraTreeNode

    Public Property ProfileID() As Integer
    Public Property Active() As Boolean

    ' The name is the node's text, so a rename in the grid (UpdateKeyText) shows here too.
    Public Property ProfileName() As String
        Get
            ProfileName = Me.Text
        End Get
        Set(ByVal strData As String)
            Me.Text = strData
        End Set
    End Property

    'Setup a new profile under the "Profiles" header
    Public Sub New(ByRef tvTree As UltraTree, ByVal strDescription As String, ByVal intProfileID As Integer, ByVal blnActive As Boolean)
        Try
            Me.ProfileName = strDescription
            Me.ProfileID = intProfileID
            Me.Active = blnActive
            Me.Key = "Pr " & intProfileID
            tvTree.GetNodeByKey("Profiles").Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsProfile", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows every profile in the grid (reloaded when another grid shows or blnChanged) and, with
    ''' blnSelectRow, selects this profile's row; then draws the graphs.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False, Optional ByVal blnSelectRow As Boolean = False)
        Try
            If CStr(ugDataGrid.Tag) <> "Profile" Or blnChanged Then
                ShowPopulatedGrid(daData, ugDataGrid, "tblProfile", 0, "")
            End If
            If blnSelectRow Then SelectGridRow(ugDataGrid, "ProfileID", Me.ProfileID)
            GenerateGraphs(pgProfileView, pgPlanView)
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsProfile", ex, "")
        End Try
    End Sub

    'Draw the cross-shore profile and the plan of the profile's reaches
    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        DrawProfileView(pgProfileView, Me.ProfileID)
        DrawPlanView(pgPlanView, "Reaches: " & Me.ProfileName, Me.ProfileID)
    End Sub

    Overrides Function ToString() As String
        Return Me.ProfileName
    End Function

End Class
