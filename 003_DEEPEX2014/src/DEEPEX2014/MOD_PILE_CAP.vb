' Describes pile caps in two parts: a shared module-level array of shape templates holding
' dimensions, grid counts and per-pile entries, and placed caps that carry a position, a load
' group and their own pile array.
Namespace DEEPEX2014
Module MOD_PILE_CAP

    Public PILE_CAP_SHAPES() As PILE_CAP_SHAPE

    Public Class PILE_CAP_SHAPE
        Public Const SHAPE_RECT As Integer = 0
        Public Const SHAPE_CIRCULAR As Integer = 1
        Public Const SHAPE_NGONAL As Integer = 2

        Public NAME As String = "New pile cap"
        Public WIDTH As Double
        Public LENGTH As Double
        Public HEIGHT_CENTER As Double
        Public HEIGHT_OUTSIDE As Double
        Public B_CENTER As Double
        Public nROWS As Integer
        Public nCOLS As Integer
        ''' <summary>
        ''' Each entry holds one pile's offsets, lengths and section index; nothing shown ties this
        ''' array's size to nROWS or nCOLS.
        ''' </summary>
        Public PILE_LOCS() As PILE_LOC
        Public OPT_SAME_PILES As Boolean

        Public Structure PILE_LOC
            Public xREL As Double
            Public yREL As Double
            Public LPILE As Double
            Public Lfree As Double
            Public iSECTION As Integer
        End Structure
    End Class

    Public Class PILE_CAP
        Public NAME As String
        Public Z As Double
        Public X As Double
        Public Y As Double
        Public CAP_LOAD As MOD_LoadGroup.LoadGroup
        Public MyPiles() As MOD_PILE_DEEPFND.Helical_Pile
    End Class

End Module
End Namespace
