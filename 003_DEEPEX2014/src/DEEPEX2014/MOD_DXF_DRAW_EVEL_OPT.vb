' Holds two shared flags, visible to all code, for secant wall elevation drawing options.
Imports System.Xml.Serialization
Imports OpenTK

Namespace DEEPEX2014
Module MOD_DXF_DRAW_EVEL_OPT

    Public Class DXF_ELEV_DRAW_OPT
        Shared Public SECANT_HideExternalConc As Boolean
        Shared Public SECANT_HideUnreinforced As Boolean
    End Class

End Module
End Namespace
