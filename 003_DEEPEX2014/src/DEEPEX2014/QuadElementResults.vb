Namespace DEEPEX2014
''' <summary>Stresses of a soil quad element (MOD_OpenSees.QuadElement) at one stage.</summary>
Public Class QuadElementResults
    Public Sxx As Double
    Public Syy As Double
    Public Sxy As Double
End Class
End Namespace
