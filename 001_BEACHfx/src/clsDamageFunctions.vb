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
    Public Property FunctionTypeID() As Integer

    ' The name is the node's text, so a rename in the grid (UpdateKeyText) shows here too.
    Public Property DamageFunction() As String
        Get
            DamageFunction = Me.Text
        End Get
        Set(ByVal strData As String)
            Me.Text = strData
        End Set
    End Property

    'Setup a new damage function under its function type node "FT <type id>"
    Public Sub New(ByRef tvTree As UltraTree, ByVal strGroupName As String, ByVal intFunctionDescriptionGroupID As Integer, ByVal intFunctionTypeID As Integer)
        Try
            Me.DamageFunction = strGroupName
            Me.DFID = intFunctionDescriptionGroupID
            Me.FunctionTypeID = intFunctionTypeID
            Me.Key = "DF " & intFunctionDescriptionGroupID
            tvTree.GetNodeByKey("FT " & intFunctionTypeID).Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsDamageFunctions", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the function's points (X with YMin, YMostLikely and YMax) in the grid, reloaded when
    ''' another grid shows or blnChanged, and draws the curves.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal blnChanged As Boolean = False)
        Try
            If CStr(ugDataGrid.Tag) <> "DamageFunctions" Or ugDataGrid.Text <> "Damage Function: " & Me.DamageFunction Or blnChanged Then
                ShowTableInGrid(daData, ugDataGrid, "SELECT FunctionGroupID, FunctionDescriptionGroupID, X, YMin, YMostLikely, YMax FROM tblFunctionGrouped" & _
                                " WHERE FunctionDescriptionGroupID = " & Me.DFID & " ORDER BY X;", "tblFunctionGrouped", "DamageFunctions", _
                                "Damage Function: " & Me.DamageFunction, "FunctionDescriptionGroupID", Me.DFID)
            End If
            GenerateGraphs(pgProfileView, pgPlanView)
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsDamageFunctions", ex, "")
        End Try
    End Sub

    'Draw the minimum, most likely and maximum curves of the function in the profile view
    Public Sub GenerateGraphs(ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo)
        Dim cnData As New OleDbConnection
        Dim alLines As New ArrayList
        Dim strXAxis As String = "X"
        Dim strYAxis As String = "Y"

        Try
            If Not connectToData(cnData, "") Then Exit Sub
            Dim dtPoints As DataTable = FillTable(cnData, "SELECT X, YMin, YMostLikely, YMax FROM tblFunctionGrouped WHERE FunctionDescriptionGroupID = " & Me.DFID & " ORDER BY X;")
            For Each strColumn As String In New String() {"YMin", "YMostLikely", "YMax"}
                Dim alLine As New ArrayList
                For Each row As DataRow In dtPoints.Rows
                    alLine.Add(New PointF(CSng(NumberOf(row("X"))), CSng(NumberOf(row(strColumn)))))
                Next
                If alLine.Count > 0 Then alLines.Add(alLine)
            Next
            If TypeOf Me.Parent Is clsFunctionType Then
                strXAxis = CType(Me.Parent, clsFunctionType).XAxis
                strYAxis = CType(Me.Parent, clsFunctionType).YAxis
            End If
            PlotLines(pgProfileView, "Damage Function: " & Me.DamageFunction, strXAxis, strYAxis, New ArrayList({"Min", "Most Likely", "Max"}), alLines)
            pgPlanView.Visible = False
        Catch ex As Exception
            WriteUnhandledError("GenerateGraphs", "clsDamageFunctions", ex, "")
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    Overrides Function ToString() As String
        Return Me.DamageFunction
    End Function

End Class
