''' <summary>
''' A layer in the map's layer list; Key is the layer's key in htLayers.
''' </summary>
Public Class clsListBoxItem
    Inherits ListViewItem

    Private m_strKey As String

    Public Property Key() As String
        Get
            Key = m_strKey
        End Get
        Set(ByVal Value As String)
            m_strKey = Value
        End Set
    End Property

End Class
