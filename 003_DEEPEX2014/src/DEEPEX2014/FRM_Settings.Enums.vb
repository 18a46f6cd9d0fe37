' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' The moment series' CustomType for the moment diagram styles 0, 1 and 2 (MOD_Settings).
Public Enum ItemsDrawType
    ForcesDiagramEnvelop = 0
    ForcesDiagramProgressive = 2
    ForcesDiagramMinMax = 3
End Enum
End Namespace
