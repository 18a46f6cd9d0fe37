Namespace DEEPEX2014
''' <summary>
''' The soil of a design section at one stage: the soil (by index in the project's soil list)
''' and the stage it is taken at. Its only use (FRM_Steelgrids) declares it without reading
''' members.
''' </summary>
Public Class SoilStage
    Public SoilIndex As Integer = -1
    Public Stage As Integer = 0
End Class
End Namespace
