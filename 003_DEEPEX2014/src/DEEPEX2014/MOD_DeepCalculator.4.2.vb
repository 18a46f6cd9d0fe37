Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
End Module
End Namespace
