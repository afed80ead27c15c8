Imports Infragistics.Win

''' <summary>
''' The navigation tree's draw filter (tvNavigationTree.DrawFilter): it marks the node under a drag
''' as the drop target.
''' </summary>
Public Class clsUltraTreeDropHightLightDrawFilter
    Implements IUIElementDrawFilter

    Public Function GetPhasesToFilter(ByRef drawParams As UIElementDrawParams) As DrawPhase Implements IUIElementDrawFilter.GetPhasesToFilter
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Function

    Public Function DrawElement(ByVal drawPhase As DrawPhase, ByRef drawParams As UIElementDrawParams) As Boolean Implements IUIElementDrawFilter.DrawElement
        Throw New NotImplementedException("Explorer: the navigation tree, the grid and the plan and profile views")
    End Function

End Class
