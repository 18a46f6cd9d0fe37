Namespace DEEPEX2014
''' <summary>
''' Porosity along a wall side: porosity n at each elevation y (same length lists). Its only use
''' (MODwater) declares it without reading members.
''' </summary>
Public Class PorosityDistribution
    Public y As New List(Of Double)
    Public n As New List(Of Double)
End Class
End Namespace
