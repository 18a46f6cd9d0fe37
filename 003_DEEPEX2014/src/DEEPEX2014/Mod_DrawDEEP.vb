' Holds public drawing subs that callers in DEEPEX2014 can call without the module name; two of
' them take an untyped target and graph settings.
Namespace DEEPEX2014

Module Mod_DrawDEEP
    Public Sub DrawSoilCluster()


    End Sub
    Public Sub DrawWall(ByVal target As Object, ByVal MyG As MODgraphs.GraphSetting, ByVal MyWall As MOD_Walls.Wall)




    End Sub

    Public Sub DrawTieback(ByVal target As Object, ByVal MyG As MODgraphs.GraphSetting)


    End Sub


End Module
End Namespace
