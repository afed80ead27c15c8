''' <summary>
''' The project's map layer settings, kept in its GIS folder.
''' </summary>
Public Class clsGISSettings

    Public Sub New(ByVal strGISPath As String)
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub ReadGISLayerSettings()
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

    Public Sub SaveGISLayerSettings()
        Throw New NotImplementedException("Map view: layers, selection and map tools")
    End Sub

End Class
