' Holds the paper sheet's width, height and orientation, landscape by default.
Namespace DEEPEX2014.CalnotoCad
Public Class sPaperspace
    Friend width, height As Double
    Friend landscape As Boolean = True
End Class
End Namespace
