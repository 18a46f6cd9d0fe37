' MSE wall check methods (Stage.MSE_Sliding_METHOD and MSE_Bearing_METHOD), numbered as the
' ribbon toggles that show them: toggle 0 and toggle 1.
Namespace DEEPEX2014
Public Enum MSE_SLIDING_METHOD
    FHWA = 0
    NCMA = 1
End Enum
Public Enum MSE_BEARING_METHOD
    NCMA_LONG = 0
    NCMA_SHORT = 1
End Enum
End Namespace
