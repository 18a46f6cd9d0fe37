Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
Partial Class ExportDeepEX3DtoJSONBIM
    ''' <summary>
    ''' Information about a 3D excavation solid volume
    ''' </summary>
    Public Structure ExcavationSolid
        ''' <summary>
        ''' Unique solid ID
        ''' </summary>
        Public SolidId As Integer

        ''' <summary>
        ''' Stage number this solid represents
        ''' </summary>
        Public StageNumber As Integer

        ''' <summary>
        ''' Index of the excavation surface mesh
        ''' </summary>
        Public SurfaceIndex As Integer

        ''' <summary>
        ''' ID of the excavation surface profile
        ''' </summary>
        Public ProfileId As Integer

        ''' <summary>
        ''' ID of the extruded excavation solid volume
        ''' </summary>
        Public ExtrudedSolidId As Integer
    End Structure
End Class
End Module
End Namespace
