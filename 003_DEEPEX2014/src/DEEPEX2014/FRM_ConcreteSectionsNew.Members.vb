' Helper of FRM_ConcreteSectionsNew that the steel inclusion editing calls and no file held.
Namespace DEEPEX2014
Partial Public Class FRM_ConcreteSectionsNew
    ' Puts the edited beam into the positioned steel inclusion (its position is kept).
    Private Sub copySteelBeam(ByRef P As MOD_ConcreteSections.PositionedSteelBeam, ByRef B As MOD_SteelBeams.SteelBeam)
        P.BM = B
    End Sub
End Class
End Namespace
