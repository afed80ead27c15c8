Imports VB = Microsoft.VisualBasic
Imports System
Imports MapWinGIS

''' <summary>
''' Holds the settings for importing damage elements from one map layer, identified by LayerKey.
''' Every setting is kept as a String and is passed through without conversion or checks.
''' </summary>
Public Class clsGISDamageElememtSettings
    ''' <summary>
    ''' Each instance describes one layer at a time. After ClearSettings, LayerKey is "" like every
    ''' other setting, so a reset object matches no layer until this key is set again.
    ''' </summary>
    Private m_LayerKey As String
    ''' <summary>
    ''' The descriptive settings start as Nothing and become "" after ClearSettings. Code that reads
    ''' them has to accept both states.
    ''' </summary>
    Private m_DamageElementType As String
    Private m_FoundationType As String
    Private m_ConstructionType As String
    Private m_ArmorType As String
    Private m_DEDescription As String
    ''' <summary>
    ''' The structure value, contents value, first-floor elevation and time-to-rebuild settings each
    ''' come in P1, P2 and P3 forms. Keep the three in step when adding or renaming one.
    ''' </summary>
    Private m_StructureValueP1 As String
    Private m_StructureValueP2 As String
    Private m_StructureValueP3 As String
    Private m_ContentsValueP1 As String
    Private m_ContentsValueP2 As String
    Private m_ContentsValueP3 As String
    ''' <summary>
    ''' The depreciation factor is stored as text, so parsing and range checks are left to the code
    ''' that reads it. After ClearSettings it holds "", and a direct conversion such as CDbl("")
    ''' throws InvalidCastException.
    ''' </summary>
    Private m_DepreciationFactor As String
    ''' <summary>
    ''' The appraisal date is a String, not a Date, so no format is enforced. Two values that name
    ''' the same day in different formats compare as unequal.
    ''' </summary>
    Private m_AppraisalDate As String

    ''' <summary>
    ''' Location, size and elevation settings. The northing and easting pairs belong together and
    ''' should be set as a pair.
    ''' </summary>
    Private m_RepresentativePointNorthing As String
    Private m_RepresentativePointEasting As String
    ''' <summary>
    ''' The bounding polygon ID is opaque text. Nothing here checks that it names an existing
    ''' polygon.
    ''' </summary>
    Private m_BoundingRecPolygonID As String
    ''' <summary>
    ''' The distance, width and length settings are text with no unit attached. Any conversion to
    ''' numbers happens in the code that reads them.
    ''' </summary>
    Private m_DistanceFromReferenceLine As String
    Private m_DEWidth As String
    Private m_DeLength As String
    Private m_DEFirstFloorElP1 As String
    Private m_DEFirstFloorElP2 As String
    Private m_DEFirstFloorElP3 As String
    ''' <summary>
    ''' The ground elevation has its own reference northing and easting, separate from the
    ''' representative point pair. Setting one pair does not change the other.
    ''' </summary>
    Private m_DEGroundElevation As String
    Private m_DEGroundElevationRefNorthing As String
    Private m_DEGroundElevationRefEasting As String

    ''' <summary>
    ''' Condition, floor count and rebuild-time settings.
    ''' </summary>
    Private m_ConditionIndicator As String
    ''' <summary>
    ''' The floor count is a String, so a value such as "2.5" or "two" is stored as given.
    ''' </summary>
    Private m_DENumberOfFloors As String
    Private m_TimeToRebuildP1 As String
    Private m_TimeToRebuildP2 As String
    Private m_TimeToRebuildP3 As String


    Property LayerKey() As String
        Get
            ' The getter assigns to the property's own name, which in VB acts as the return value.
            ' Renaming the property means renaming this assignment in the same edit, or the getter
            ' no longer compiles.
            LayerKey = m_LayerKey
        End Get
        Set(ByVal Value As String)
            ' The setter stores the value unchanged, including Nothing. A caller can therefore put
            ' a field back to Nothing after ClearSettings has made it "".
            m_LayerKey = Value
        End Set
    End Property

    Property DamageElementType() As String
        Get
            DamageElementType = m_DamageElementType
        End Get
        Set(ByVal Value As String)
            m_DamageElementType = Value
        End Set
    End Property

    Property FoundationType() As String
        Get
            FoundationType = m_FoundationType
        End Get
        Set(ByVal Value As String)
            m_FoundationType = Value
        End Set
    End Property

    Property ConstructionType() As String
        Get
            ConstructionType = m_ConstructionType
        End Get
        Set(ByVal Value As String)
            m_ConstructionType = Value
        End Set
    End Property

    Property ArmorType() As String
        Get
            ArmorType = m_ArmorType
        End Get
        Set(ByVal Value As String)
            m_ArmorType = Value
        End Set
    End Property

    Property DEDescription() As String
        Get
            DEDescription = m_DEDescription
        End Get
        Set(ByVal Value As String)
            m_DEDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' The P1, P2 and P3 forms are separate fields with separate properties. Setting one never
    ''' fills in or checks the others.
    ''' </summary>
    Property StructureValueP1() As String
        Get
            StructureValueP1 = m_StructureValueP1
        End Get
        Set(ByVal Value As String)
            m_StructureValueP1 = Value
        End Set
    End Property

    Property StructureValueP2() As String
        Get
            StructureValueP2 = m_StructureValueP2
        End Get
        Set(ByVal Value As String)
            m_StructureValueP2 = Value
        End Set
    End Property

    Property StructureValueP3() As String
        Get
            StructureValueP3 = m_StructureValueP3
        End Get
        Set(ByVal Value As String)
            m_StructureValueP3 = Value
        End Set
    End Property

    Property ContentsValueP1() As String
        Get
            ContentsValueP1 = m_ContentsValueP1
        End Get
        Set(ByVal Value As String)
            m_ContentsValueP1 = Value
        End Set
    End Property

    Property ContentsValueP2() As String
        Get
            ContentsValueP2 = m_ContentsValueP2
        End Get
        Set(ByVal Value As String)
            m_ContentsValueP2 = Value
        End Set
    End Property

    Property ContentsValueP3() As String
        Get
            ContentsValueP3 = m_ContentsValueP3
        End Get
        Set(ByVal Value As String)
            m_ContentsValueP3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other setters, this accepts any text. A factor such as "abc" is only rejected, if
    ''' at all, by the code that later converts it.
    ''' </summary>
    Property DepreciationFactor() As String
        Get
            DepreciationFactor = m_DepreciationFactor
        End Get
        Set(ByVal Value As String)
            m_DepreciationFactor = Value
        End Set
    End Property

    Property AppraisalDate() As String
        Get
            AppraisalDate = m_AppraisalDate
        End Get
        Set(ByVal Value As String)
            m_AppraisalDate = Value
        End Set
    End Property

    ''' <summary>
    ''' This setter declares its parameter without ByVal. ByVal is the VB.NET default, so it behaves
    ''' exactly like the setters that spell it out.
    ''' </summary>
    Property RepresentativePointNorthing() As String
        Get
            RepresentativePointNorthing = m_RepresentativePointNorthing
        End Get
        Set(value As String)
            m_RepresentativePointNorthing = value
        End Set
    End Property

    Property RepresentativePointEasting() As String
        Get
            RepresentativePointEasting = m_RepresentativePointEasting
        End Get
        Set(value As String)
            m_RepresentativePointEasting = value
        End Set
    End Property

    Property BoundingRecPolygonID() As String
        Get
            BoundingRecPolygonID = m_BoundingRecPolygonID
        End Get
        Set(value As String)
            m_BoundingRecPolygonID = value
        End Set
    End Property

    Property DistanceFromReferenceLine() As String
        Get
            DistanceFromReferenceLine = m_DistanceFromReferenceLine
        End Get
        Set(value As String)
            m_DistanceFromReferenceLine = value
        End Set
    End Property

    Property DEWidth() As String
        Get
            DEWidth = m_DEWidth
        End Get
        Set(value As String)
            m_DEWidth = value
        End Set
    End Property

    Property DeLength() As String
        Get
            DeLength = m_DeLength
        End Get
        Set(value As String)
            m_DeLength = value
        End Set
    End Property

    Property DEFirstFloorElP1() As String
        Get
            DEFirstFloorElP1 = m_DEFirstFloorElP1
        End Get
        Set(value As String)
            m_DEFirstFloorElP1 = value
        End Set
    End Property

    Property DEFirstFloorElP2() As String
        Get
            DEFirstFloorElP2 = m_DEFirstFloorElP2
        End Get
        Set(value As String)
            m_DEFirstFloorElP2 = value
        End Set
    End Property

    Property DEFirstFloorElP3() As String
        Get
            DEFirstFloorElP3 = m_DEFirstFloorElP3
        End Get
        Set(value As String)
            m_DEFirstFloorElP3 = value
        End Set
    End Property

    Property DEGroundElevation() As String
        Get
            DEGroundElevation = m_DEGroundElevation
        End Get
        Set(value As String)
            m_DEGroundElevation = value
        End Set
    End Property

    ''' <summary>
    ''' This property is marked Public explicitly. The unmarked properties here are also Public,
    ''' since that is the default for a property in a VB class.
    ''' </summary>
    Public Property DEGroundElevationRefNorthing() As String
        Get
            DEGroundElevationRefNorthing = m_DEGroundElevationRefNorthing
        End Get
        Set(value As String)
            m_DEGroundElevationRefNorthing = value
        End Set
    End Property

    Public Property DEGroundElevationRefEasting() As String
        Get
            DEGroundElevationRefEasting = m_DEGroundElevationRefEasting
        End Get
        Set(value As String)
            m_DEGroundElevationRefEasting = value
        End Set
    End Property

    Property ConditionIndicator() As String
        Get
            ConditionIndicator = m_ConditionIndicator
        End Get
        Set(value As String)
            m_ConditionIndicator = value
        End Set
    End Property

    Property DENumberOfFloors() As String
        Get
            DENumberOfFloors = m_DENumberOfFloors
        End Get
        Set(value As String)
            m_DENumberOfFloors = value
        End Set
    End Property

    ''' <summary>
    ''' The time-to-rebuild values are text with no unit. A reader must parse them and decide the
    ''' unit.
    ''' </summary>
    Property TimeToRebuildP1() As String
        Get
            TimeToRebuildP1 = m_TimeToRebuildP1
        End Get
        Set(ByVal Value As String)
            m_TimeToRebuildP1 = Value
        End Set
    End Property

    Property TimeToRebuildP2() As String
        Get
            TimeToRebuildP2 = m_TimeToRebuildP2
        End Get
        Set(ByVal Value As String)
            m_TimeToRebuildP2 = Value
        End Set
    End Property

    Property TimeToRebuildP3() As String
        Get
            TimeToRebuildP3 = m_TimeToRebuildP3
        End Get
        Set(ByVal Value As String)
            m_TimeToRebuildP3 = Value
        End Set
    End Property


    ''' <summary>
    ''' Resets all 31 settings, including LayerKey, to "". A new field must be added here too, or
    ''' its value will survive when the object is reused for another layer. Before this is first
    ''' called, every field is Nothing. Comparisons with "" treat Nothing the same, but member calls
    ''' such as .Length fail on it.
    ''' </summary>
    Public Sub ClearSettings()
        Try
            ' Each assignment is independent, so their order has no effect. Nothing is left
            ' half-cleared except by an assignment missing from this list.
            m_LayerKey = ""
            m_DamageElementType = ""
            m_FoundationType = ""
            m_ConstructionType = ""
            m_ArmorType = ""
            m_DEDescription = ""
            m_StructureValueP1 = ""
            m_StructureValueP2 = ""
            m_StructureValueP3 = ""
            m_ContentsValueP1 = ""
            m_ContentsValueP2 = ""
            m_ContentsValueP3 = ""
            m_DepreciationFactor = ""
            m_AppraisalDate = ""

            ' The blank lines split the resets into the same three groups as the field
            ' declarations, which makes a missing entry easier to spot against the declarations
            ' above.
            m_RepresentativePointNorthing = ""
            m_RepresentativePointEasting = ""
            m_BoundingRecPolygonID = ""
            m_DistanceFromReferenceLine = ""
            m_DEWidth = ""
            m_DeLength = ""
            m_DEFirstFloorElP1 = ""
            m_DEFirstFloorElP2 = ""
            m_DEFirstFloorElP3 = ""
            m_DEGroundElevation = ""
            m_DEGroundElevationRefNorthing = ""
            m_DEGroundElevationRefEasting = ""

            ' This last group covers condition, floor count and the three rebuild times, ending
            ' the list at m_TimeToRebuildP3.
            m_ConditionIndicator = ""
            m_DENumberOfFloors = ""
            m_TimeToRebuildP1 = ""
            m_TimeToRebuildP2 = ""
            m_TimeToRebuildP3 = ""
        Catch ex As Exception
            ' The errors are shown to the user rather than logged.
            MsgBox(ex.ToString)
        End Try
    End Sub

End Class
