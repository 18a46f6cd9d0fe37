' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' Support.Type codes (Support.TYPE_ constants): 2 raker, 7 pile, 8 steel grid, 9 geogrid,
' 10 geotextile. The three members no caller gives a code take numbers no support type has.
Public Enum eSupportType
    Raker = 2
    NonHelicalPileWithCap = 7
    SoilReinf = 11
    TieBack_Helical = 12
    TieBack_NONhelical = 13
    Steelstrip = 8
    Geogrid = 9
    Geotextile = 10
End Enum
End Namespace
