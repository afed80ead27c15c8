Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' The navigation tree's draw filter (tvNavigationTree.DrawFilter): it marks the node under a drag
''' as the drop target.
''' </summary>
Public Class clsUltraTreeDropHightLightDrawFilter
    Implements IUIElementDrawFilter

    ' The node a drag is over; Nothing when no drag is going on, and then nothing is drawn.
    Public Property DropHightLightNode() As UltraTreeNode

    ' Only the element of the drop target is filtered, before its back colour is drawn.
    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        If DropHightLightNode IsNot Nothing AndAlso drawParams.Element IsNot Nothing AndAlso drawParams.Element.PrimaryContext Is DropHightLightNode Then
            Return DrawPhase.BeforeDrawBackColor
        End If
        Return DrawPhase.None
    End Function

    ' The drop target gets the highlight colours; the rest of its drawing goes on as usual.
    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
        drawParams.AppearanceData.BackColor = SystemColors.Highlight
        drawParams.AppearanceData.ForeColor = SystemColors.HighlightText
        Return False
    End Function

End Class
