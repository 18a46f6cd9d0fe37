' Copy of a bearing plate, as the plate form edits copies of the project's plates.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    ''' <summary>
    ''' Copies every field of B1 into B2; the TAG only with OptCopyTag, so a copy can be told from
    ''' its source.
    ''' </summary>
    Public Sub CopyBplate(ByRef B1 As BearingPlate, ByRef B2 As BearingPlate, ByVal OptCopyTag As Boolean)
        B2.Name = B1.Name
        B2.IsConcrete = B1.IsConcrete
        B2.t1 = B1.t1
        B2.B = B1.B
        B2.Btop = B1.Btop
        B2.HasOpening = B1.HasOpening
        B2.Dopen = B1.Dopen
        B2.SteelMatIndex = B1.SteelMatIndex
        B2.ConcMatIndex = B1.ConcMatIndex
        B2.Sxx = B1.Sxx
        B2.ShapeType = B1.ShapeType
        If OptCopyTag Then B2.TAG = B1.TAG
    End Sub
End Module
End Namespace
