''' <summary>
''' One map layer of the project (a value of htLayers): its file, its short name, its handle on the
''' map and whether it is shown.
''' </summary>
Public Class clsMapWindowLayer

    Private m_blnDisplay As Boolean
    Private m_intLayerHandle As Integer
    Private m_strShortName As String
    Private m_strLayerFileName As String

    Public Property Display() As Boolean
        Get
            Display = m_blnDisplay
        End Get
        Set(ByVal Value As Boolean)
            m_blnDisplay = Value
        End Set
    End Property

    Public Property LayerHandle() As Integer
        Get
            LayerHandle = m_intLayerHandle
        End Get
        Set(ByVal Value As Integer)
            m_intLayerHandle = Value
        End Set
    End Property

    Public Property ShortName() As String
        Get
            ShortName = m_strShortName
        End Get
        Set(ByVal Value As String)
            m_strShortName = Value
        End Set
    End Property

    'Nothing for a layer that is not read from a file
    Public Property LayerFileName() As String
        Get
            LayerFileName = m_strLayerFileName
        End Get
        Set(ByVal Value As String)
            m_strLayerFileName = Value
        End Set
    End Property

End Class
