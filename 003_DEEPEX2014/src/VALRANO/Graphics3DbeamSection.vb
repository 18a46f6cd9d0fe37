' Base for beam cross-section drawers: it holds the section color, and both overridable builders
' return 0 unless a subclass such as Gr3D_rectangular overrides them.
Namespace DEEPEX2014
Public Class Graphics3DbeamSection
    Public colorS As System.Drawing.Color
    Public Overridable Function createGraphics(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double)
        Return 0
    End Function
    Public Overridable Function createGraphicsColor(ByRef color1 As Color, ByRef color2 As Color, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double)
        Return 0
    End Function

End Class
End Namespace
