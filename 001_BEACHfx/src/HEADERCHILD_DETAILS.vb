''' <summary>
''' Header nodes that list a group of objects or the children of a selected object
''' (clsTreeNodeHeader.HeaderType).
''' </summary>
Public Enum HEADERCHILD_DETAILS
    PROFILE_GROUP
    REACH_GROUP
    LOT_GROUP
    DAMAGE_ELEMENT_GROUP
    PROFILE_SELECTED
    REACH_SELECTED
    LOT_SELECTED
    DAMAGE_ELEMENT_SELECTED
End Enum
