' Groups soil-data import under a module-level class with one shared, parameterless
' ImportFromGeobase procedure.
Namespace DEEPEX2014
Module MOD_ImportExportSoilData
#Region "Import Export SOIL DATA"
    Class ImportExportSoilData


        Public Shared Sub ImportFromGeobase()

        End Sub
    End Class
#End Region
End Module
End Namespace
