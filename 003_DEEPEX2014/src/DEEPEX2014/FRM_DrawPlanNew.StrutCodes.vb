' Strut3DD.GENERALTYPE codes that the plan drawing tool keeps on the strut being drawn: a splay
' from a wale (as Add_NewStrutSplay3D stores it), a splay from a strut (as
' Add_NewStrutSplay3DStrutToStrut stores it) and a raker.
Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Private Const Strut3D_Raker As Integer = MOD_Struts3D.Strut3DD.GENERALTYPE_RAKER
    Private Const Strut3D_Splay_Truss2Truss As Integer = MOD_Struts3D.Strut3DD.GENERALTYPE_SPLAY
    Private Const Strut3D_Splay_Licci2Truss As Integer = MOD_Struts3D.Strut3DD.GENERALTYPE_STRUT_TO_STRUT
End Class
End Namespace
