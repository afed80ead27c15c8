Imports AxMapWinGIS

''' <summary>
''' The map pane's layers (htLayers, the layer list) and its selection (htSelectedShapes).
''' </summary>
Public Module modMapControl

    Public Function RetrieveAvailableLayers() As Boolean
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Function

    Public Sub AddLayersToListBox(ByVal lvItems As ListView)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub AddLayersToMap(ByVal axMap As AxMap, ByVal lvItems As ListView)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub SetTransparency(ByVal axMap As AxMap, ByVal intPercent As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub MoveLayerInList(ByVal axMap As AxMap, ByVal lvItems As ListView, ByVal blnUp As Boolean)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub ShowRequiredLayers(ByVal lvItems As ListView)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_ClearSelectedShapes(ByVal axMap As AxMap)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_SelectReach(ByVal axMap As AxMap, ByVal intReachID As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_SelectLot(ByVal axMap As AxMap, ByVal intLotID As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_SelectDamageElement(ByVal axMap As AxMap, ByVal intDEID As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_SelectReachesInProfile(ByVal axMap As AxMap, ByVal intProfileID As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_SelectLotsInReach(ByVal axMap As AxMap, ByVal intReachID As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub Map_SelectDamageElementsInLot(ByVal axMap As AxMap, ByVal intLotID As Integer)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

End Module
