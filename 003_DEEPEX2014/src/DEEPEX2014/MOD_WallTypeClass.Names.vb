' The soldier pile wall code that the wall catalogue names beside the other Is...Wall codes
' (MOD_WallTypeClass.Codes): Wall.WallType 0.
Namespace DEEPEX2014
Partial Module MOD_WallTypeClass
    Public Const IsSoldierPileWall As Integer = 0
End Module
End Namespace
