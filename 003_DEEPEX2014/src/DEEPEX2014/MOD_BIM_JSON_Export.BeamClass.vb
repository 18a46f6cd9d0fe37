' The beam kinds the BIM export compares Beam.Type with: universal beams and columns are the I-section code 0.
Namespace DEEPEX2014
Public Class BeamClass
    Public Enum TypeEN
        Universal = 0
        UC = 0
    End Enum
End Class
End Namespace
