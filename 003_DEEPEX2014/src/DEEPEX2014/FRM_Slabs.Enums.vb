' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' ConcreteSection.Type: 0 rectangular, 1 T beam, 5 custom (Section_Type_ constants)
Public Enum PanelType
    Varata = 0
    Tscatola = 1
    Cross = 5
End Enum
End Namespace
