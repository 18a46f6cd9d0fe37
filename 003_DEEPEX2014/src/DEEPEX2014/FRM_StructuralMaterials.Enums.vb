' Enumerations that callers of this type name and no file held; members as the callers use them.
Namespace DEEPEX2014
' The material form's tab index: Steel, Concrete, Rebar, User, Wood, GFRP.
Public Enum enuMaterialType
    StructuralConcrete = 1
    StructuralRebar = 2
    StructuralSteel = 0
    StructuralUSER = 3
    StructuralWood = 4
    StructuralGFRP = 5
End Enum
End Namespace
