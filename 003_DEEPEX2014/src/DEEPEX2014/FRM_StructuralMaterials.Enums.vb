' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
Public Enum enuMaterialType
    StructuralConcrete
    StructuralRebar
    StructuralSteel
    StructuralUSER
    StructuralWood
    StructuralGFRP
End Enum
End Namespace
