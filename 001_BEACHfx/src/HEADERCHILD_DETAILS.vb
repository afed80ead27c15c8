''' <summary>
''' Header nodes that list a group of objects or the children of a selected object
''' (clsTreeNodeHeader.HeaderType). The *_SELECTED values are the header codes of enuTreeNodeHeaderType
''' (Profiles, Reaches, Lots, Damage Elements), so the explorer redraws the map for the parent of those
''' headers; the *_GROUP values are kept apart from every header code.
''' </summary>
Public Enum HEADERCHILD_DETAILS
    PROFILE_GROUP = 100
    REACH_GROUP = 101
    LOT_GROUP = 102
    DAMAGE_ELEMENT_GROUP = 103
    PROFILE_SELECTED = enuTreeNodeHeaderType.Profiles
    REACH_SELECTED = enuTreeNodeHeaderType.Reaches
    LOT_SELECTED = enuTreeNodeHeaderType.Lots
    DAMAGE_ELEMENT_SELECTED = enuTreeNodeHeaderType.DamageElements
End Enum
