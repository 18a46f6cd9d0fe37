' The drawing module's colour helpers that callers name and no file held: AutoCAD colour index (ACI)
' to screen colour and back, on the index table of ACIColorSelector.
Namespace DEEPEX2014.CalnotoCad

Public Module sg_helper

    ''' <summary>The screen colour of AutoCAD colour index aci.</summary>
    Public Function getDXFcolor(ByVal aci As Integer) As Color
        Return ACIColorSelector.AciToColor(aci)
    End Function

    ''' <summary>The colour index 1 to 255 whose screen colour lies nearest to C in RGB.</summary>
    Public Function getClosestDXFcolorByRGB(ByVal C As Color) As Integer
        Dim best As Integer = 7, bestD As Double = Double.MaxValue
        For aci As Integer = 1 To 255
            Dim k As Color = ACIColorSelector.AciToColor(aci)
            Dim d As Double = (CInt(k.R) - C.R) ^ 2 + (CInt(k.G) - C.G) ^ 2 + (CInt(k.B) - C.B) ^ 2
            If d < bestD Then bestD = d : best = aci
        Next
        Return best
    End Function

End Module
End Namespace
