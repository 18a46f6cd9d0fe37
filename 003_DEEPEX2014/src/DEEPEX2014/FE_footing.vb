' Pairs a footing base slab with a list of the piles beneath it.
Namespace DEEPEX2014
Friend Class FE_footing
    Public Footing As FEbaseslab
    Public piles As List(Of FEPile)
    Public Sub New(ByRef xo As Double, ByRef yo As Double, ByRef xf As Double, ByRef yf As Double, ByRef hslab As Double, ByRef E As Double, ByVal Fload As Double())
        ' The pile list starts empty, so callers can add piles right after construction.
        piles = New List(Of FEPile)
    End Sub

End Class
End Namespace
