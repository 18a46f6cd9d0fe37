' Kinds of surface line (ModBorings.SurfaceLine.GeneralType): 0 a plain or custom-water line,
' 1 a line built from the section (layer lines), 2 a section cut drawn for the FEM results.
Namespace DEEPEX2014
Public NotInheritable Class MOD_SurfaceItemGeneral
    Public Enum General
        Standard = 0
        FromSection = 1
        FEM_sectionLine = 2
    End Enum
End Class
End Namespace
