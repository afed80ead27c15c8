Imports VB = Microsoft.VisualBasic
Imports MapWinGIS

''' <summary>
''' Holds the settings for importing lots from one map layer, identified by LayerKey. Apart from
''' UsePolygonForBoundingRec, every setting is kept as a String and passed through without
''' conversion or checks. This class has no reset method, so a reused instance keeps its earlier
''' values, and unset strings are Nothing.
''' </summary>
Public Class clsGISLotSettings
    ''' <summary>
    ''' The layer key is the only setting that names which layer these lot settings apply to. It
    ''' starts as Nothing.
    ''' </summary>
    Private m_LayerKey As String
    Private m_LotType As String
    Private m_LotExternalID As String
    Private m_LotDescription As String
    ''' <summary>
    ''' The overlay indicator is a String, not a Boolean, so values such as "Y", "1" or "True" are
    ''' all kept as given. The reader has to interpret them.
    ''' </summary>
    Private m_LotOverlayIndicator As String
    Private m_LotOwnershipType As String
    Private m_LandUseType As String
    ''' <summary>
    ''' The polygon ID and UsePolygonForBoundingRec are stored independently. Nothing in this class
    ''' links them, so setting the flag does not require or clear an ID.
    ''' </summary>
    Private m_BoundingRecPolygonID As String
    ''' <summary>
    ''' Four northing and easting pairs, P1 to P4. Each pair should be set together.
    ''' </summary>
    Private m_P1Northing As String
    Private m_P1Easting As String
    Private m_P2Northing As String
    Private m_P2Easting As String
    Private m_P3Northing As String
    Private m_P3Easting As String
    Private m_P4Northing As String
    Private m_P4Easting As String
    ''' <summary>
    ''' The lot area is kept as its own string. It is never derived from the P1 to P4 points, and
    ''' changing those points does not update it.
    ''' </summary>
    Private m_LotArea As String
    ''' <summary>
    ''' LandValueP1 to LandValueP3 are kept alongside one LandValueDate.
    ''' </summary>
    Private m_LandValueP1 As String
    Private m_LandValueP2 As String
    Private m_LandValueP3 As String
    Private m_LandValueDate As String
    ''' <summary>
    ''' Maximum and minimum elevation are independent strings. Nothing here checks that the maximum
    ''' is at least the minimum.
    ''' </summary>
    Private m_MaximumElevation As String
    Private m_MinimumElevation As String
    Private m_LotSurfaceType As String
    ''' <summary>
    ''' The attack angle ratio is text, so its numeric form and any allowed range are decided by the
    ''' code that reads it.
    ''' </summary>
    Private m_AttackAngleRatio As String
    ''' <summary>
    ''' Defaults to False until it is set.
    ''' </summary>
    Private m_UsePolygonForBoundingRec As Boolean

    ''' <summary>
    ''' Because this is a Boolean, it cannot be Nothing the way the string settings can. An instance
    ''' that never had it set cannot be told apart from one set to False.
    ''' </summary>
    Public Property UsePolygonForBoundingRec() As Boolean
        Get
            UsePolygonForBoundingRec = m_UsePolygonForBoundingRec
        End Get
        Set(ByVal Value As Boolean)
            m_UsePolygonForBoundingRec = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the stored field as is. A new instance therefore yields Nothing rather
    ''' than "".
    ''' </summary>
    Property LayerKey() As String
        Get
            LayerKey = m_LayerKey
        End Get
        Set(ByVal Value As String)
            m_LayerKey = Value
        End Set
    End Property

    Property LotType() As String
        Get
            LotType = m_LotType
        End Get
        Set(ByVal Value As String)
            m_LotType = Value
        End Set
    End Property

    Property LotExternalID() As String
        Get
            LotExternalID = m_LotExternalID
        End Get
        Set(ByVal Value As String)
            m_LotExternalID = Value
        End Set
    End Property

    Property LotDescription() As String
        Get
            LotDescription = m_LotDescription
        End Get
        Set(ByVal Value As String)
            m_LotDescription = Value
        End Set
    End Property

    Property LotOverlayIndicator() As String
        Get
            LotOverlayIndicator = m_LotOverlayIndicator
        End Get
        Set(ByVal Value As String)
            m_LotOverlayIndicator = Value
        End Set
    End Property

    Property LotOwnershipType() As String
        Get
            LotOwnershipType = m_LotOwnershipType
        End Get
        Set(ByVal Value As String)
            m_LotOwnershipType = Value
        End Set
    End Property

    Property LandUseType() As String
        Get
            LandUseType = m_LandUseType
        End Get
        Set(ByVal Value As String)
            m_LandUseType = Value
        End Set
    End Property

    ''' <summary>
    ''' Each coordinate is stored on its own. Nothing checks that a northing has a matching easting,
    ''' or that the four points form any particular shape.
    ''' </summary>
    Property P1Northing() As String
        Get
            P1Northing = m_P1Northing
        End Get
        Set(ByVal Value As String)
            m_P1Northing = Value
        End Set
    End Property

    Property P1Easting() As String
        Get
            P1Easting = m_P1Easting
        End Get
        Set(ByVal Value As String)
            m_P1Easting = Value
        End Set
    End Property

    Property P2Northing() As String
        Get
            P2Northing = m_P2Northing
        End Get
        Set(ByVal Value As String)
            m_P2Northing = Value
        End Set
    End Property

    Property P2Easting() As String
        Get
            P2Easting = m_P2Easting
        End Get
        Set(ByVal Value As String)
            m_P2Easting = Value
        End Set
    End Property

    Property P3Northing() As String
        Get
            P3Northing = m_P3Northing
        End Get
        Set(ByVal Value As String)
            m_P3Northing = Value
        End Set
    End Property

    Property P3Easting() As String
        Get
            P3Easting = m_P3Easting
        End Get
        Set(ByVal Value As String)
            m_P3Easting = Value
        End Set
    End Property

    Property P4Northing() As String
        Get
            P4Northing = m_P4Northing
        End Get
        Set(ByVal Value As String)
            m_P4Northing = Value
        End Set
    End Property

    Property P4Easting() As String
        Get
            P4Easting = m_P4Easting
        End Get
        Set(ByVal Value As String)
            m_P4Easting = Value
        End Set
    End Property

    Property BoundingRecPolygonID() As String
        Get
            BoundingRecPolygonID = m_BoundingRecPolygonID
        End Get
        Set(ByVal Value As String)
            m_BoundingRecPolygonID = Value
        End Set
    End Property

    Property LotArea() As String
        Get
            LotArea = m_LotArea
        End Get
        Set(ByVal Value As String)
            m_LotArea = Value
        End Set
    End Property

    ''' <summary>
    ''' The three land values share the single LandValueDate. Changing one value leaves the date and
    ''' the other two values untouched.
    ''' </summary>
    Property LandValueP1() As String
        Get
            LandValueP1 = m_LandValueP1
        End Get
        Set(ByVal Value As String)
            m_LandValueP1 = Value
        End Set
    End Property

    Property LandValueP2() As String
        Get
            LandValueP2 = m_LandValueP2
        End Get
        Set(ByVal Value As String)
            m_LandValueP2 = Value
        End Set
    End Property

    Property LandValueP3() As String
        Get
            LandValueP3 = m_LandValueP3
        End Get
        Set(ByVal Value As String)
            m_LandValueP3 = Value
        End Set
    End Property

    Property LandValueDate() As String
        Get
            LandValueDate = m_LandValueDate
        End Get
        Set(ByVal Value As String)
            m_LandValueDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The maximum is stored independently of MinimumElevation, so assigning "5" here and "10"
    ''' there is accepted without complaint.
    ''' </summary>
    Property MaximumElevation() As String
        Get
            MaximumElevation = m_MaximumElevation
        End Get
        Set(ByVal Value As String)
            m_MaximumElevation = Value
        End Set
    End Property

    Property MinimumElevation() As String
        Get
            MinimumElevation = m_MinimumElevation
        End Get
        Set(ByVal Value As String)
            m_MinimumElevation = Value
        End Set
    End Property

    Property LotSurfaceType() As String
        Get
            LotSurfaceType = m_LotSurfaceType
        End Get
        Set(ByVal Value As String)
            m_LotSurfaceType = Value
        End Set
    End Property

    ''' <summary>
    ''' Like every String setter in this class, this stores Nothing or "" as given, and performs no
    ''' trimming or validation.
    ''' </summary>
    Property AttackAngleRatio() As String
        Get
            AttackAngleRatio = m_AttackAngleRatio
        End Get
        Set(ByVal Value As String)
            m_AttackAngleRatio = Value
        End Set
    End Property

End Class
